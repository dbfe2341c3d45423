#Region "Imports Namespace"
Imports System
Imports System.Data
Imports System.IO
Imports System.Xml
Imports DI5_DB
Imports System.Windows.Forms
Imports DI5_SelectionList
Imports DI5_MessageBox
Imports DI5_INIFile
Imports System.Web
#End Region

Friend Class Cris2Devinfo
    Inherits DXCris

#Region "Global Class variables"

    ''' <summary>
    ''' Cache for the joined CRIS-to-DevInfo area rows that GetGeoCode builds; IsValidCRISXML sets
    ''' it to Nothing so that loading a new file forces a rebuild.
    ''' </summary>
    Private moMapDt As DataTable
    ''' <summary>
    ''' Parsed CRIS document; IsValidCRISXML assigns it, and GetGeoCode, GetMappedAreas and
    ''' NextIndicator read it afterwards.
    ''' </summary>
    Private moCRISFile As XmlDocument
    ''' <summary>
    ''' Number of child nodes under the first "indicators" element, counted when the file is loaded;
    ''' NextIndicator walks them by index.
    ''' </summary>
    Private m_TotalIndicators As Integer

    ''' <summary>
    ''' Lookups from CRIS key to display text, filled by IsValidCRISXML (sources, time periods,
    ''' units, subgroups) and by GetMappedAreas (geo codes), then read by NextIndicator to turn each
    ''' data row's keys into names.
    ''' </summary>
    Private m_Source As New Hashtable
    Private m_TimePeriods As New Hashtable
    Private m_Units As New Hashtable
    Private m_Subgroups As New Hashtable
    Private m_GeoCodes As New Hashtable

    Friend ReadOnly Property TotalIndicators() As Integer
        Get
            Return m_TotalIndicators
        End Get
    End Property

    ''' <summary>
    ''' Returns the inherited moGeoCodeDT, which stays Nothing until GetMappedAreas has run.
    ''' </summary>
    Friend ReadOnly Property MappedAreas() As DataTable
        Get
            Return moGeoCodeDT
        End Get
    End Property

#End Region

#Region "Inherited Methods (Overridden)"
    ''' <summary>
    ''' Purpose: Intial setting for the class
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Sets the inherited mbDevInfo2Cris flag to False for this conversion direction.
        mbDevInfo2Cris = False
    End Sub

    ''' <summary>
    ''' Purpose: Copy all the .xls temp file to user specified folder
    ''' </summary>
    ''' <returns>True if success</returns>
    ''' <remarks></remarks>
    Protected Friend Overrides Function Finish() As Boolean
        ' The dialog is disposed in the Finally block whether the copy succeeds, fails or is
        ' cancelled.
        Dim objFB As New FolderBrowserDialog
        Try
            With objFB
                .RootFolder = Environment.SpecialFolder.Desktop
                ' On Cancel nothing is copied or deleted, and the function falls through to its
                ' default return of False.
                If .ShowDialog() = DialogResult.OK Then
                    Dim sFileName As String
                    'Copy temp files to output directory
                    Dim sFiles() As String = Directory.GetFiles(AppGeneral.gsTempPath, "*.xls")
                    For Each sFileName In sFiles
                        ' File.Copy is called without overwrite, so a file of the same name in the
                        ' chosen folder throws; the Catch then shows the error, and the temp
                        ' folder is left in place because the delete below is skipped.
                        File.Copy(sFileName, .SelectedPath & "/" & Path.GetFileName(sFileName))
                    Next
                    'Delete the temp directory
                    Directory.Delete(AppGeneral.gsTempPath, True)
                    ' The temp directory is removed only after every .xls copy has succeeded, so a
                    ' failed copy never loses the generated files.
                    Return True
                End If
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            objFB.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Purpose: Update Geo Code. Not required for this conversion
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub UpdateGeoCodes()

    End Sub

    ''' <summary>
    ''' Purpose: Convert data. Not required for this conversion
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub Convert()

    End Sub


    ''' <summary>
    ''' Purpose : Get the mapped areas for the geoCodes of the Cris XML
    ''' </summary>
    ''' <returns>DataTable of mapped areas</returns>
    ''' <remarks></remarks>
    Protected Friend Overrides Function GetGeoCode() As DataTable
        ' Holds each geoCode key as a quoted SQL literal, ready to be joined into an IN list.
        Dim sMappedArea() As String
        Dim iCount As Integer

        ' Builds the table only once per loaded file; later calls return the cached copy.
        If IsNothing(moMapDt) Then
            Dim oXMLNode As XmlNode = moCRISFile.GetElementsByTagName("geoCodes").Item(0)

            ' Sized to exactly one slot per child of the first "geoCodes" element.
            ReDim sMappedArea(oXMLNode.ChildNodes.Count - 1)

            For iCount = 0 To oXMLNode.ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = oXMLNode.ChildNodes(iCount)

                ' Single quotes inside a key are doubled before the key is wrapped in quotes, so a
                ' key O'X becomes 'O''X'.
                sMappedArea(iCount) = "'" & Replace(oxmlNode2.Attributes.GetNamedItem("key").Value, "'", "''") & "'"
                oxmlNode2 = Nothing
            Next

            oXMLNode = Nothing

            Dim oConn As DataBase = New DataBase(DBServerType.MsAccess, AppGeneral.gsAppTemplate & "/mapped.mdb", "", "", "")

            ' Selects the rows of the mapping database whose CRIS area id is one of the file's geo
            ' codes, sorted by DevInfo area id.
            Dim oDS As DataSet = oConn.ExecuteDataset("SELECT * FROM CRIS_DI_AREAS WHERE CRIS_AreaGId IN(" & String.Join(",", sMappedArea) & ")  ORDER BY DI_AreaID")

            ' A copy of the table is kept so that the DataSet and the connection can be disposed
            ' straight after.
            moMapDt = oDS.Tables(0).Copy
            oDS.Dispose()
            oDS = Nothing


            oConn.Dispose()
            oConn = Nothing

            With moMapDt
                ' Captions carry a CrLf so that each grid header shows the system name on one line
                ' and the field on the next.
                .Columns("DI_AreaId").Caption = "DevInfo" & ControlChars.CrLf & "Area Id"
                .Columns("AreaName").Caption = "DevInfo" & ControlChars.CrLf & "Area Name"
                .Columns("DI_AreaGId").Caption = "DevInfo" & ControlChars.CrLf & "Area GUID"

                .Columns("CRIS_AreaGId").Caption = "CRIS" & ControlChars.CrLf & "GeoCodes"
                .Columns("ISO_Ctry_Code").Caption = "CRIS" & ControlChars.CrLf & "Ctry ISO"
                .Columns("ISO_Sub_Nat_Code").Caption = "CRIS" & ControlChars.CrLf & "Sub National"
                .Columns("CRIS_GeoLevelKey").Caption = "CRIS" & ControlChars.CrLf & "geoLevel-Key"
                .Columns("CRIS_Area_LevelNumber").Caption = "CRIS" & ControlChars.CrLf & "levelNumber"

            End With

            ' Accepting changes marks the captioned table as unmodified before it is handed out.
            moMapDt.AcceptChanges()
        End If

        Return moMapDt
    End Function

    ''' <summary>
    ''' Purpose : Store current step number and return step as per the given step
    ''' </summary>
    ''' <param name="iStepNumber">Step number in the conversion process</param>
    ''' <returns>Frmbase object</returns>
    ''' <remarks></remarks>
    Protected Friend Overrides Function GetFormByIndex(ByVal iStepNumber As Integer) As frmBase
        ' Guards against skipping ahead: a step past 2 needs a CRIS file and a step past 3 needs a
        ' DevInfo database. For example, a request for step 5 with msCrisXml empty drops to step
        ' 2, and the second check is then skipped because 2 is not above 3.
        If iStepNumber > 2 Then
            If msCrisXml.Length <= 0 Then
                AppGeneral.ShowMsg(MessageStrings.Select_Indicator, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                iStepNumber = 2
            End If
        End If
        If iStepNumber > 3 Then
            If msDevInfo.Length <= 0 Then
                AppGeneral.ShowMsg(MessageStrings.Select_Time, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                iStepNumber = 3
            End If
        End If
        ' The stored step is the step after clamping, not the one the caller asked for.
        miCurrentStep = iStepNumber
        Select Case iStepNumber
            Case 1
                Return AppGeneral.gArrForms(0)
            Case 2
                ' Steps 2 and 3 share the same form and differ only in whether templates are
                ' shown, so the flag must be set on every call before the form is returned.
                DirectCast(AppGeneral.gArrForms(1), frmStep2).ShowTemplates = False
                Return AppGeneral.gArrForms(1)
            Case 3
                DirectCast(AppGeneral.gArrForms(1), frmStep2).ShowTemplates = True
                Return AppGeneral.gArrForms(1)
            Case 4
                Return AppGeneral.gArrForms(5)
            Case 5
                Return AppGeneral.gArrForms(3)
            Case 6
                ' Step numbers outside 1 to 6 match no Case, and the function returns Nothing.
                Return AppGeneral.gArrForms(6)
        End Select
    End Function

    ''' <summary>
    ''' Purpose : Dispose the mapped areas table
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Dispose()
        ' Only the cached mapped-area table is released here; the rest is left to the base
        ' Dispose.
        If Not IsNothing(moMapDt) Then
            moMapDt.Dispose()
        End If
        MyBase.Dispose()
    End Sub

#End Region

#Region "Methods exclusive to this class"

    ''' <summary>
    ''' Purpose : Check The Cris is valid or not by loading it in XMLDocument
    ''' </summary>
    ''' <param name="sCrisXMl">Path of Cris XMl</param>
    ''' <returns>True If Valid Cris XMl Otherwise False</returns>
    ''' <remarks></remarks>
    Friend Function IsValidCRISXML(ByVal sCrisXMl As String) As Boolean
        ' Every lookup and cache is reset before the load, so that data from a previously loaded
        ' file cannot leak into the new one even if this load fails part way.
        moCRISFile = New XmlDocument
        m_Source.Clear()
        m_TimePeriods.Clear()
        m_Units.Clear()
        m_Subgroups.Clear()
        m_GeoCodes.Clear()
        moMapDt = Nothing

        Try
            ' Any load or parse failure, or any missing element or attribute below, lands in the
            ' empty Catch, and the function then returns its default value of False.
            moCRISFile.Load(sCrisXMl)

            Dim iCount1 As Integer
            Dim iCount2 As Integer
            Dim iCount3 As Integer
            Dim iCount4 As Integer
            Dim iCount5 As Integer
            Dim iCount6 As Integer
            Dim iCount7 As Integer

            Dim sKey As String
            Dim sValue As String
            ' Counts the children of the first "indicators" element, so NextIndicator can step
            ' through them by index.
            m_TotalIndicators = moCRISFile.GetElementsByTagName("indicators").Item(0).ChildNodes.Count

            'Gather sources details
            Dim oXMLNode As XmlNode = moCRISFile.GetElementsByTagName("sources").Item(0)
            For iCount1 = 0 To oXMLNode.ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = oXMLNode.ChildNodes(iCount1)
                sKey = oxmlNode2.Attributes.GetNamedItem("key").Value
                sValue = ""
                For iCount4 = 0 To oxmlNode2.ChildNodes.Count - 1
                    Dim oxmlNode3 As XmlNode = oxmlNode2.ChildNodes(iCount4)
                    ' Keeps the text of the first "org" child whose lang is "en"; a source with no
                    ' English org is stored with an empty name.
                    If oxmlNode3.Name = "org" AndAlso oxmlNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                        sValue = oxmlNode3.InnerText
                        Exit For
                    End If
                    oxmlNode3 = Nothing
                Next
                ' Hashtable.Add throws on a repeated key, so two sources with the same key make
                ' the whole file invalid.
                m_Source.Add(sKey, sValue)
                oxmlNode2 = Nothing
            Next
            oXMLNode = Nothing

            'Get time periods
            oXMLNode = moCRISFile.GetElementsByTagName("timePeriods").Item(0)
            For iCount2 = 0 To oXMLNode.ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = oXMLNode.ChildNodes(iCount2)
                sKey = oxmlNode2.Attributes.GetNamedItem("key").Value
                ' A time period maps its key to the element's full inner text.
                sValue = oxmlNode2.InnerText
                oxmlNode2 = Nothing
                m_TimePeriods.Add(sKey, sValue)
            Next
            oXMLNode = Nothing


            'To store Units
            oXMLNode = moCRISFile.GetElementsByTagName("dimensions").Item(0)
            ' Units are taken by position as the first child of the first "dimensions" element,
            ' and subgroups as the second child, so the order of those children in the file
            ' matters.
            Dim oNodeUnit As XmlNode = oXMLNode.ChildNodes(0)
            For iCount6 = 0 To oNodeUnit.ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = oNodeUnit.ChildNodes(iCount6)
                ' Non-"item" children such as text or other elements are skipped, so only keyed
                ' items enter the lookup.
                If oxmlNode2.Name = "item" Then
                    sKey = oxmlNode2.Attributes.GetNamedItem("key").Value
                    sValue = ""
                    For iCount7 = 0 To oxmlNode2.ChildNodes.Count - 1
                        Dim oxmlNode3 As XmlNode = oxmlNode2.ChildNodes(iCount7)
                        If oxmlNode3.Name = "value" AndAlso oxmlNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                            sValue = oxmlNode3.InnerText
                            Exit For
                        End If
                        oxmlNode3 = Nothing
                    Next
                    ' As with sources, a repeated unit key throws and fails the validation.
                    m_Units.Add(sKey, sValue)
                End If
                oxmlNode2 = Nothing
            Next
            oNodeUnit = Nothing

            'To store Subgroups
            Dim oNodeSubgroup As XmlNode
            ' Second child of dimensions: read the same way as the units, each item key mapped to
            ' its English value.
            oNodeSubgroup = oXMLNode.ChildNodes(1)
            For iCount3 = 0 To oNodeSubgroup.ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = oNodeSubgroup.ChildNodes(iCount3)
                If oxmlNode2.Name = "item" Then
                    sKey = oxmlNode2.Attributes.GetNamedItem("key").Value
                    sValue = ""
                    For iCount5 = 0 To oxmlNode2.ChildNodes.Count - 1
                        Dim oxmlNode3 As XmlNode = oxmlNode2.ChildNodes(iCount5)
                        If oxmlNode3.Name = "value" AndAlso oxmlNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                            sValue = oxmlNode3.InnerText
                            Exit For
                        End If
                        oxmlNode3 = Nothing
                    Next
                    m_Subgroups.Add(sKey, sValue)
                End If
                oxmlNode2 = Nothing
            Next
            oNodeSubgroup = Nothing

            oXMLNode = Nothing

            ' True is returned only when every section above was read without an exception.
            Return True

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Get DevInfo template Areas from dataabse
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Friend Function GetTemplateAreas() As DataTable
        ' msPrefix selects the template's table set, and the English area table is returned sorted
        ' by name as a detached copy.
        Dim oDSData As DataSet = moConnection.ExecuteDataset("SELECT * FROM " & msPrefix & "_Area_en ORDER BY Area_Name")
        GetTemplateAreas = oDSData.Tables(0).Copy
        oDSData.Dispose()
        oDSData = Nothing
    End Function

    Friend Function GetMappedAreas() As DataTable
        Dim oConn As New DataBase(DBServerType.MsAccess, AppGeneral.gsAppTemplate & "/mapped.mdb", "", "", "")
        Dim oRes As Object
        ' Walks the first "geoCodes" element of the loaded file; IsValidCRISXML must have run
        ' first.
        Dim oNode As XmlNode = moCRISFile.GetElementsByTagName("geoCodes").Item(0)
        Dim iCount1 As Integer
        Dim sKey As String
        Dim sNames As String
        Dim sValue As String
        Dim iCount2 As Integer

        'Gather geoCodes and names
        Try
        With oNode
            For iCount1 = 0 To .ChildNodes.Count - 1
                Dim oxmlNode2 As XmlNode = .ChildNodes(iCount1)
                sKey = oxmlNode2.Attributes.GetNamedItem("key").Value
                sNames = ""
                For iCount2 = 0 To oxmlNode2.ChildNodes.Count - 1
                    Dim oxmlNode3 As XmlNode = oxmlNode2.ChildNodes(iCount2)
                    ' The last "name" child with lang "en" wins; with none, the area name stays
                    ' empty.
                    If oxmlNode3.Name = "name" AndAlso oxmlNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                        sNames = oxmlNode3.InnerText
                    End If
                    If oxmlNode3.Name = "di:geoCode-ext" Then
                        sValue = oxmlNode3.Attributes.GetNamedItem("AreaId").Value
                    End If
                    oxmlNode3 = Nothing
                Next
                oxmlNode2 = Nothing
                ' Duplicate geo keys are skipped here rather than thrown, unlike the lookups built
                ' in IsValidCRISXML.
                If Not m_GeoCodes.ContainsKey(sKey) Then
                    m_GeoCodes.Add(sKey, sNames)
                End If

                With oConn
                    ' First looks for a row whose source name already matches the CRIS English
                    ' name; if one exists, the area is left as it is.
                    oRes = .ExecuteScalar("SELECT * FROM Area WHERE Source_AreaName LIKE '" & AppGeneral.RemoveQuotes(sNames) & "'")
                    'If the area is not found then add new area
                    If IsNothing(oRes) Then
                        ' Then looks for a template area whose own name matches, returning its
                        ' source name.
                        oRes = .ExecuteScalar("SELECT Source_AreaName FROM Area WHERE AreaName LIKE '" & AppGeneral.RemoveQuotes(sNames) & "'")
                        If IsNothing(oRes) Then
                            Try
                                ' No match at all: a new row holding only the source name is
                                ' inserted, leaving it to be mapped to a template area later.
                                .ExecuteNonQuery("INSERT INTO Area(Source_AreaName) VALUES ('" & AppGeneral.RemoveQuotes(sNames) & "')")
                            Catch ex As Exception

                            End Try
                        Else
                            'If Area is mapped with DevInfo but Source area was blank then add it
                            Try
                                ' A matched template area that already has a source name gets an
                                ' extra source-only row; a blank or null source name (DBNull turns
                                ' into an empty string) is filled in place instead.
                                If oRes.ToString.Length > 0 Then
                                    .ExecuteNonQuery("INSERT INTO Area(Source_AreaName) VALUES ('" & AppGeneral.RemoveQuotes(sNames) & "')")
                                Else
                                    .ExecuteNonQuery("UPDATE Area SET Source_AreaName='" & Replace(sNames, "'", "''") & "' WHERE AreaName='" & Replace(sNames, "'", "''") & "'")
                                End If

                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End With
            Next
        End With
        Catch ex As Exception
            ' Any failure while reading the XML releases the connection and rethrows the original
            ' exception to the caller.
            oConn.Dispose()
            Throw
        End Try

        ' The mapped-area grid table is loaded once; later calls reuse it, and the connection is
        ' disposed in both branches.
        If IsNothing(moGeoCodeDT) Then
            With oConn
                Dim oDS As DataSet = .ExecuteDataset("SELECT AreaNId, AreaId, AreaName, Source_AreaName FROM Area ORDER BY AreaId")
                moGeoCodeDT = oDS.Tables(0).Copy
                oDS.Dispose()
                oDS = Nothing

                .Dispose()
            End With

            With moGeoCodeDT
                ' Captions give friendly grid headers; the Source_AreaName column is what
                ' NextIndicator later matches against CRIS names.
                .Columns("AreaNId").Caption = "Area Nid"
                .Columns("AreaId").Caption = "Area ID"
                .Columns("AreaName").Caption = "Template Areas"
                .Columns("Source_AreaName").Caption = "Source Areas"
            End With

            moGeoCodeDT.AcceptChanges()

        Else
            oConn.Dispose()
        End If

        Return moGeoCodeDT
    End Function

#End Region

#Region "Methods which reads data from the XMlDocument "

    Friend Function UpdateMapping(ByVal iAreaNId As Integer, ByVal sAreaID As String, ByVal sAreaGID As String, ByVal sAreaName As String) As DataTable

        ' Writes a user's mapping choice for one row of the Area table in the mapping database.
        Dim oCnMapped As New DataBase(DBServerType.MsAccess, AppGeneral.gsAppTemplate & "/mapped.mdb", "", "", "")
        Dim iAreaLevel As Integer
        Try
            ' The level is the area id's length divided by 3, converted implicitly to Integer with
            ' rounding: an id of 9 characters gives 3, and one of 8 characters gives 2.67, which
            ' rounds to 3.
            iAreaLevel = sAreaID.Length / 3
            With oCnMapped
                .ExecuteNonQuery("UPDATE Area SET AreaLevel=" & iAreaLevel & ", AreaId='" & Replace(sAreaID, "'", "''") & "',AreaGId='" & Replace(sAreaGID, "'", "''") & "',AreaName='" & Replace(sAreaName, "'", "''") & "' WHERE AreaNId=" & iAreaNId)
            End With

        Catch ex As Exception

        End Try


        oCnMapped.Dispose()
        oCnMapped = Nothing


    End Function

    Friend Function NextIndicator(Optional ByVal bReset As Boolean = False) As IndicatorInfo
        ' Static keeps the index between calls for this instance, so each call returns the next
        ' indicator in order until it is reset with bReset.
        Static iNextIndicatorNo As Integer

        ' The geo-code lookup is empty after a file has just been loaded, so GetMappedAreas runs
        ' first to fill it and moGeoCodeDT.
        If IsNothing(m_GeoCodes) OrElse m_GeoCodes.Count <= 0 Then
            GetMappedAreas()
        End If

        Dim oIndicatorInfo As New IndicatorInfo
        Dim sDimValueNId As String = ""
        Dim sAreaId As String = ""
        Dim sAreaName As String = ""
        Dim sValue As String = ""
        Dim sSubPopName As String = ""
        Dim sSource As String = ""
        Dim sDesc As String = ""
        Dim sSubPopNId As String = ""

        ' A reset call only rewinds the index and returns Nothing without reading anything.
        If bReset Then
            iNextIndicatorNo = 0
            Exit Function
        End If

        'Defintion 
        Try
            Dim iCount7 As Integer
            Dim iCount8 As Integer
            Dim oXMLNode As XmlNode
            ' When the index passes the last indicator, ChildNodes returns Nothing, the With block
            ' below throws, and the Catch reports that no records were found; the index is not
            ' advanced in that case.
            oXMLNode = moCRISFile.GetElementsByTagName("indicators").Item(0).ChildNodes(iNextIndicatorNo)
            sDimValueNId = ""
            sAreaId = ""
            sAreaName = ""
            sValue = ""
            sSubPopName = ""
            sSource = ""
            sDesc = ""
            sSubPopNId = ""

            With oXMLNode
                For iCount7 = 0 To .ChildNodes.Count - 1
                    Dim oXMLNode2 As XmlNode = .ChildNodes(iCount7)
                    If oXMLNode2.Name = "definition" Then
                        ' The definition key becomes the indicator GID.
                        oIndicatorInfo.IndicatorGID = oXMLNode2.Attributes.GetNamedItem("key").Value

                        For iCount8 = 0 To oXMLNode2.ChildNodes.Count - 1
                            Dim oXMLNode3 As XmlNode = oXMLNode2.ChildNodes(iCount8)
                            If oXMLNode3.Name = "name" AndAlso oXMLNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                                oIndicatorInfo.IndicatorName = oXMLNode3.InnerText
                            End If
                            If oXMLNode3.Name = "description" AndAlso oXMLNode3.Attributes.GetNamedItem("lang").Value = "en" Then
                                ' The English description is HTML-decoded, and that same text is
                                ' copied into every data row of the indicator.
                                sDesc = HttpUtility.HtmlDecode(oXMLNode3.InnerText)
                            End If
                            If oXMLNode3.Name = "type" Then
                                ' The definition "type" is only a fallback unit name; a Units
                                ' simpleDim in a data node overwrites it.
                                oIndicatorInfo.UnitName = oXMLNode3.InnerText
                            End If
                            oXMLNode3 = Nothing
                        Next

                    End If
                    ' Each "data" child produces exactly one row. The locals are not cleared
                    ' between data nodes, so a data node that lacks, say, a source-key keeps the
                    ' previous node's source.
                    If oXMLNode2.Name = "data" Then
                        Dim iCount11 As Integer
                        For iCount11 = 0 To oXMLNode2.ChildNodes.Count - 1
                            Dim oXMLNode3 As XmlNode = oXMLNode2.ChildNodes(iCount11)
                            If oXMLNode3.Name = "value" Then
                                sValue = oXMLNode3.InnerText
                            End If
                            If oXMLNode3.Name = "timePeriod-key" Then
                                ' Keys are resolved through the lookups built at load; an unknown
                                ' key gives Nothing from the Hashtable.
                                sDimValueNId = m_TimePeriods(oXMLNode3.InnerText)
                            End If
                            If oXMLNode3.Name = "source-key" Then
                                sSource = m_Source(oXMLNode3.InnerText)
                            End If
                            If oXMLNode3.Name = "geoCode-key" Then
                                sAreaId = ""
                                sAreaName = ""
                                Try
                                    ' The geo key is turned into its English name and then into
                                    ' the mapped row whose Source_AreaName equals that name. When
                                    ' there is no match, indexing the empty result throws, the
                                    ' throw is swallowed, and the area id and name stay empty.
                                    Dim oDataRow As DataRow = moGeoCodeDT.Select("Source_AreaName='" & Replace(CStr(m_GeoCodes(oXMLNode3.InnerText)), "'", "''") & "'")(0)
                                    sAreaId = oDataRow.Item("AreaId").ToString
                                    sAreaName = oDataRow.Item("AreaName").ToString
                                    oDataRow = Nothing
                                Catch ex As Exception

                                End Try
                            End If
                            If oXMLNode3.Name = "simpleDim" Then
                                If oXMLNode3.Attributes.GetNamedItem("name").Value = "Units" Then
                                    oIndicatorInfo.UnitGID = oXMLNode3.Attributes.GetNamedItem("item-key").Value
                                    oIndicatorInfo.UnitName = m_Units(oIndicatorInfo.UnitGID)
                                End If
                                If oXMLNode3.Attributes.GetNamedItem("name").Value = "Subpops" Then
                                    sSubPopNId = oXMLNode3.Attributes.GetNamedItem("item-key").Value
                                    sSubPopName = m_Subgroups(sSubPopNId)

                                End If
                            End If
                            oXMLNode3 = Nothing
                        Next

                        ' Values are added by position in this order: time, area id, area name,
                        ' value, subgroup name, source, description, subgroup key. This order must
                        ' match the columns of DataEntry.
                        oIndicatorInfo.DataEntry.Rows.Add(sDimValueNId, sAreaId, sAreaName, sValue, sSubPopName, sSource, sDesc, sSubPopNId)

                    End If
                    oXMLNode2 = Nothing
                Next
            End With

            iNextIndicatorNo += 1
            ' The index is advanced before it is stored, so CurrentIndex is 1-based: the first
            ' indicator reports 1.
            oIndicatorInfo.CurrentIndex = iNextIndicatorNo
            NextIndicator = oIndicatorInfo

            oXMLNode = Nothing
        Catch ex As Exception
            AppGeneral.ShowMsg(MessageStrings.No_records_found, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
        End Try

    End Function

#End Region

#Region "Database Read Related Functions "

    ''' <summary>
    ''' Purpose : Get list of Indicators from Database
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Friend Function GetIndicators() As DataTable
        ' Lists the GID and name of every English indicator in the template selected by msPrefix.
        Dim oDS As DataSet = moConnection.ExecuteDataset("SELECT Indicator_GId,Indicator_Name from " & msPrefix & "_Indicator_en")
        Return oDS.Tables(0).Copy
    End Function

    ''' <summary>
    ''' Purpose : Get Unit Information from database
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Friend Function GetUnits() As DataTable
        ' Lists the GID and name of every English unit in the template.
        Dim oDS As DataSet = moConnection.ExecuteDataset("SELECT Unit_GId,Unit_Name from " & msPrefix & "_Unit_en")
        Return oDS.Tables(0).Copy
    End Function

    ''' <summary>
    ''' Get Indicators Classification which are sectors
    ''' </summary>
    ''' <param name="bFirstLevel">True for top level sectors, False for their children</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Friend Function GetSectors(ByVal bFirstLevel As Boolean) As DataTable
        Dim sSQL As String
        If bFirstLevel Then
            ' Top-level sectors are classifications of type 'SC' whose parent is -1.
            sSQL = "SELECT IC_GId,IC_Name from " & msPrefix & "_Indicator_Classifications_en WHERE IC_Type='SC' AND IC_Parent_Nid=" & -1
        Else
            ' A self-join returns the direct children of those top-level sectors, one level down
            ' only.
            sSQL = "SELECT IC2.IC_GId,IC2.IC_Name from " & msPrefix & "_Indicator_Classifications_en as IC1," & msPrefix & "_Indicator_Classifications_en As IC2 WHERE IC2.IC_Parent_Nid=IC1.IC_Nid AND IC1.IC_Type='SC' AND IC1.IC_Parent_Nid=" & -1
        End If

        Dim oDS As DataSet = moConnection.ExecuteDataset(sSQL)
        Return oDS.Tables(0).Copy
    End Function

    ''' <summary>
    ''' Purpose : Reset indicators
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ResetIndicators()

    End Sub

    ''' <summary>
    ''' Purpose : Delete the temp directory if user Cancel the process
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CancelProcess()
        ' The delete is recursive and removes the whole temp folder, including any unsaved .xls
        ' output; Directory.Delete throws if the folder does not exist.
        System.IO.Directory.Delete(AppGeneral.gsTempPath, True)
    End Sub

#End Region

End Class
