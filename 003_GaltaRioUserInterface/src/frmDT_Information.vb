' Shows an information dialog for one indicator or area. SetParams records the sheet type and ids
' and selects the matching tab. The Load handler then fills the name labels, draws the area's
' boundary map and renders the item's metadata in an embedded web browser; an indicator can
' instead be shown as RTF in a rich text box. Metadata XML and any stylesheet are written to fixed
' files in the temp folder and transformed by a small HTML page that the browser opens. Map layers
' are unpacked from database blobs into shapefiles and cached on disk by creation time, and
' GetInfo must run before SetMetadataInfo because the layer id it stores selects the area
' stylesheet.
Imports DI5_DAQuery
Imports DI5_DB
Public Class frmDT_Information

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer-created controls already exist when
        ' SetRTL receives the form.
        SetRTL(Me, True)
    End Sub

#Region " Protected Variables "
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    ''' <summary>
    ''' Built by ShowMapOfSelectedArea and Nothing until an area map loads; the paint and resize
    ''' handlers test for it before drawing.
    ''' </summary>
    Private moMap As Mapping.Map        'To Store Main Map
#End Region
#Region " Private Variables "
    ''' <summary>
    ''' Sheet type fixed by SetParams and read by Load and the tab handler. It is also passed as an
    ''' integer code to the Get_Metadata_Info and Get_XSLT queries.
    ''' </summary>
    Private InfoType As Queries.InformationSheets
    ''' <summary>
    ''' Id that Load passes to GetInfo and SetMetadataInfo. It stays 0 on the RTF indicator path,
    ''' where SetRtf has already used the id.
    ''' </summary>
    Private miItemId As Integer
    Private bIUS As Boolean
    ''' <summary>
    ''' Kept for tab switching; only the Area case of SetParams sets these, so in every other case
    ''' they stay 0.
    ''' </summary>
    Private miIndNId As Integer
    Private miAreaNId As Integer


    Private miSourceNId As Integer
    Private miXsltNId As Integer

    Const IND As Integer = 1
    Const AREA As Integer = 2


    ''' <summary>
    ''' Map layer id of the shown area, or -1 when there is none. ShowMapOfSelectedArea sets it, and
    ''' SetMetadataInfo uses it in place of the area id to look up the area stylesheet.
    ''' </summary>
    Private miLayerNid As Integer = -1

    ''' <summary>
    ''' Fallback caption for the indicator label, used by GetInfo when the database name is missing
    ''' or differs from it.
    ''' </summary>
    Public DisplayText As String = String.Empty

    ''' <summary>
    ''' Default to the application-wide connection and query builder. The public properties can
    ''' replace them, but only before SetParams, which may already run a query on the RTF path.
    ''' </summary>
    Private _DBConnection As DI5_DB.DataBase = AppGeneral.goDT_DB
    Private _DBQuery As DI5_DAQuery.Queries = AppGeneral.goDA_Queries


