' Shows the metadata sheets for an indicator, an area or a source in a tabbed dialog, and can also
' show all three together. A caller first calls SetParams to choose the sheet type and item ids,
' and the Load handler then fills the header labels through GetInfo and the sheet body through
' SetMetadataInfo. Metadata XML from the data layer is written to fixed files in the temp folder
' and shown in a web browser control, either as raw XML or through a generated HTML page that
' applies the item's XSLT. Switching tabs in the combined mode refills the selected tab, and area
' sheets can also draw the area's shapefile map.
Option Compare Binary
Option Explicit On 

Imports System.IO.Path
Imports System.Xml
Imports System.Windows.Forms.ToolTip
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Queries
Imports GaltaRio.Lib.DI_LibBAL.UserAccess
Imports System.Runtime.InteropServices
Imports GaltaRio.Lib.DI_LibBAL.UtilityClass
Imports System.Data.OleDb

Public Class frmDE_Information
    Inherits RTLForm

    ''' <summary>
    ''' Map drawn into picMap; it stays Nothing until an area sheet with a map file has been loaded,
    ''' and the Paint and Resize handlers then do nothing.
    ''' </summary>
    Dim moMap As Mapping.Map
    ''' <summary>
    ''' Rendered sheets are written to the program's temp folder as md.xml, md.xsl and md.html.
    ''' The names are fixed, so each call overwrites the previous sheet.
    ''' </summary>
    Dim msFldrTemp As String = gsFldrTemp
    ''' <summary>
    ''' Holds the browser control's OcxState, taken just before SetMetadataInfo disposes the
    ''' control.
    ''' </summary>
    Dim objWBState As AxHost.State
    Dim InfoType As Queries.InformationSheets
    ''' <summary>
    ''' Item id shown when a single sheet type is requested; in combined mode it holds the indicator
    ''' id.
    ''' </summary>
    Dim miItemId As Int32
    ''' <summary>
    ''' miIndNId, miAreaNId and miSourceNId are set only in combined mode, so the tab-change handler
    ''' can reload any of the three sheets.
    ''' </summary>
    Dim miIndNId As Int32
    Dim miAreaNId As Int32
    Dim miSourceNId As Int32
    Dim miXsltNId As Int32

    Dim mbRTF As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetRTL(Me, True)

    End Sub


    ''' <summary>
    ''' Loads the RTF metadata and title of an item into the rich text panel. Row 0 holds the RTF in
    ''' column 0 and the title in column 1. If no row comes back, the label and text box keep their
    ''' current contents.
    ''' </summary>
    Private Sub SetRtf(ByVal ElementNid As String)
        pnlRTf.Visible = True


        Dim dtData As New DataTable
        dtData = ExecuteMethod("GetMetadataInfo", "IC", ElementNid).Table
        If dtData.Rows.Count > 0 Then
            ' Doubling each ampersand makes the label show it as text rather than as a mnemonic
            ' underline, so "A & B" is displayed literally.
            lblInformation.Text = dtData.Rows(0).Item(1).ToString.Replace("&", "&&")
            If IsDBNull(dtData.Rows(0).Item(0)) OrElse dtData.Rows(0).Item(0).ToString.Trim.Length = 0 Then
                rtbinfo.Clear()
            Else
                Dim strConText As String = dtData.Rows(0).Item(0)

                ' The RichTextBox is loaded from a temp file, md.rtf, which is overwritten on each
                ' call.
                Dim sw As New System.IO.StreamWriter(gsFldrTemp & "/md.rtf")

                sw.Write(strConText)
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
    ''' Must be called before the form is shown, since the Load handler reads the stored type and
    ''' ids. Each branch selects the tab to show and places the browser control in that tab's panel.
    ''' </summary>
    Public Sub SetParams(ByVal p_InformationType As Queries.InformationSheets, _
                         Optional ByVal iIndNId As Int32 = -1, _
                         Optional ByVal iAreaNId As Int32 = -1, _
                         Optional ByVal iSourceNId As Int32 = -1, _
                         Optional ByVal iIUSNId As Int32 = -1, _
                        Optional ByVal bRTF As Boolean = True)

        InfoType = p_InformationType


        Select Case InfoType
            Case Queries.InformationSheets.IndicatorMetadata
                ' When bRTF is True, the indicator sheet is loaded at once into the RTF panel, and
                ' miItemId is not set.
                If bRTF Then
                    mbRTF = False
                    SetRtf(iIndNId)
                Else
                    mbRTF = True
                    miItemId = iIndNId
                    TabInformation.SelectedTab = tabInd
                    pnlIndInfo.Controls.Add(WBInfo)
                End If
            Case Queries.InformationSheets.AreaMetaData
                mbRTF = True
                miItemId = iAreaNId
                TabInformation.SelectedTab = tabArea
                pnlAreaInfo.Controls.Add(WBInfo)
            Case Queries.InformationSheets.SourceMetadata
                mbRTF = True
                miItemId = iSourceNId
                TabInformation.SelectedTab = tabSource
                pnlSrcInfo.Controls.Add(WBInfo)
            Case Queries.InformationSheets.ShowIMASAll
                mbRTF = True
                miItemId = iIndNId
                TabInformation.SelectedTab = tabInd
                pnlIndInfo.Controls.Add(WBInfo)
                miIndNId = iIndNId
                miAreaNId = iAreaNId
                miSourceNId = iSourceNId
        End Select
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' For a single sheet type, any other tab the user picks is switched straight back to the
    ''' allowed tab. Setting SelectedTab raises this event again, which then passes through without
    ''' doing anything more. In combined mode, the header and body of the newly selected tab are
    ''' reloaded from the stored ids.
    ''' </summary>
    Private Sub TabInformation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabInformation.SelectedIndexChanged
        If InfoType = Queries.InformationSheets.IndicatorMetadata And TabInformation.SelectedTab.Name <> tabInd.Name Then
            TabInformation.SelectedTab = tabInd
            Exit Sub
        ElseIf InfoType = Queries.InformationSheets.AreaMetaData And TabInformation.SelectedTab.Name <> tabArea.Name Then
            TabInformation.SelectedTab = tabArea
            Exit Sub
        ElseIf InfoType = Queries.InformationSheets.SourceMetadata And TabInformation.SelectedTab.Name <> tabSource.Name Then
            TabInformation.SelectedTab = tabSource
            Exit Sub
        ElseIf InfoType = Queries.InformationSheets.ShowIMASAll Then
            Select Case TabInformation.SelectedTab.Name
                Case tabInd.Name
                    GetInfo(Queries.InformationSheets.IndicatorMetadata, miIndNId)
                    SetMetadataInfo(miIndNId)
                Case tabArea.Name
                    GetInfo(Queries.InformationSheets.AreaMetaData, miAreaNId)
                    SetMetadataInfo(miAreaNId)
                Case tabSource.Name
                    GetInfo(Queries.InformationSheets.SourceMetadata, miSourceNId)
                    SetMetadataInfo(miSourceNId)
            End Select
            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Draws the map only when a map with at least one layer exists.
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If moMap Is Nothing Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub
        moMap.DrawMap("", e.Graphics)
    End Sub

    ''' <summary>
    ''' Keeps the map's drawing size equal to the picture box, then repaints it through the Paint
    ''' handler.
    ''' </summary>
    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize
        If moMap Is Nothing Then Exit Sub
        If moMap.Layers.Count = 0 Then Exit Sub
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        picMap.Refresh()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Applies the application font and the localized captions and tooltips. The empty Catch means
    ''' a failure partway through leaves the remaining captions and fonts unchanged, without any
    ''' error being shown.
    ''' </summary>
    Friend Sub ApplyLanguageSettings()
        'Load language file
        Dim objLangDoc As XmlDocument = GetLanguageFile("")
        'Apply font
        ApplyFont(Me)
        lblInformation.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
        With Me
            Try
                'Apply labels from language file
                .Text = GetLngStringValue(objLangDoc, "INFORMATION")
                tabInd.Text = GetLngStringValue(objLangDoc, "INDICATOR")
                tabArea.Text = GetLngStringValue(objLangDoc, "AREA")
                tabSource.Text = GetLngStringValue(objLangDoc, "SOURCECOMMON")

                Dim toolprint As New ToolTip
                toolprint.SetToolTip(cmdPrint, GetLngStringValue(objLangDoc, "PRINT"))
                toolprint.SetToolTip(cmdPrintAll, GetLngStringValue(objLangDoc, "PRINT_ALL"))
                toolprint.SetToolTip(cmdOK, GetLngStringValue(objLangDoc, "OK"))

                lblIndName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
                lblAreaName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)
                lblSrcName.Font = New Font(gsAppFontName, giAppFontSize + 1, FontStyle.Bold)

            Catch ex As Exception
            End Try
        End With
        objLangDoc = Nothing
    End Sub

    ''' <summary>
    ''' Fills the header labels of the given sheet type with the item's name. For areas it also
    ''' fills the area path and, when offline, shows the map. If the query returns several rows, the
    ''' last row's values are the ones left in the labels.
    ''' </summary>
    Friend Function GetInfo(ByVal iInfoType As Queries.InformationSheets, _
                              ByVal iItemNId As Int32) As Boolean
        Dim objRow As DataRowView
        Dim objData As DataView
        Dim bSuccess As Boolean = True
        Dim bGetFlags As Boolean
        Dim iLevel As Int32

        'Set form title and populate the right tab

        If iInfoType = Queries.InformationSheets.IndicatorMetadata Then
            ' In combined mode the fourth argument is True when goUserSelection.ShowIUS is False.
            ' Every other call passes False.
            If InfoType = Queries.InformationSheets.ShowIMASAll Then
                If goUserSelection.ShowIUS Then
                    objData = ExecuteMethod("GetInformationLabel", iInfoType, iItemNId, False)
                Else
                    objData = ExecuteMethod("GetInformationLabel", iInfoType, iItemNId, True)
                End If
            Else
                objData = ExecuteMethod("GetInformationLabel", iInfoType, iItemNId, False)
            End If

            For Each objRow In objData
                lblIndName.Text = objRow.Item("Indicator_Name").ToString.Replace("&", "&&")
            Next
            objRow = Nothing
            objData.Dispose()
        ElseIf iInfoType = Queries.InformationSheets.AreaMetaData Then
            objData = ExecuteMethod("GetInformationLabel", iInfoType, iItemNId, False)
            For Each objRow In objData
                ' The label shows the name followed by the id in brackets. For example, name
                ' "North" with id "N01" gives "North (N01)".
                lblAreaName.Text = (objRow.Item("Area_Name").ToString & " (" & objRow.Item("Area_Id").ToString & ")").ToString.Replace("&", "&&")
                ' The area level is kept, because the path query below needs it together with the
                ' area id.
                iLevel = objRow.Item("Area_Level").ToString
            Next
            objRow = Nothing
            objData.Dispose()
        ElseIf iInfoType = Queries.InformationSheets.SourceMetadata Then
            objData = ExecuteMethod("GetInformationLabel", iInfoType, iItemNId, False)
            For Each objRow In objData
                lblSrcName.Text = objRow.Item("IC_Name").ToString.Replace("&", "&&")
            Next
            objRow = Nothing
            objData.Dispose()
        End If

        If iInfoType = Queries.InformationSheets.AreaMetaData Then
            objData = ExecuteMethod("GetInformationPath", iInfoType, iItemNId, iLevel)
            For Each objRow In objData
                lblAreaPathVal.Text = objRow.Item("AreaPathName").ToString.Replace("&", "&&")
            Next
            objRow = Nothing
            objData.Dispose()
        End If


        ' The map is only tried when geDBLocation is offline.
        If iInfoType = Queries.InformationSheets.AreaMetaData And _
        geDBLocation = DBLocation.offline Then
            ShowMapOfSelectedArea(iItemNId)
        End If


        Return bGetFlags
    End Function

    ''' <summary>
    ''' Looks up the shapefile for the area and loads it as a single styled layer. If there is no
    ''' row or the file name is null, the method returns early and any earlier map stays in moMap.
    ''' </summary>
    Private Sub ShowMapOfSelectedArea(ByVal iAreaNId As Int32)
        Dim objData As DataView
        Dim sMapFile As String
        Dim objTheme As Mapping.Theme

        'XX: Get the map file for the area from the Geography table linking
        'to Spatial_maps
        objData = ExecuteMethod("Area_GetMap", iAreaNId, gsAppPath & "/Map/SpatialMaps")
        If objData.Count = 0 Then Exit Sub
        If IsDBNull(objData(0).Item(0)) Then Exit Sub

        'XX: Pick the Map filename
        sMapFile = CType(objData(0).Item(0), String)
        objData.Dispose()

        ' A new Map is created on each call, so a previous area's layers are never mixed in.
        moMap = New Mapping.Map

        moMap.Layers.Clear()
        moMap.Width = picMap.Width
        moMap.Height = picMap.Height
        objTheme = New Mapping.Theme
        moMap.Themes.Add(objTheme)
        ' The shapefile is given as a folder and a base name. For example, a path such as
        ' Maps\Region.shp becomes the folder "Maps" and the name "Region".
        moMap.Layers.AddShapeFile(GetDirectoryName(sMapFile), _
                                            GetFileNameWithoutExtension(sMapFile))

        With moMap.Layers(0)
            .FillStyle = Mapping.FillStyle.Cross
            .LayerType = Mapping.ShapeType.Polygon
            .LabelVisible = False
            .FillColor = Color.White
        End With
        ' Fits the view to the layer's full extent before the refresh triggers the Paint handler.
        moMap.SetFullExtent()

        picMap.Refresh()
    End Sub

    ''' <summary>
    ''' In combined mode the form opens on the indicator tab, which SetParams selected, so the
    ''' indicator sheet is loaded first. Language settings are applied after the data, and they
    ''' override the header label fonts.
    ''' </summary>
    Private Sub frmInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If InfoType = Queries.InformationSheets.ShowIMASAll Then
            GetInfo(Queries.InformationSheets.IndicatorMetadata, miIndNId)
            SetMetadataInfo(miIndNId)
        Else
            GetInfo(InfoType, miItemId)
            SetMetadataInfo(miItemId)
        End If
        ApplyLanguageSettings()

        'By default, disable all tabs
        Dim thisTab As TabPage
        ' All tabs are disabled, and then only the tabs valid for the sheet type are enabled
        ' again. In combined mode that is all three.
        For Each thisTab In TabInformation.TabPages
            thisTab.Enabled = False
        Next

        If InfoType = Queries.InformationSheets.IndicatorMetadata Then
            tabInd.Enabled = True
        ElseIf InfoType = Queries.InformationSheets.AreaMetaData Then
            tabArea.Enabled = True
        ElseIf InfoType = Queries.InformationSheets.SourceMetadata Then
            tabSource.Enabled = True
        ElseIf InfoType = Queries.InformationSheets.ShowIMASAll Then
            tabInd.Enabled = True
            tabArea.Enabled = True
            tabSource.Enabled = True
        End If

    End Sub
    Private Sub frmInformation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    Private Sub frmInformation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Widens the form by one pixel on each activation, which forces it to lay out its docked
        ' controls again. The width keeps growing by one with every activation.
        Me.Width = Me.Width + 1
    End Sub

    'XX: Generic method to set metadata content irrespective of the source
    'XX: April 5, 2004: It is possible that there is no XSLT associated with
    'the DocView or the XSLT has been deleted. In such a case, the Document
    'is shown wih the default XSLT
    Private Sub SetMetadataInfo(ByVal ElementNId As String)


        ' The web browser control is disposed and replaced with a fresh docked instance on every
        ' call, so each sheet loads into a new control.
        objWBState = WBInfo.OcxState
        WBInfo.Dispose()
        WBInfo = New AxSHDocVw.AxWebBrowser
        WBInfo.Dock = DockStyle.Fill
        Dim dtData As DataTable
        Dim doctype As String
        Dim FlagNA As Object
        Dim FlagNT As Object
        Dim sDocType As String = ""

        ' Passed as the optional flag, frame, post-data and header arguments of Navigate: a zero
        ' flag and empty strings.
        FlagNA = 0
        FlagNT = sDocType

        Dim sFlag As String = String.Empty

        If pnlIndInfo.Controls.Contains(WBInfo) Then
            pnlIndInfo.Controls.Remove(WBInfo)
        ElseIf pnlAreaInfo.Controls.Contains(WBInfo) Then
            pnlAreaInfo.Controls.Remove(WBInfo)
        ElseIf pnlSrcInfo.Controls.Contains(WBInfo) Then
            pnlSrcInfo.Controls.Remove(WBInfo)
        End If

        ' The selected tab decides the document type sent to the data layer and the icon element
        ' type used by LoadImage. For example, the area tab gives "A" and "MA". Callers must
        ' select the tab before calling this method.
        Select Case TabInformation.SelectedTab.Name
            Case tabInd.Name
                pnlIndInfo.Controls.Add(WBInfo)
                doctype = "I"
                sFlag = "MI"
            Case tabArea.Name
                pnlAreaInfo.Controls.Add(WBInfo)
                doctype = "A"
                sFlag = "MA"
            Case tabSource.Name
                pnlSrcInfo.Controls.Add(WBInfo)
                doctype = "S"
                sFlag = "MS"
        End Select

        'Get XML content
        dtData = ExecuteMethod("GetMetadataInfo", doctype, ElementNId).Table

        ' When gbPiSP2 is set, the item's icons are saved into the temp folder, so the rendered
        ' sheet can refer to them by file name.
        If gbPiSP2 = True Then
            ' Icons are saved to gsFldrTemp as "<Icon_NId>.<Icon_Type>".
            LoadImage(ElementNId, sFlag)
        End If

        If IsNothing(dtData) Then
        ElseIf dtData.Rows.Count > 0 AndAlso Not IsNothing(dtData.Rows(0).Item(0)) AndAlso dtData.Rows(0).Item(0).ToString.Trim.Length > 0 Then

            Dim strConText As String = dtData.Rows(0).Item(0)
            Dim sw As New System.IO.StreamWriter(msFldrTemp & "/md.xml")
            sw.Write(strConText)
            sw.Close()
            sw = Nothing

            strConText = String.Empty

            'XX: Get the XSLT
            dtData = Nothing

            ' Only indicator sheets pass the ShowIUS setting to the XSLT query. All other sheet
            ' types pass False.
            If doctype = "I" AndAlso goUserSelection.ShowIUS Then
                dtData = ExecuteMethod("GetXSLT", doctype, ElementNId, True).Table
            Else
                dtData = ExecuteMethod("GetXSLT", doctype, ElementNId, False).Table
            End If

            ' With no XSLT available, the raw XML is shown. A Tag of -1 marks that no stylesheet
            ' was used.
            If IsNothing(dtData) Then
                Try
                    WBInfo.Navigate(msFldrTemp & "/md.xml", FlagNA, FlagNT, FlagNT, FlagNT)


                    WBInfo.Tag = -1
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try
            ElseIf dtData.Rows.Count = 0 Then
                Try
                    WBInfo.Navigate(msFldrTemp & "/md.xml", FlagNA, FlagNT, FlagNT, FlagNT)


                    WBInfo.Tag = -1
                Catch ex As Exception
                    Console.Write(ex.Message)
                End Try

            Else
                strConText = dtData.Rows(0).Item("XSLT_Text")

                sw = New System.IO.StreamWriter(msFldrTemp & "/md.xsl")
                sw.Write(strConText)
                sw.Close()
                sw = Nothing

                ' The generated page loads md.xml and md.xsl by relative name, so all three files
                ' must stay together in msFldrTemp. It applies the stylesheet in script with the
                ' XMLDOM ActiveX object and writes the result into the page.
                sw = New System.IO.StreamWriter(msFldrTemp & "/md.html")
                sw.WriteLine("<html>")
                sw.WriteLine("<body><script type=""text/javascript"">")
                sw.WriteLine("var xml = new ActiveXObject(""Microsoft.XMLDOM"")")
                sw.WriteLine("xml.async = false")
                sw.WriteLine("xml.load(""md.xml"")")
                sw.WriteLine("var xsl = new ActiveXObject(""Microsoft.XMLDOM"")")
                sw.WriteLine("xsl.async = false")
                sw.WriteLine("xsl.load(""md.xsl"")")
                sw.WriteLine("document.write(xml.transformNode(xsl))</script></body>")
                sw.WriteLine("</html>")
                sw.Close()
                sw = Nothing

                Try
                    WBInfo.Navigate(msFldrTemp & "/md.html", FlagNA, FlagNT, FlagNT, FlagNT)
                    ' The Tag records the id of the XSLT that rendered the sheet.
                    WBInfo.Tag = dtData.Rows(0).Item("XSLT_NId")
                Catch ex As Exception
                    '' When no metadata exists for a element it was throwing exception since
                    '' md.html was not created in above conditions so
                    Try
                        ' If navigating to the transformed page fails, the raw XML is shown
                        ' instead, again tagged -1.
                        WBInfo.Navigate(msFldrTemp & "/md.xml", FlagNA, FlagNT, FlagNT, FlagNT)
                        WBInfo.Tag = -1
                    Catch ex2 As Exception
                        Console.Write(ex2.Message)
                    End Try
                    Console.Write(ex.Message)
                End Try
            End If
        End If

        ' The print button is shown only when the browser has a document loaded.
        If Not (WBInfo.Document Is Nothing) Then
            cmdPrint.Visible = True
        Else
            cmdPrint.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Prints the browser's current document, showing the print dialog first.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        If WBInfo.Document Is Nothing Then
        Else
            WBInfo.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER)
        End If
    End Sub

    ''' <summary>
    ''' Saves every icon stored for one element to the temp folder as image files. Any failure, such
    ''' as a non-numeric element id making CInt throw, is silently swallowed. The adapter and
    ''' dataset are always disposed in the Finally block.
    ''' </summary>
    Private Function LoadImage(ByVal sElementId As String, ByVal sImageType As String) As Object
        Dim oAdapter As OleDbDataAdapter = Nothing
        Dim dsIcons As DataSet = Nothing
        Dim oRetVal As Object = Nothing
        Dim byIcon() As Byte
        Dim i As Integer
        Dim msIcon As System.IO.MemoryStream
        Try
            ' OLE DB binds '?' markers by position, not by name, so the two parameters must be
            ' added in this order: element type first, then element id.
            Dim sSql As String = "Select Element_Icon,Icon_NId,Icon_Type,Element_NId,Icon_Dim_W,Icon_Dim_H  from " & goDE_Queries.TablePrefix & "Icons where Element_Type = ? and Element_NId = ?"
            oAdapter = New OleDbDataAdapter(sSql, CType(goDE_DB.GetConnection, OleDbConnection))
            oAdapter.SelectCommand.Parameters.AddWithValue("@ElementType", sImageType)
            oAdapter.SelectCommand.Parameters.AddWithValue("@ElementNId", CInt(sElementId))
            dsIcons = New DataSet
            oAdapter.Fill(dsIcons)
            If dsIcons.Tables.Count > 0 AndAlso dsIcons.Tables(0).Rows.Count > 0 Then
                For i = 0 To dsIcons.Tables(0).Rows.Count - 1
                    ' Column 0 holds the raw image bytes. Image.FromStream decodes them, and the
                    ' image is then saved under the file name built from columns 1 and 2.
                    byIcon = CType(dsIcons.Tables(0).Rows(i).Item(0), Byte())
                    msIcon = New System.IO.MemoryStream(byIcon)
                    Using imgIcon As Image = Image.FromStream(msIcon)
                        imgIcon.Save((gsFldrTemp & "/" & dsIcons.Tables(0).Rows(i).Item(1).ToString & ".") + dsIcons.Tables(0).Rows(i).Item(2))
                    End Using
                    msIcon.Dispose()
                Next
            End If
        Catch ex As Exception
        Finally
            If Not IsNothing(oAdapter) Then
                oAdapter.Dispose()
                oAdapter = Nothing
            End If
            If Not IsNothing(dsIcons) Then
                dsIcons.Dispose()
                dsIcons = Nothing
            End If
        End Try
        Return oRetVal
    End Function

End Class
