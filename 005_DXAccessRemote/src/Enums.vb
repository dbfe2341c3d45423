' Enumerations shared by the program: message identifiers, database server kinds and recent-list
' keys.
#Region "Enumerations"

Public Enum MessageStrings
    APPLICATION_ERROR = -1
    Confirm_to_exit = 1
    Confirm_to_delete = 2
    Entry_already_exists = 3
    Invalid_file_format = 4
    No_records_found = 5
    Select_Database = 6
    ''' <summary>
    ''' From here on each member has no explicit value and takes the previous value plus one, so
    ''' Connection_Failed is 7 and Path_Not_Found is 30; inserting a member shifts every later
    ''' value.
    ''' </summary>
    Connection_Failed
    Connection_Success
    Select_Rows
    Enter_FileName
    Restart_Application
    Entry_cannot_be_blank
    Invalid_Value
    Overwrite
    SaveFile
    Select_Language
    Invalid_File_Selection 'Please select a valid type of file
    Invalid_Selections
    Overwrite_Destination_File
    Database_Transformed_Sucessfully
    File_Already_Exists_WantTo_Overwrite
    Select_Where_Data_Exists
    Language_file_not_found
    Invalid_User
    Registry_Updated
    Select_Indicator
    Select_Time
    Select_Area
    Select_Source
    Path_Not_Found
End Enum
Public Enum ServerType
    ''' <summary>
    ''' The values are set explicitly and are not contiguous; no member has the value 1.
    ''' </summary>
    ACCESS = 0
    Microsoft_SQL_Server = 4
    ORACLE = 2
    MY_SQL = 3

End Enum
''' <summary>
''' Recent-list keys; modMain.findMRUString maps each to its section in the preference file.
''' </summary>
Public Enum MRU_KEY
    ''' <summary>
    ''' Members are numbered implicitly from 0, so MRU_DATABASES is 0 and Destination_Connection is
    ''' 10.
    ''' </summary>
    MRU_DATABASES
    MRU_TEMPLATES
    MRU_SPREADSHEETS
    MRU_DI4_DATABASES
    MRU_LANGUAGE
    MRU_REPORTS
    MRU_SPS
    MRU_SPO
    MRU_CRIS
    DX_SOURCE
    Destination_Connection
End Enum


#End Region