#End Region
#Region " Public Funtions "
    Public Property DBConnection() As DI5_DB.DataBase
        Set(ByVal Value As DI5_DB.DataBase)
            _DBConnection = Value
        End Set
        Get
            Return _DBConnection
        End Get
    End Property
    Public Property DBQuery() As DI5_DAQuery.Queries
        Set(ByVal Value As DI5_DAQuery.Queries)
            _DBQuery = New DI5_DAQuery.Queries
            ' Only Language and TablePrefix are copied from Value, with underscores removed.
            ' Queries puts the joining underscore back, so "UT_" still reads "UT_Area_Map_Layer".
            _DBQuery.Language = Value.Language.Replace("_", "")
            _DBQuery.TablePrefix = Value.TablePrefix.Replace("_", "")
        End Set
        Get
            Return _DBQuery
        End Get
    End Property

    ''' <summary>
    ''' Must be called before the form is shown, because it fixes InfoType and selects the tab whose
    ''' name SetMetadataInfo later reads. With bRTF True, an indicator is loaded into the rich text
    ''' box at once instead of waiting for Load.
    ''' </summary>
    Public Sub SetParams(ByVal p_InformationType As Queries.InformationSheets, _
                                Optional ByVal iIndNId As Integer = -1, _
                                Optional ByVal iAreaNId As Integer = -1, _
                                Optional ByVal iSourceNId As Integer = -1, _
                                Optional ByVal iIUSNId As Integer = -1, _
                                Optional ByVal bRTF As Boolean = True)
        InfoType = p_InformationType

        Select Case InfoType
            Case Queries.InformationSheets.Indicator
                If bRTF = True Then
                    SetRtf(iIndNId)
                Else
                    miItemId = iIndNId
                    TabInformation.SelectedTab = tabInd
                End If

            Case Queries.InformationSheets.Area
                ' Area sheets keep both ids so later tab switches can query either one, and WBInfo
                ' is placed in the area panel ahead of SetMetadataInfo.
                miItemId = iAreaNId
                TabInformation.SelectedTab = tabArea
                miIndNId = iIndNId
                miAreaNId = iAreaNId
                pnlAreaInfo.Controls.Add(WBInfo)

            ' Source sheets record no id, so Load queries with the default id 0.
            Case Queries.InformationSheets.Source
        End Select
    End Sub


    ''' <summary>
    ''' Locks the dialog to the tab of its sheet type. Setting SelectedTab raises this event again;
    ''' on that second pass the names match, so the Else branch runs and ends. Only a Metadata sheet
    ''' loads content on each switch, calling GetInfo before SetMetadataInfo so that miLayerNid is
    ''' current.
    ''' </summary>
    Private Sub TabInformation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabInformation.SelectedIndexChanged

        If (InfoType = Queries.InformationSheets.Indicator) And (TabInformation.SelectedTab.Name <> tabInd.Name) Then
            TabInformation.SelectedTab = tabInd

        ElseIf (InfoType = Queries.InformationSheets.Area) And (TabInformation.SelectedTab.Name <> tabArea.Name) Then
            TabInformation.SelectedTab = tabArea

        ElseIf (InfoType = Queries.InformationSheets.Source) And (TabInformation.SelectedTab.Name <> tabSource.Name) Then
            TabInformation.SelectedTab = tabSource
        Else

            If InfoType = Queries.InformationSheets.Metadata Then
                Select Case TabInformation.SelectedTab.Name
                    Case tabInd.Name
                        GetInfo(Queries.InformationSheets.Indicator, miIndNId)
                        SetMetadataInfo(miIndNId)
                    Case tabArea.Name
                        GetInfo(Queries.InformationSheets.Area, miAreaNId)
                        SetMetadataInfo(miAreaNId)
                    Case tabSource.Name
                        GetInfo(Queries.InformationSheets.Source, miSourceNId)
                        SetMetadataInfo(miSourceNId)
                End Select
            End If

        End If

    End Sub

    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint

        ' There is nothing to draw until ShowMapOfSelectedArea has built a map with at least one
        ' layer.
        If moMap Is Nothing Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub

        moMap.DrawMap("", e.Graphics)

    End Sub
    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize

        If moMap Is Nothing Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub

        ' Keeps the map viewport in step with the picture box; Refresh then raises Paint to redraw
        ' at the new size.
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()

    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Captions come from the language file by key, and headings are set bold at one point above
    ''' the app font size. An exception from any lookup ends the Try, leaving the later captions,
    ''' label fonts and window title unchanged.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()

        Dim xmlLanguageDoc As System.Xml.XmlDocument

        xmlLanguageDoc = GetLanguageFile("")
        ApplyFont(Me)
        lblInformation.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)

        Try
            tabInd.Text = GetLngStringValue(xmlLanguageDoc, "INDICATOR")
            tabArea.Text = GetLngStringValue(xmlLanguageDoc, "AREA")
            tabSource.Text = GetLngStringValue(xmlLanguageDoc, "SOURCECOMMON")
            Dim oToolTip As New ToolTip
            oToolTip.SetToolTip(cmdPrint, GetLngStringValue(xmlLanguageDoc, "PRINT"))
            oToolTip.SetToolTip(cmdPrintAll, GetLngStringValue(xmlLanguageDoc, "PRINT_ALL"))
            oToolTip.SetToolTip(cmdOK, GetLngStringValue(xmlLanguageDoc, "OK"))
            lblIndName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
            lblAreaName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
            lblSrcName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
            Me.Text = GetLngStringValue(xmlLanguageDoc, "INFORMATION")
        Catch ex As Exception
        End Try
        xmlLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Fills the header labels for one sheet type. Indicators get their name from a scalar query;
    ''' areas get name plus code from a reader, then the area's path at its level. Area sheets also
    ''' draw the boundary map, which is the step that sets miLayerNid.
    ''' </summary>
    Friend Function GetInfo(ByVal iInfoType As Queries.InformationSheets, ByVal iItemNId As Integer) As Boolean
        Dim reader As Common.DbDataReader
        Dim bStatus As Boolean
        Dim bExist As Boolean = True
        Dim iAreaLvl As Integer

        'Set labels
        If (iInfoType = Queries.InformationSheets.Indicator) Then
            Dim docnamedb As Object = _DBConnection.ExecuteScalar(_DBQuery.GetInformationLabel(Queries.InformationSheets.Indicator, iItemNId, False))
            If Not (docnamedb Is Nothing) Then
                ' Doubling & stops the label treating it as a mnemonic prefix, so "A & B" shows as
                ' typed.
                lblIndName.Text = docnamedb.Replace("&", "&&")
            End If

            ' DisplayText wins when it is non-empty and either no id was given and no name was
            ' found, or the stored name differs from it. For example, miIndNId 0 on the RTF path
            ' with no matching name shows DisplayText.
            If (((miIndNId = 0) And (docnamedb Is Nothing)) _
                Or ((IsNothing(docnamedb) = False) AndAlso (docnamedb.ToString <> DisplayText))) _
                AndAlso (DisplayText.Length > 0) Then
                lblIndName.Text = DisplayText.Replace("&", "&&")
            End If

        ElseIf (iInfoType = Queries.InformationSheets.Area) Then
            reader = _DBConnection.ExecuteReader((_DBQuery.GetInformationLabel(Queries.InformationSheets.Area, iItemNId, False)), CommandBehavior.Default)
            With reader
                ' With several rows the last one wins. Its Area_Level string converts implicitly
                ' to an integer, and the level stays 0 if no row is read.
                While reader.Read
                    lblAreaName.Text = (reader.Item("Area_Name").ToString + " (" + reader.Item("Area_Id").ToString + ")").Replace("&", "&&")
                    iAreaLvl = reader.Item("Area_Level").ToString
                End While
                .Close()
            End With
            reader = Nothing

            If iInfoType = Queries.InformationSheets.Area Then
                ' The path query needs the level read above, and only the first column of the
                ' first row is shown.
                reader = _DBConnection.ExecuteReader((_DBQuery.GetInformationPath(iInfoType, iItemNId, iAreaLvl)), CommandBehavior.Default)
                With reader
                    If reader.Read Then
                        lblAreaPathVal.Text = reader.Item(0).ToString
                    End If
                    .Close()
                End With
            End If

        End If

        'Area Map
        If iInfoType = Queries.InformationSheets.Area Then
            ' This is the step that sets miLayerNid, so it has to come before SetMetadataInfo.
            ShowMapOfSelectedArea(iItemNId)
        End If

        Return bStatus
    End Function

    Private Function CreateInfoXML(ByVal InfoType As Queries.InformationSheets, ByVal iItemID As Integer) As Boolean

        Try
            Dim sMetadataInfo As String = ""
            Dim reader As Common.DbDataReader
            Dim sInfoFile As String

            reader = _DBConnection.ExecuteReader((_DBQuery.GetInformation(0, iItemID)), CommandBehavior.Default)
            With reader
                While .Read
                    sMetadataInfo = IIf(IsDBNull(.Item("ItemInfo")), "", .Item("ItemInfo"))
                End While
            End With

            If sMetadataInfo.Length = 0 Then
                Return False
            End If
            sInfoFile = gsFldrStock & "temp\INFO_Metadata.xml"

            If (IO.File.Exists(sInfoFile)) Then
                IO.File.Delete(sInfoFile)
            End If
            Dim sw As New System.IO.StreamWriter(sInfoFile, False, System.Text.Encoding.Default)
            sw.Write(sMetadataInfo)
            sw.Close()
            Dim ds As New DataSet
            ds.ReadXml(sInfoFile, XmlReadMode.InferSchema)
            Return True
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Function

    ''' <summary>
    ''' Resolves the area's map layer, makes sure its shapefiles exist under the temp SpatialMaps
    ''' folder, and draws that layer hollow in the picture box. Any exception is swallowed, and one
    ''' raised before the new Map is created leaves moMap as it was.
    ''' </summary>
    Private Sub ShowMapOfSelectedArea(ByVal iAreaNId As Integer)
        Dim sLayerPath As String
        Dim dtMap As DataTable
        Dim dRow As DataRow
        Dim dvLayerInfo As DataView

        Try
            ' Reset first so a failed lookup does not leave the previous area's layer id for
            ' SetMetadataInfo.
            miLayerNid = -1
            dvLayerInfo = _DBConnection.ExecuteDataset(_DBQuery.Area_GetMap(iAreaNId, (gsFldrTemp & "/" & "SpatialMaps"))).Tables(0).DefaultView

            If dvLayerInfo.Count > 0 Then
                ' Only the first layer row is recorded, although Map_GetLayerObject below writes
                ' files for every row.
                miLayerNid = CInt(dvLayerInfo(0)("Layer_NId"))
            End If

            'Get Map Layer shape file
            If IO.Directory.Exists(gsFldrTemp & "/" & "SpatialMaps") = False Then
                IO.Directory.CreateDirectory(gsFldrTemp & "/" & "SpatialMaps")
            End If

            ' With an empty view no path is assigned, so ToString raises and the Catch ends the
            ' method without drawing a map.
            sLayerPath = Map_GetLayerObject((gsFldrTemp & "/" & "SpatialMaps"), dvLayerInfo).ToString()
            dtMap = New DataTable
            dtMap.Columns.Add("AreaMapLocation", GetType(String))

            dRow = dtMap.NewRow()
            dRow("AreaMapLocation") = sLayerPath

            dtMap.Rows.Add(dRow)
            dtMap.AcceptChanges()
            dvLayerInfo = dtMap.DefaultView

            If dvLayerInfo.Count = 0 Then Exit Sub
            If IsDBNull(dvLayerInfo.Item(0).Item(0)) Then Exit Sub

            sLayerPath = dvLayerInfo.Item(0).Item(0)
            dvLayerInfo.Dispose()

            'draw layer on map
            moMap = New Mapping.Map
            moMap.Layers.Clear()
            moMap.Width = picMap.Width
            moMap.Height = picMap.Height
            Dim th As New Mapping.Theme
            moMap.Themes.Add(th)

            ' AddShapeFile takes the folder and base name separately, so the .Shp path is split
            ' here; the .Shx and .Dbf written beside it share that base name.
            moMap.Layers.AddShapeFile(IO.Path.GetDirectoryName(sLayerPath), _
                            IO.Path.GetFileNameWithoutExtension(sLayerPath))


            With moMap.Layers.Item(0)
                .FillStyle = Mapping.FillStyle.Hollow
                .LayerType = Mapping.ShapeType.Polygon
                .LabelVisible = False
                .FillColor = Color.White
            End With

            ' Zooms to the layer's bounds, and Refresh then triggers picMap_Paint to draw it.
            moMap.SetFullExtent()
            picMap.Refresh()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exports the current map as a PNG to the stock temp folder and returns the path it is written
    ''' to. For example, area 12 gives temp/map_export_pdf_12.png under gsFldrStock. moMap must
    ''' already exist.
    ''' </summary>
    Private Function GetMapImage(ByVal iAreaNId As Integer) As String
        Dim sFile As String = ""
        sFile = gsFldrStock & "temp/map_export_pdf_" & iAreaNId & ".png"
        moMap.GetMapImage(gsFldrStock & "temp", "map_export_pdf_" & iAreaNId, "png", True)
        Return sFile
    End Function

    ''' <summary>
    ''' Runs after SetParams, once the form loads: labels and map first, then metadata for the
    ''' selected tab, then captions. Afterwards every tab is disabled except the one for an
    ''' Indicator or Area sheet, so other sheet types leave no tab enabled.
    ''' </summary>
    Private Sub frmInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GetInfo(InfoType, miItemId)
        SetMetadataInfo(miItemId)
        ApplyLanguageSettings()


        For Each oTabPage As TabPage In TabInformation.TabPages
            oTabPage.Enabled = False
        Next

        If InfoType = Queries.InformationSheets.Indicator Then
            tabInd.Enabled = True
        ElseIf InfoType = Queries.InformationSheets.Area Then
            tabArea.Enabled = True

        End If
    End Sub

    Private Sub frmInformation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub
    Private Sub frmInformation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Each activation widens the form by one pixel, which raises Resize and lays the controls
        ' out again; the width keeps growing by one with every activation.
        Me.Width = Me.Width + 1
    End Sub

    ''' <summary>
    ''' Renders metadata for the selected tab in a new WBInfo browser. The XML goes to md.xml in the
    ''' temp folder. If a stylesheet exists it goes to md.xsl, along with an md.html page that
    ''' transforms one with the other; otherwise the raw XML is shown. WBInfo.Tag ends up holding
    ''' the XSLT_NId used, or -1 for raw XML.
    ''' </summary>
    Private Sub SetMetadataInfo(ByVal ElementNId As String)
        ' The old browser is disposed and a new one built; it is then added to the panel that
        ' matches the selected tab.
        WBInfo.Dispose()
        WBInfo = New AxSHDocVw.AxWebBrowser
        WBInfo.Dock = DockStyle.Fill
        If pnlIndInfo.Controls.Contains(WBInfo) Then
            pnlIndInfo.Controls.Remove(WBInfo)
        ElseIf pnlAreaInfo.Controls.Contains(WBInfo) Then
            pnlAreaInfo.Controls.Remove(WBInfo)
        ElseIf pnlSrcInfo.Controls.Contains(WBInfo) Then
            pnlSrcInfo.Controls.Remove(WBInfo)
        End If

        Dim dtMetadata As DataTable
        Dim iMetadata_Language As Integer
        Dim dtXSLT As DataTable
        Dim MyNull As Object = 0
        Dim MyEmpty As Object = ""
        Dim sParentId As String = String.Empty
        Dim iLayerNid As Integer

        Dim sw As System.IO.StreamWriter


        pnlIndHead.Visible = False
        pnlAreaHead.Visible = False
        pnlSrcHead.Visible = False


        iLayerNid = -1

        ' The panel and icon element type follow the selected tab: MI for indicators, MA for
        ' areas, and an empty type for sources.
        Select Case TabInformation.SelectedTab.Name
            Case tabInd.Name
                pnlIndInfo.Controls.Add(WBInfo)
                pnlIndHead.Visible = True
                iMetadata_Language = 0
                sParentId = "MI"
            Case tabArea.Name
                pnlAreaInfo.Controls.Add(WBInfo)
                pnlAreaHead.Visible = True
                iMetadata_Language = 2
                sParentId = "MA"

                ' With gbPiSP2 set, icons for the area's map layer are extracted, in addition to
                ' those for the area itself further below.
                If gbPiSP2 Then
                    Try

                        Dim dt As DataTable

                        dt = _DBConnection.ExecuteDataset(_DBQuery.DT_GetAreaMapLayerInfo(ElementNId, _
                                                 DI5_DAQuery.Queries.IDType.Area, _
                                                DI5_DAQuery.Queries.IDType.MapLayer, _
                                                DI5_DAQuery.Queries.LightHeavy.Heavy)).Tables(0)

                        If dt.Rows.Count > 0 Then


                            iLayerNid = CInt(dt.Rows(0)("Layer_NId").ToString())
                            LoadImage(iLayerNid, sParentId)
                        End If


                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                End If

            Case tabSource.Name
        End Select

        ' The sheet type is passed as its integer code, and the XML is read from the first column
        ' of the first row.
        dtMetadata = _DBConnection.ExecuteDataset(_DBQuery.Get_Metadata_Info(CInt(InfoType), ElementNId)).Tables(0)

        If gbPiSP2 = True Then
            LoadImage(ElementNId, sParentId)
        End If

        ' A missing table or a blank first cell skips all navigation, leaving the new browser
        ' empty.
        If IsNothing(dtMetadata) Then
        ElseIf (dtMetadata.Rows.Count > 0) AndAlso Not (IsNothing(dtMetadata.Rows(0)(0))) AndAlso (dtMetadata.Rows(0)(0).ToString.Trim.Length > 0) Then
            Dim sXmlString As String
            Try
                ' DBNull ends the method here, before the Print button visibility is updated.
                If IsDBNull(dtMetadata.Rows(0)(0)) Then Exit Sub
                sXmlString = dtMetadata.Rows(0)(0).ToString
                sw = New System.IO.StreamWriter(gsFldrTemp & "/md.xml")
                sw.Write(sXmlString)
                sw.Close()
                sw = Nothing
                sXmlString = ""
                dtMetadata = Nothing

                ' Area stylesheets are looked up by map layer id, which GetInfo's map step stored
                ' in miLayerNid.
                If TabInformation.SelectedTab.Name = tabArea.Name AndAlso miLayerNid <> -1 Then
                    ElementNId = miLayerNid
                End If
                dtXSLT = _DBConnection.ExecuteDataset(_DBQuery.Get_XSLT(CStr(CInt(InfoType)), ElementNId, False)).Tables(0)
            Catch ex As Exception
                ' A failed stylesheet query is treated like having no stylesheet, so the raw
                ' md.xml is shown.
                dtXSLT = Nothing
            End Try

            If IsNothing(dtXSLT) Then
                Try
                    WBInfo.Navigate(gsFldrTemp & "/md.xml", MyNull, MyEmpty, MyEmpty, MyEmpty)
                    WBInfo.Tag = -1
                Catch ex As Exception
                End Try
            ElseIf dtXSLT.Rows.Count = 0 Then
                Try
                    WBInfo.Navigate(gsFldrTemp & "/md.xml", MyNull, MyEmpty, MyEmpty, MyEmpty)
                    WBInfo.Tag = -1
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try
            Else
                Dim sXSLString As String
                sXSLString = dtXSLT.Rows(0)("XSLT_Text")
                sw = New System.IO.StreamWriter(gsFldrTemp & "/md.xsl")
                sw.Write(sXSLString)
                sw.Close()
                sw = Nothing

                ' The page loads md.xml and md.xsl by relative name, so all three files must sit
                ' in the same temp folder. The transform itself runs inside the browser through
                ' the ActiveX XMLDOM object.
                sw = New System.IO.StreamWriter(gsFldrTemp & "/md.html")
                sw.WriteLine("<html>")
                sw.WriteLine("<body>" & "<script type=""text/javascript"">")
                sw.WriteLine("var xml = new ActiveXObject(""Microsoft.XMLDOM"")")
                sw.WriteLine("xml.async = false")
                sw.WriteLine("xml.load(""md.xml"")")
                sw.WriteLine("var xsl = new ActiveXObject(""Microsoft.XMLDOM"")")
                sw.WriteLine("xsl.async = false")
                sw.WriteLine("xsl.load(""md.xsl"")")
                sw.WriteLine("document.write(xml.transformNode(xsl))" & "</script>" & "</body>")
                sw.WriteLine("</html>")
                sw.Close()
                sw = Nothing

                Try
                    WBInfo.Navigate(gsFldrTemp & "/md.html", MyNull, MyEmpty, MyEmpty, MyEmpty)
                    ' Tag records which stylesheet is in use. If navigation throws, the raw XML is
                    ' tried instead with Tag -1, and only a second failure is reported.
                    WBInfo.Tag = dtXSLT.Rows(0)("XSLT_NId")
                Catch ex As Exception
                    Try
                        WBInfo.Navigate(gsFldrTemp & "/md.xml", MyNull, MyEmpty, MyEmpty, MyEmpty)
                        WBInfo.Tag = -1
                    Catch ex2 As Exception
                        ShowErrorMessage(ex2)
                    End Try
                End Try
            End If
        End If
        ' Print is offered only when the browser holds a document.
        If WBInfo.Document Is Nothing Then
            cmdPrint.Visible = False
        Else
            cmdPrint.Visible = True
        End If

    End Sub
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        If WBInfo.Document Is Nothing = False Then
            ' Prints through the browser's own command, prompting the user to choose a printer.
            WBInfo.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER)
        End If
    End Sub
    ''' <summary>
    ''' Shows an indicator's RTF information. Row 0 column 1 is the heading and column 0 is the RTF
    ''' text, which is written to md.rtf in the temp folder and loaded from there. A blank or DBNull
    ''' body clears the box, and a load failure is only written to the console.
    ''' </summary>
    Private Sub SetRtf(ByVal ElementNid As String)
        pnlRTf.Visible = True
        Dim dtMetadata As New DataTable

        dtMetadata = _DBConnection.ExecuteDataset(_DBQuery.GetMetadataInfo("IC", ElementNid)).Tables(0)

        If dtMetadata.Rows.Count > 0 Then
            lblInformation.Text = dtMetadata.Rows(0)(1).ToString.Replace("&", "&&")

            If IsDBNull(dtMetadata.Rows(0)(0)) OrElse (dtMetadata.Rows(0)(0).ToString.Trim.Length = 0) Then
                rtbinfo.Clear()
            Else
                Dim sRtfString As String

                sRtfString = dtMetadata.Rows(0)(0)
                Dim sw As New System.IO.StreamWriter(gsFldrTemp & "/md.rtf")
                sw.Write(sRtfString)
                sw.Close()
                sw = Nothing

                Try
                    rtbinfo.LoadFile(gsFldrTemp & "/md.rtf")
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes each layer's .Shp, .Shx and .Dbf files from database blobs into p_DestinationPath. It
    ''' returns the .Shp path of the last row in the view, or Nothing when the view is empty.
    ''' </summary>
    Public Function Map_GetLayerObject(ByVal p_DestinationPath As String, _
                                     ByVal p_LayerNIDs As DataView) As String

        'p_LayerNIDs is dataview containing NIDs for the Layers to export
        Dim sLayerRef As String             'Return value
        Dim bDateTimeChanged As Boolean
        Dim dblDateTime As Date
        Dim fsShp As IO.FileStream
        Dim bwShp As IO.BinaryWriter
        Dim biShp() As Byte
        Dim fsShx As IO.FileStream
        Dim bwShx As IO.BinaryWriter
        Dim biShx() As Byte
        Dim fsDbf As IO.FileStream
        Dim bwDbf As IO.BinaryWriter
        Dim biDbf() As Byte
        'Risky!order may change
        Dim iLen() As String
        For Each rowLayer As DataRowView In p_LayerNIDs

            ' SequentialAccess streams the blobs, so columns must be read in select order 0 to 4,
            ' as the loop below does.
            Dim myReader As Object = _DBConnection.ExecuteReader( _
                  "SELECT Update_Timestamp, Layer_Size, Layer_Shp, Layer_Shx, Layer_Dbf FROM " & _DBQuery.TablePrefix & "Area_Map_Layer WHERE Layer_NId=" & _
                        CInt(rowLayer("Layer_NId")).ToString, CommandBehavior.SequentialAccess)

            sLayerRef = p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Shp"      'Set to correct value

            While myReader.Read()

                'Compare date and time and if needed create files again. This code can be used in Export also
                dblDateTime = myReader.GetDateTime(0)
                bDateTimeChanged = False
                ' Files are rewritten only when missing, or when the row's Update_Timestamp is
                ' later than the .Shp creation time. Since the creation times are set to that
                ' timestamp after writing, an unchanged layer is skipped on the next call.
                If IO.File.Exists(sLayerRef) Then
                    If Date.Compare(dblDateTime, IO.File.GetCreationTime(sLayerRef)) > 0 Then
                        bDateTimeChanged = True
                    End If
                Else
                    bDateTimeChanged = True
                End If

                If bDateTimeChanged = True Then  'Create files
                    ' Layer_Size holds three comma-separated byte counts; for example,
                    ' "1000,108,250" sizes the Shp, Shx and Dbf buffers at 1000, 108 and 250
                    ' bytes.
                    iLen = (myReader.GetString(1)).Split(","c)

                    'Shape file
                    ReDim biShp(CInt(iLen(0)) - 1)
                    fsShp = New IO.FileStream(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Shp", IO.FileMode.Create)
                    bwShp = New IO.BinaryWriter(fsShp)
                    ' Copies the whole blob from offset 0 into the buffer sized from its count,
                    ' and the buffer is then written to disk in one call.
                    myReader.GetBytes(2, 0, biShp, 0, CInt(iLen(0)))
                    bwShp.Write(biShp)        'Write Shp file to disk
                    bwShp.Flush()
                    bwShp.Close()
                    fsShp.Close()

                    'Shapex file
                    ReDim biShx(CInt(iLen(1)) - 1)
                    fsShx = New IO.FileStream(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Shx", IO.FileMode.Create)
                    bwShx = New IO.BinaryWriter(fsShx)
                    myReader.GetBytes(3, 0, biShx, 0, CInt(iLen(1)))
                    bwShx.Write(biShx)
                    bwShx.Flush()
                    bwShx.Close()
                    fsShx.Close()

                    'Dbf file
                    ReDim biDbf(CInt(iLen(2)) - 1)
                    fsDbf = New IO.FileStream(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Dbf", IO.FileMode.Create)
                    bwDbf = New IO.BinaryWriter(fsDbf)
                    myReader.GetBytes(4, 0, biDbf, 0, CInt(iLen(2)))
                    bwDbf.Write(biDbf)
                    bwDbf.Flush()
                    bwDbf.Close()
                    fsDbf.Close()
                    ' Stamping all three files with the database time is what the comparison above
                    ' relies on. If stamping fails, the layer is simply rewritten on a later call.
                    Try
                        IO.File.SetCreationTime(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Shp", dblDateTime)
                        IO.File.SetCreationTime(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Shx", dblDateTime)
                        IO.File.SetCreationTime(p_DestinationPath & "/" & rowLayer("Layer_Name").ToString & ".Dbf", dblDateTime)
                    Catch ex As Exception

                    End Try

                End If
            End While

            myReader.Close()
            myReader = Nothing
        Next

        Return sLayerRef

    End Function

    ''' <summary>
    ''' Saves every icon stored for one element to the temp folder as Icon_NId.Icon_Type, beside
    ''' md.xml and md.html. Any error is swallowed, and the adapter and dataset are disposed either
    ''' way.
    ''' </summary>
    Private Function LoadImage(ByVal sElementId As String, ByVal sImageType As String)
        Dim dbadpt As OleDb.OleDbDataAdapter
        Dim dbds As DataSet
        Try
            Dim bImage() As Byte
            Dim ms As IO.MemoryStream
            Dim i As Integer
            Try
                dbadpt = New OleDb.OleDbDataAdapter("Select Element_Icon,Icon_NId,Icon_Type,Element_NId,Icon_Dim_W,Icon_Dim_H " & _
                                                        " from " & _DBQuery.TablePrefix & "Icons where Element_Type = ?" & _
                                                         " and Element_NId = ?", _DBConnection.GetConnection)
                ' OleDb matches the ? placeholders by position and ignores these names, so
                ' parameters must be added in select-clause order: element type first, then id.
                dbadpt.SelectCommand.Parameters.AddWithValue("@Element_Type", sImageType)
                dbadpt.SelectCommand.Parameters.AddWithValue("@Element_NId", CInt(sElementId))
                dbds = New DataSet
                dbadpt.Fill(dbds)
                If dbds.Tables.Count > 0 Then
                    If dbds.Tables(0).Rows.Count > 0 Then
                        For i = 0 To dbds.Tables(0).Rows.Count - 1
                            bImage = dbds.Tables(0).Rows(i).Item(0)
                            ms = New IO.MemoryStream(bImage)
                            Dim img As Image
                            img = Image.FromStream(ms)
                            ' The image bytes are decoded and saved again, with Icon_NId as the
                            ' file name and Icon_Type as the extension.
                            img.Save(gsFldrTemp & "/" & dbds.Tables(0).Rows(i).Item(1).ToString & "." & dbds.Tables(0).Rows(i).Item(2))
                            ms.Dispose()
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        Finally
            If Not IsNothing(dbadpt) Then
                dbadpt.Dispose()
                dbadpt = Nothing
            End If

            If Not IsNothing(dbds) Then
                dbds.Dispose()
                dbds = Nothing
            End If
        End Try
    End Function

#End Region
End Class
