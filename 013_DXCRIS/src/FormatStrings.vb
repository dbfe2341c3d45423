''' <summary>
''' Templates for the SQL that adds lookup rows. The %s, %d and %n markers are positional
''' placeholders and must be filled in the order they appear. The area insert, for example, takes
''' prefix, area ID, name, area ID again and prefix again. Every insert selects one row From DUAL
''' and keeps it only when its key is Not In the target table, so running the same import twice adds
''' no duplicate rows. A %s in a table name takes the table prefix, so %sAREA with prefix X_ becomes
''' X_AREA.
''' </summary>
Module FormatStrings
    'CRIS XSL
    Friend Const msCRIS_XSL = "Format_Cris_Data.xsl"

    'DEVINFO XSD
    Friend Const msDEVINFO_DATA = "devinfoData.xsd"
    'DEVINFO XSL
    Friend Const msDEVINFO_DATA_XSL = "Data_Format.xsl"

    'SOURCE XML
    Friend Const msDEVINFO_SOURCE_XML = "source.xml"

    'INSERT STATEMENT For SOURCE
    Friend Const msINSERT_INTO_IMPORT_SOURCES = "Insert into DI_IMPORT_SOURCES(Source_ID) " & vbNewLine & _
                                                "Select '%s' From DUAL " & vbNewLine & _
                                                "Where '%s' NOT IN(Select DISTINCT Source_ID From DI_IMPORT_SOURCES)"

    'INSERT STATEMENT For Area
    Friend Const msINSERT_INTO_AREA = "Insert into %sAREA(AREA_ID,Name) " & vbNewLine & _
                                      "Select '%s','%s' From DUAL " & vbNewLine & _
                                      "Where '%s' Not In (Select distinct Area_ID From %sAREA)"

    'INSERT STATEMENT For Time Period
    Friend Const msINSERT_INTO_TIMEPERIOD = "Insert into %sTIMEPERIOD(Timeperiod)" & vbNewLine & _
                                            "Select '%s' From DUAL " & vbNewLine & _
                                            "Where '%s' Not In (Select distinct Timeperiod From %sTIMEPERIOD)"

    'INSERT STATEMENT For AREA_ASSOC
    Friend Const msINSERT_INTO_AREA_ASSOC = "Insert into %sAREA_ASSOC ( AREA_CODE_PARENT, AREA_CODE_CHILD )" & vbNewLine & _
                                            "Select '%s','%s' From DUAL  " & vbNewLine & _
                                            "Where ( %n NOT IN (Select distinct P.AREA_CODE_PARENT From %sAREA_ASSOC P Where P.AREA_CODE_CHILD = %n And P.AREA_CODE_CHILD In (Select C.AREA_CODE_CHILD From %sAREA_ASSOC C)) )"

    'INSERT STATEMENT For Geo Code level
    Friend Const msINSERT_INTO_INDICATOR_MULTILEVEL = "Insert into %sINDICATOR_MULTILEVEL ( GEOCODE_LEV%d ) " & vbNewLine & _
                                                      "Select '%s' From DUAL " & vbNewLine & _
                                                      "Where '%s' Not In ( SELECT GEOCODE_LEV%d FROM %sINDICATOR_MULTILEVEL)"

    'INSERT STATEMENT For DImaster
    Friend Const msINSERT_INTO_DIMASTER = "ALTER trigger DI_IND_Trigger " & vbNewLine & _
                                          "ON DimIndicator " & vbNewLine & _
                                          "FOR Insert " & vbNewLine & _
                                          "AS" & vbNewLine & _
                                          "Declare @ID_Max int " & vbNewLine & vbNewLine & _
                                          "SET NOCOUNT ON" & vbNewLine & _
                                          "UPDATE DIM_ID SET iLastUsedID = iLastUsedID + 1" & vbNewLine & _
                                          "SET @ID_Max = (SELECT iLastUsedId From DIM_ID) " & vbNewLine & _
                                          "If (select IndicatorId from Inserted) Is Null " & vbNewLine & _
                                          "Update DimIndicator Set  IndicatorId = @ID_Max Where IndicatorId Is Null"

    'INSERT STATEMENT For Logic_session
    Friend Const msINSERT_INTO_LOGIC_SESSION = "Insert into %sCensus_Logic_Session ( Filename,ID,test_char,logicsession_char, Dataentrydate ) " & vbNewLine & _
                                               "Select Sources.Name, Sources.ID, '0','0', getdate() From  ( Select Source_ID as Name, source_id as ID From DI_IMPORT_SOURCES )as Sources" & vbNewLine & _
                                               "Where  Sources.Name NOT IN (select FileName from %sCensus_Logic_Session) " & vbNewLine & _
                                               "And Sources.ID NOT IN (Select ID From %sCensus_Logic_Session) "

End Module
