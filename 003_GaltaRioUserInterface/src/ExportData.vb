' Writes the rows behind a grid or list to a file in the temp folder and can open that file with
' its associated program. ExportDataValues is the entry point: it switches the thread to the en-US
' culture, stores the translation settings, makes sure the folder exists, and then picks a writer
' by export type. For SDMX, the lowercased column-mapping string chooses between a code list and a
' key-family export. The writers take their rows from the grid's bound DataTable or DataView, or
' from a supplied DataTable. They pass those rows to SdmxApi objects that write the XML. The
' module-level folder field is shared state, and the writers build their paths from it, so
' ExportDataValues must run first.
Imports System.Xml
Imports System.IO
Imports Infragistics.Win.UltraWinGrid

''' ---------------------------------------------------------------------------------------
''' <summary>
''' Class to export data to web/xls/doc/pdf/xml/csv/sdmx
''' </summary>
''' ---------------------------------------------------------------------------------------
Partial Friend Module ExportData

    ''' <summary>
    ''' Overwritten on every ExportDataValues call with the caller's TranslationType, stored as its
    ''' integer value.
    ''' </summary>
    Private mTranslationType As Integer

#Region "Class Level variables"
    'Class Level variable "sdl_FileName" set externally by calling 
    'the method "Export_FileName" with filename parameter
    Private msSheetName As String = ""
    ''' <summary>
    ''' Assigned from gsFldrTemp at the start of each ExportDataValues call and read by the SDMX
    ''' writers to build output paths.
    ''' </summary>
    Private sFileFolder As String
    ''' <summary>
    ''' In the code shown, only Export_FileName assigns this field.
    ''' </summary>
    Private sdl_FileName As String

#End Region

