''' <summary>
''' Holds the application's shared constants, enums and mutable globals: file names, folder paths,
''' message identifiers, common dialogs and form-tracking state. Every field is Public in a Module,
''' so any form can read or overwrite it, and a change here reaches all users. Initializers run in
''' declaration order, so path fields built from other fields depend on where they sit.
''' </summary>
Module modVars

    ' APplication begin
    Public Const APP_NAME As String = "DX DAD"
    Public Const DA_APP_SYS_FILE As String = "da.xml"
    Public Const DA_APP_PREF_FILE As String = "pref.xml"
    Public Const DA_APP_TPL_FILE As String = "New Template.tpl"
    Public Const TEMP_DB_FILE As String = "DAD_Temp.mdb"
    Public Const gsPassword As String = "<database-password>"
    Public Const DX_APP_PREF_File As String = "DX_Pref.xml"


    Public gsDADFilePath As String

    Public gsDADFileName As String
    Public goGlobalColor As Drawing.Color
    Public goFrmMain As frmMain

    ''' <summary>
    ''' Every member has an explicit number. APPLICATION_ERROR is -1 and the rest run 1 to 30
    ''' without gaps, so a new message needs an unused number rather than shifting the others.
    ''' </summary>
    Public Enum MessageStrings
        APPLICATION_ERROR = -1
        Confirm_to_exit = 1
        Confirm_to_delete = 2
        Entry_already_exists = 3
        Invalid_file_format = 4
        No_records_found = 5
        Select_Database = 6
        Connection_Failed = 7
        Connection_Success = 8
        Select_Rows = 9
        Enter_FileName = 10
        Restart_Application = 11
        Entry_cannot_be_blank = 12
        Invalid_Value = 13
        Overwrite = 14
        SaveFile = 15
        Select_Language = 16
        Invalid_File_Selection = 17
        Invalid_Selections = 18
        Overwrite_Destination_File = 19
        Database_Transformed_Sucessfully = 20
        File_Already_Exists_WantTo_Overwrite = 21
        Select_Where_Data_Exists = 22
        Language_file_not_found = 23
        Invalid_User = 24
        Registry_Updated = 25
        Select_Indicator = 26
        Select_Time = 27
        Select_Area = 28
        Select_Source = 29
        Path_Not_Found = 30
    End Enum

    ''' <summary>
    ''' Only Indicator has an explicit value; Unit and Subgroup become 1 and 2 implicitly, so
    ''' reordering the members changes their numbers.
    ''' </summary>
    Public Enum geQueryType
        Indicator = 0
        Unit
        Subgroup
    End Enum


    'APplication end

    Public gbMainDBChanged As Boolean = True
    Public gbSpssFilechanged As Boolean = False
    Public goStatusBar As ProgressStatus = New ProgressStatus
    ''' <summary>
    ''' New String(2, 1) sets upper bounds, giving a 3-by-2 array of six Nothing entries.
    ''' </summary>
    Public sSPSFormsArray(,) As String = New String(2, 1) {}

    ''' <summary>
    ''' These are single shared instances, so settings such as a filter left by one caller carry
    ''' over to the next unless reset.
    ''' </summary>
    Public openFileDialog1 As OpenFileDialog = New OpenFileDialog
    Public saveFileDialog1 As SaveFileDialog = New SaveFileDialog
    Public folderBrwDialog1 As FolderBrowserDialog = New FolderBrowserDialog

#Region " Variables used for Form Management "
    Public iCurrentFormIndex As Integer = 0
    Public Const iTotalForms As Integer = 2
    ''' <summary>
    ''' iTotalForms is an upper bound, so the array has three slots, indices 0 to 2.
    ''' </summary>
    Public oFormsArray(iTotalForms) As Form
#End Region

#Region " Variables used in DX DAD "

#Region " Constants "

#End Region

    'Paths and FileNames
    Public gsAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Module fields initialize in declaration order, so gsAppPath must stay declared above this
    ''' line. The trailing slash lets file names be appended directly.
    ''' </summary>
    Public gsTempFldrPath As String = gsAppPath & "/bin/Temp/"

    'DX DA APP PATH..
    Public gsDAAppPath As String = "C:\Devinfo\DevInfo 5.0 Data Admin"
    ''' <summary>
    ''' These paths start as empty strings until assigned.
    ''' </summary>
    Public gsRegPath As String = ""
    Public gsDataFldrpath As String = ""
    Public gsISOFldrpath As String = ""
    Public gsTemplateFldrpath As String = ""
    Public gsCountryISOCode_Filename As String = ""
    Public gsDADDataFldrpath As String = ""

#End Region

End Module