#Region "Functions exposed to UI layer"
    ''' <summary>
    ''' Set class level variable to value passed
    ''' </summary>
    ''' <param name="filename">file name to set</param>
    ''' <remarks></remarks>
    Public Function Export_FileName(ByVal filename As String)
        sdl_FileName = filename
    End Function

    ''' <summary>
    ''' Returns the path of the written file. It returns an empty string, or Nothing, when no writer
    ''' matched, when a writer returned nothing, or when launching the file failed.
    ''' </summary>
    Public Function ExportDataValues(Optional ByRef oDataObject As Object = Nothing, _
                                Optional ByVal eExportType As DI5ExportType = DI5ExportType.XLS, _
                                Optional ByVal sMapGlobal As String = "", _
                                Optional ByVal bLaunchFile As Boolean = True, _
                                Optional ByVal oDT As DataTable = Nothing, _
                                Optional ByVal sHeaderText As String = "", _
                                Optional ByVal languageTranslationType As TranslationType = TranslationType.NONE, _
                                Optional ByVal sSheetName As String = "") As String
        Dim sFileName As String = ""
        Dim MyProcess As System.Diagnostics.Process

        Dim CurrentCulture As Globalization.CultureInfo
        Dim oThrd As System.Threading.Thread = System.Threading.Thread.CurrentThread
        ' The caller's culture is kept here so the Finally block can put it back.
        CurrentCulture = oThrd.CurrentCulture

        Try
            ' Forcing en-US makes any culture-sensitive formatting done by the writers in this
            ' call independent of the user's locale.
            oThrd.CurrentCulture = New Globalization.CultureInfo("en-US")

            mTranslationType = languageTranslationType

            ' The sheet name is updated only when translation is requested. Otherwise msSheetName
            ' keeps whatever an earlier call set.
            If mTranslationType <> TranslationType.NONE Then
                msSheetName = sSheetName
            End If

            sFileFolder = gsFldrTemp
            If Not Directory.Exists(sFileFolder) Then
                Directory.CreateDirectory(sFileFolder)
            End If

            Select Case eExportType
                Case DI5ExportType.PDF
                    sFileName = Export_PDF(oDataObject, sMapGlobal, sHeaderText)

                Case DI5ExportType.XML
                    sFileName = Export_XML(oDataObject, oDT)

                Case DI5ExportType.CSV
                    sFileName = Export_CSV(oDataObject)

                Case DI5ExportType.XLS
                    sFileName = Export_XLS(oDataObject, sMapGlobal)

                Case DI5ExportType.HTML
                    sFileName = Export_HTML(oDataObject, sMapGlobal)

                Case DI5ExportType.SDMX
                    ' The mapping string is compared in lower case. For example,
                    ' "Unit_Name-Unit_Global" gives a Unit code list. The default empty string
                    ' gives an Area code list built from oDT. Any unmatched string leaves
                    ' sFileName empty, so nothing is launched.
                    Select Case sMapGlobal.ToLower
                        Case LCase("Indicator_Name-Indicator_Global")
                            sFileName = Export_SDMX(oDataObject, SdmxApi.CodeListType.Indicator)
                        Case LCase("Unit_Name-Unit_Global")
                            sFileName = Export_SDMX(oDataObject, SdmxApi.CodeListType.Unit)
                        Case LCase("Subgroup_Vals-SubGroup_Val_Global")
                            sFileName = Export_SDMX(oDataObject, SdmxApi.CodeListType.SubGroup)
                        Case LCase("")
                            sFileName = Export_SDMX(oDataObject, SdmxApi.CodeListType.Area, oDT)
                        Case LCase("Indicator_Name-Indicator_Global-Unit_Name-Unit_Global-Subgroup_Val-Subgroup_Val_Global")
                            sFileName = Export_SDMX_KeyFamily(oDataObject)
                    End Select

                Case DI5ExportType.MDB

            End Select
        Finally
            ' Runs even when a writer throws. There is no Catch, so the exception still reaches
            ' the caller after the culture is restored.
            oThrd.CurrentCulture = CurrentCulture
        End Try

        ' Process.Start opens the file through the shell. If that fails, the path is cleared, so
        ' the caller gets an empty string even though the file exists on disk.
        If bLaunchFile = True Then
            If Len(sFileName) > 0 Then
                Try
                    Dim MyProcessStartInfo As New ProcessStartInfo(sFileName)
                    MyProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                    MyProcess = Process.Start(MyProcessStartInfo)
                Catch ex As Exception
                    sFileName = ""
                End Try
            End If
        End If

        Return sFileName
    End Function
#End Region

#Region "New function to export data (in XML/CSV format)"

    Private Function Export_SDMX_KeyFamily(ByRef oDataObject As Object)
        ' The name carries GetDateTimeStamp() so repeated exports get distinct files. If an old
        ' file with the same name cannot be deleted, Exit Function returns Nothing. Len of Nothing
        ' is 0 in ExportDataValues, so nothing is launched.
        Dim sSDMXFile As String = sFileFolder & "/Export_SDMX_" & GetDateTimeStamp() & ".xml"
        Dim objDataTable As DataTable = Nothing
        Dim objDataRow As DataRow
        Dim objKeyFamilies As New SdmxApi.KeyFamilies
        Dim objKeyFamily As SdmxApi.KeyFamily

        Try
            If File.Exists(sSDMXFile) Then
                File.Delete(sSDMXFile)
            End If
        Catch ex As Exception
            Exit Function
        End Try

        ' DataSource is read late-bound. Only an UltraGrid source is handled, so any other object
        ' leaves objDataTable as Nothing and an empty key-family set is still written.
        If TypeOf oDataObject Is UltraGrid Then
            If TypeOf oDataObject.DataSource Is DataTable Then
                objDataTable = DirectCast(CType(oDataObject, UltraGrid).DataSource, DataTable)

            ElseIf TypeOf oDataObject.DataSource Is DataView Then
                objDataTable = DirectCast(CType(oDataObject, UltraGrid).DataSource, DataView).Table
            End If
        End If

        If Not IsNothing(objDataTable) Then
            If objDataTable.Rows.Count > 0 Then
                ' Each row becomes one key family holding three codes, in the order Indicator,
                ' Unit, SubGroup, built from the row's _NId, name and _Global columns.
                For Each objDataRow In objDataTable.Rows
                    objKeyFamily = New SdmxApi.KeyFamily
                    objKeyFamily.Codes = New List(Of SdmxApi.Code)

                    ' The first argument is the code's type in the key family: Indicator, Unit,
                    ' SubGroup. A DBNull in any of these columns makes CStr or CBool
                    ' throw, and nothing here catches it.
                    objKeyFamily.Codes.Add(New SdmxApi.Code("Indicator", CStr(objDataRow("Indicator_NId")), CStr(objDataRow("Indicator_Name")), "", "", CBool(objDataRow("Indicator_Global"))))
                    objKeyFamily.Codes.Add(New SdmxApi.Code("Unit", CStr(objDataRow("Unit_NId")), CStr(objDataRow("Unit_Name")), "", "", CBool(objDataRow("Unit_Global"))))
                    objKeyFamily.Codes.Add(New SdmxApi.Code("SubGroup", CStr(objDataRow("Subgroup_Val_NId")), CStr(objDataRow("Subgroup_Val")), "", "", CBool(objDataRow("Subgroup_Val_Global"))))

                    objKeyFamilies.KeyFamilyList.Add(objKeyFamily)
                Next
            End If
        End If

        ' The file is written even when there are no rows. Write errors are not caught here and
        ' propagate out of ExportDataValues.
        objKeyFamilies.Write(sSDMXFile)

        Return sSDMXFile
    End Function

    ''' <summary>
    ''' Every error after the old file is deleted is swallowed, and an empty string is returned
    ''' instead of a path.
    ''' </summary>
    Private Function Export_SDMX(ByRef oDataObject As Object, ByVal eCodeListType As SdmxApi.CodeListType, Optional ByVal oDT As DataTable = Nothing)
        ' Uses the same timestamped naming and delete-first step as the key-family export.
        Dim sSDMXFile As String = sFileFolder & "/Export_SDMX_" & GetDateTimeStamp() & ".xml"
        Dim objDataTable As DataTable = Nothing
        Dim objDataRow As DataRow
        Dim objCodeList As SdmxApi.CodeList
        Dim objCode As SdmxApi.Code
        Dim sIdColumn As String
        Dim sDescriptionColumn As String
        Dim sIsGlobalColumn As String

        Try
            If File.Exists(sSDMXFile) Then
                File.Delete(sSDMXFile)
            End If
        Catch ex As Exception
            Exit Function
        End Try

        Try
            objCodeList = New SdmxApi.CodeList(eCodeListType)

            sIdColumn = ""
            sDescriptionColumn = ""
            sIsGlobalColumn = ""

            ' Maps the list type to its id, description and global-flag column names. For example,
            ' Indicator reads Indicator_GId, Indicator_Name and Indicator_Global. Note that these
            ' lists use the _GId columns, whereas the key-family export uses _NId.
            Select Case eCodeListType
                Case SdmxApi.CodeListType.Indicator
                    sIdColumn = "Indicator_GId"
                    sDescriptionColumn = "Indicator_Name"
                    sIsGlobalColumn = "Indicator_Global"
                Case SdmxApi.CodeListType.Unit
                    sIdColumn = "Unit_GId"
                    sDescriptionColumn = "Unit_Name"
                    sIsGlobalColumn = "Unit_Global"
                Case SdmxApi.CodeListType.SubGroup
                    sIdColumn = "Subgroup_Val_GId"
                    sDescriptionColumn = "Subgroup_Val"
                    sIsGlobalColumn = "Subgroup_Val_Global"
                Case SdmxApi.CodeListType.Area
                    sIdColumn = "Area_Id"
                    sDescriptionColumn = "Area_Name"
                    sIsGlobalColumn = "Area_Global"
            End Select

            If TypeOf oDataObject Is UltraGrid Then
                If TypeOf oDataObject.DataSource Is DataTable Then
                    objDataTable = DirectCast(CType(oDataObject, UltraGrid).DataSource, DataTable)

                ElseIf TypeOf oDataObject.DataSource Is DataView Then
                    objDataTable = DirectCast(CType(oDataObject, UltraGrid).DataSource, DataView).Table
                End If
            ElseIf TypeOf oDataObject Is ListView Then
                objDataTable = oDT
            End If

            If Not IsNothing(objDataTable) Then
                If objDataTable.Rows.Count > 0 Then
                    For Each objDataRow In objDataTable.Rows
                        If eCodeListType = SdmxApi.CodeListType.Area Then
                            ' Area codes need two more columns, AREA_GID and Area_Parent_NId. A
                            ' missing column or a DBNull in any column throws, and the Catch below
                            ' turns the result into an empty string.
                            objCode = New SdmxApi.Code(CStr(objDataRow(sIdColumn)), CStr(objDataRow(sDescriptionColumn)), CStr(objDataRow("AREA_GID")), CStr(objDataRow("Area_Parent_NId")))
                            objCode.IsGlobal = CBool(objDataRow(sIsGlobalColumn))
                        Else
                            objCode = New SdmxApi.Code(CStr(objDataRow(sIdColumn)), CStr(objDataRow(sDescriptionColumn)), CBool(objDataRow(sIsGlobalColumn)))
                            objCode.IsGlobal = CBool(objDataRow(sIsGlobalColumn))
                        End If


                        objCodeList.Codes.Add(objCode)
                    Next
                End If
            End If

            ' Reached only after every row converted without error, so the file exists only when
            ' the whole list could be built.
            objCodeList.Write(sSDMXFile)
        Catch ex As Exception
            sSDMXFile = ""
        End Try

        Return sSDMXFile
    End Function



#End Region

End Module
