Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' One test per job of the Metadata, Mapping and SDMX registry modules, each opened from its link
''' in the main window's task boxes. Opening a template runs up to the Jet call, which Mono's OleDb
''' refuses, so the file is reported as not a database.
''' </summary>
<Collection("DataAdmin")>
Public Class MetadataMappingJobTests
    Private ReadOnly mo As DataAdmin2

    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
    End Sub

    ''' <summary>
    ''' Raises the link's click the way a user click would, so the main window's own handler opens
    ''' the module's first step.
    ''' </summary>
    Private Sub ClickLink(ByVal sName As String)
        Dim oLink As LinkLabel = CType(DataAdmin2.Member(mo.Main, sName), LinkLabel)
        ' OnLinkClicked is protected, so it is reached through reflection and given the link's
        ' first Links entry; DoEvents then lets the form the handler opened finish loading before
        ' the test looks for it.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oLink, New Object() {New LinkLabelLinkClickedEventArgs(oLink.Links(0))})
        Application.DoEvents()
    End Sub

    Private Function Child(ByVal sName As String) As Form
        ' Returns Nothing when no MDI child has that name, so callers assert on the result rather
        ' than on an exception.
        Return mo.Main.MdiChildren.FirstOrDefault(Function(f) f.Name = sName)
    End Function

    ''' <summary>Closes the module's tab with the main window's close button.</summary>
    Private Sub CloseTab(ByVal sCode As String)
        ' Pages are matched by the code string in their Tag; CStr of an empty Tag gives an empty
        ' string, so untagged pages never match a real code.
        Dim oTabs As TabControl = CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl)
        For Each oPage As TabPage In oTabs.TabPages
            If CStr(oPage.Tag) = sCode Then
                ' The close button's handler acts on the selected tab, so the page must be
                ' selected before it is invoked; Exit For keeps a second page with the same code
                ' open.
                oTabs.SelectedTab = oPage
                DataAdmin2.Invoke(mo.Main, "picCloseApp_Click", mo.Main, EventArgs.Empty)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Chooses a .tpl file of a first step (its folder, then the file) and presses Next twice.</summary>
    Private Sub NextWithTemplate(ByVal oStep As Form)
        ' A fresh folder name per call keeps repeated runs from finding an older World.tpl.
        Dim sFolder As String = Path.Combine(mo.AppDir, "Data" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        ' Four bytes are enough for a file to exist and be listed while being no database at all.
        File.WriteAllBytes(sFolder & "/World.tpl", New Byte() {0, 1, 0, 0})
        Dim oCombo As ComboBox = CType(DataAdmin2.Member(oStep, "cmbFilePath"), ComboBox)
        oCombo.Items.Add(sFolder)
        ' Selecting the last item picks the folder just added, which makes the selection list show
        ' its files.
        oCombo.SelectedIndex = oCombo.Items.Count - 1
        CType(DataAdmin2.Member(oStep, "DI5_SelectionList"), DI5_SelectionList.DI5_SelectionList).diprop_SetSelectedItems = "World.tpl"
        Dim oTexts As New List(Of String)
        ' The timer answers the two message boxes the Next presses raise, and their texts are
        ' gathered into oTexts.
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' Without Jet the file is no database; Next again on it is refused again, and no source stays chosen.
        DataAdmin2.Invoke(oStep, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        DataAdmin2.Invoke(oStep, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        oTimer.Stop()
        ' One message per Next press: two texts means both presses reached the database check and
        ' were refused.
        Assert.Equal(2, oTexts.Count)
    End Sub

    <Fact>
    Public Sub MetadataOpensTheTemplateUpToJetAndTheEditorBuildsItsFormFromTheShippedMask()
        ClickLink("lnkMDU_Open")
        Dim oSelect As Form = Child("frmMDO_Select")
        Assert.NotNull(oSelect)
        NextWithTemplate(oSelect)
        ' An empty source path shows the refused template was never kept as the chosen database.
        Assert.Equal("", DataAdmin2.G("gMD_SrcDatabasePath"))
        Assert.Null(Child("frmMDO_Metadata"))
        CloseTab("MDO")

        ' frmMDO_Edit hosts 001's editor on md.xml in the temp folder with the shipped mask.
        Dim sTemp As String = CStr(DataAdmin2.G("gsFldrTemp"))
        ' Overwrite is on, so an md.xml left from an earlier run is replaced by a copy of the
        ' shipped indicator XML.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates/Metadata/XML/Ind.xml"), sTemp & "/md.xml", True)
        Using oEdit As New frmMDO_Edit(7, "I")
            Dim oEditor As MetaDataEditor.uctMetaDataEditor = CType(DataAdmin2.Member(oEdit, "DI5_MetaDataEditor"), MetaDataEditor.uctMetaDataEditor)
            oEditor.di_prp_Language = "en"
            oEditor.di_prp_XMLFile = sTemp & "/md.xml"
            oEditor.di_prp_Mask = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Templates/Metadata/Mask/IndMask.xml")
            ' Boxes on the XSLT page are left out, so the first three are the mask's fields in
            ' control order; at least three are needed for the indexes used below.
            Dim oBoxes As List(Of RichTextBox) = DataAdmin2.AllControls(oEditor).OfType(Of RichTextBox)().Where(Function(r) r.Parent IsNot Nothing AndAlso r.Parent.Name <> "tabXSLT").ToList()
            Assert.True(oBoxes.Count >= 3)
            oBoxes(0).Text = "Water & sanitation"
            oBoxes(1).Text = "Share of households"
            oEditor.di_met_Save()
            ' Saving builds the form again from the file.
            oBoxes = DataAdmin2.AllControls(oEditor).OfType(Of RichTextBox)().Where(Function(r) r.Parent IsNot Nothing AndAlso r.Parent.Name <> "tabXSLT").ToList()
            ' The texts typed before saving are read back from the rebuilt boxes, and the third
            ' stays empty because it was never filled.
            Assert.Equal({"Water & sanitation", "Share of households", ""}, oBoxes.Take(3).Select(Function(r) r.Text).ToArray())
        End Using
        Dim oXml As New Xml.XmlDocument
        oXml.Load(sTemp & "/md.xml")
        ' The ampersand is escaped when written and unescaped by InnerText, so equality shows the
        ' text round-trips through the XML file.
        Assert.Equal("Water & sanitation", oXml.SelectSingleNode("/Indicator/Definition").InnerText)
        Assert.Equal("Share of households", oXml.SelectSingleNode("/Indicator/Method").InnerText)
        Assert.Equal("", oXml.SelectSingleNode("/Indicator/Source").InnerText)
    End Sub

    <Fact>
    Public Sub AClassificationsMetadataIsExportedAsHtml()
        Dim sTemp As String = CStr(DataAdmin2.G("gsFldrTemp"))
        Using oBox As New RichTextBox With {.Text = "Sector notes"}
            ' The RTF file in the temp folder is what the export reads as the metadata to write
            ' out.
            oBox.SaveFile(sTemp & "/md.rtf")
        End Using
        Using oForm As New frmMDO_Metadata
            ' The metadata type is private, so it is set through reflection; Enum.Parse throws if
            ' the enum has no member named Sector.
            Dim oType As FieldInfo = GetType(frmMDO_Metadata).GetField("meMetadataType", BindingFlags.NonPublic Or BindingFlags.Instance)
            oType.SetValue(oForm, [Enum].Parse(oType.FieldType, "Sector"))
            ' The plus sign is reflection syntax for a type nested inside ExportData.
            DataAdmin2.Invoke(oForm, "ExportMetaData", [Enum].Parse(DataAdmin2.T("ExportData+DI5ExportType"), "HTML"))
        End Using
        ' The HTML export lands next to md.rtf, as md.htm in the temp folder.
        Assert.StartsWith("<html>", File.ReadAllText(sTemp & "/md.htm"))
    End Sub

    ''' <summary>Opens the map step of a Mapping link after its template is chosen, as Next does once Jet opens it.</summary>
    Private Function MapStep(ByVal sLink As String) As Form
        ClickLink(sLink)
        Dim oSelect As Form = Child("frmMap_Select")
        Assert.NotNull(oSelect)
        NextWithTemplate(oSelect)
        ' As with the Metadata module, the refused template leaves the map source path empty.
        Assert.Equal("", DataAdmin2.G("gsMap_SrcDatabasePath"))
        ' Without Jet the step has no database, so its setup error is shown: it is answered.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        ' The area form is opened directly, the way Next would open it after a successful template
        ' read, and the setup error this raises is answered by the timer.
        DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "MAP", "frmMap_Area")
        Application.DoEvents()
        oTimer.Stop()
        ' Returns Nothing if the area form failed to open; callers assert on it.
        Return Child("frmMap_Area")
    End Function

    Private Shared Sub LoadShapes(ByVal oArea As Form)
        ' The map step reads the shape file named in this box, and the map name it fills is taken
        ' from the file's base name.
        CType(DataAdmin2.Member(oArea, "txtShapeFile"), TextBox).Text = WriteAreas() & "/areas.shp"
        DataAdmin2.Invoke(oArea, "LoadShapeFile")
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub AreaMapsReadAndDrawTheShapeFileAndSelectAllItsAreas()
        ' Try and Finally make sure the MAP tab is closed even when an assertion fails, so later
        ' tests start from the main window alone.
        Dim oArea As Form = MapStep("lnkMAP_AREA")
        Try
            Assert.NotNull(oArea)
            LoadShapes(oArea)
            ' The map name comes from the shape file's base name, areas.shp.
            Assert.Equal("areas", CType(DataAdmin2.Member(oArea, "txtMapName"), TextBox).Text)
            Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(DataAdmin2.Member(oArea, "ugMapArea"), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' Two rows, one per shape record written by WriteAreas.
            Assert.Equal(2, CType(oGrid.DataSource, DataTable).Rows.Count)
            Dim oSel As ListView = CType(DataAdmin2.Member(oArea, "lvSel"), ListView)
            ' The ids are trimmed and sorted, so padding from the dbf's ten-character AREA_ID
            ' field and the listing order do not matter.
            Assert.Equal({"KEN", "TZA"}, oSel.Items.Cast(Of ListViewItem).Select(Function(i) i.Text.Trim).OrderBy(Function(s) s).ToArray())
            DataAdmin2.Invoke(oArea, "SetMapImage")
            Dim oMap As Drawing.Bitmap = CType(CType(DataAdmin2.Member(oArea, "picMap"), PictureBox).Image, Drawing.Bitmap)
            Assert.NotNull(oMap)
            ' The middle row of the map must hold at least one pixel whose colour differs from the
            ' top-left corner, which shows something was drawn across the image.
            Assert.Contains(Enumerable.Range(0, oMap.Width).Select(Function(x) oMap.GetPixel(x, oMap.Height \ 2).ToArgb()), Function(c) c <> oMap.GetPixel(0, 0).ToArgb())
        Finally
            CloseTab("MAP")
        End Try
    End Sub

    <Fact>
    Public Sub FeatureMapsLoadTheShapesWithoutSelectingAreas()
        Dim oArea As Form = MapStep("lnkMAP_Features")
        Try
            ' Choosing the Features link gives the second step its own caption before any shape is
            ' read.
            Assert.Equal("Step 2 - Features", CType(DataAdmin2.G("garrMAPForms"), String(,))(1, 1))
            LoadShapes(oArea)
            Assert.Equal(2, CType(CType(DataAdmin2.Member(oArea, "ugMapArea"), Infragistics.Win.UltraWinGrid.UltraGrid).DataSource, DataTable).Rows.Count)
            ' Unlike the area link, loading the same shapes here leaves the selection list empty.
            Assert.Empty(CType(DataAdmin2.Member(oArea, "lvSel"), ListView).Items)
        Finally
            CloseTab("MAP")
        End Try
    End Sub

    <Fact>
    Public Sub BlocksAskForABlockNameInsteadOfAShapeFile()
        Dim oArea As Form = MapStep("lnkMAP_Blocks")
        Try
            ' The block fields replace the shape file once the template's areas are read (Jet); the
            ' step's captions are set before.
            Assert.Equal(3, CInt(DataAdmin2.G("geMapLink")))
            Assert.Equal("Step 2 - Groups", CType(DataAdmin2.G("garrMAPForms"), String(,))(1, 1))
            Assert.Equal("Area ID", CType(DataAdmin2.Member(oArea, "lblLevelName"), Label).Text)
        Finally
            CloseTab("MAP")
        End Try
    End Sub

    <Fact>
    Public Sub CancelInTheSavePromptOfAnotherMapLinkKeepsTheUnsavedMap()
        Dim oArea As Form = MapStep("lnkMAP_AREA")
        ' Step 2's caption for the area link is kept to check it is unchanged after the cancelled
        ' switch.
        Dim sStep2 As String = CType(DataAdmin2.G("garrMAPForms"), String(,))(1, 1)
        Try
            ' Marking the map unsaved makes the next link click ask about saving; the Answer call
            ' presses Cancel in that prompt.
            DataAdmin2.SetG("gbMAP_AppSaved", False)
            DataAdmin2.Answer("btnCancel")
            ClickLink("lnkMAP_Features")
            ' Cancel keeps the same area form open and undisposed, with the link code and step
            ' captions of the area link.
            Assert.Same(oArea, Child("frmMap_Area"))
            Assert.False(oArea.IsDisposed)
            Assert.Equal(1, CInt(DataAdmin2.G("geMapLink")))
            Assert.Equal(sStep2, CType(DataAdmin2.G("garrMAPForms"), String(,))(1, 1))
        Finally
            ' The saved flag is put back first so that closing the tab raises no save prompt.
            DataAdmin2.SetG("gbMAP_AppSaved", True)
            CloseTab("MAP")
        End Try
    End Sub

    <Fact>
    Public Sub ExportAndInfoSkipAnAreaRowWithoutALayer()
        Dim oArea As Form = MapStep("lnkMAP_AREA")
        ' The main window's save dialog is the one the export would use; its private members are
        ' read to see whether it is showing.
        Dim oSave As SaveFileDialog = CType(DataAdmin2.Member(mo.Main, "savetplFile"), SaveFileDialog)
        ' The save dialog, the info dialog or a message box, were any to open, is counted and
        ' cancelled. The look is from a thread of its own, since the test's thread would wait in it.
        Dim oOpened As New List(Of String)
        ' Created with an infinite due time so it does not fire until the grid is ready; Change
        ' below starts it with a 300 ms period.
        Dim oTimer As New Threading.Timer(
            Sub(state)
                Dim oForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) (TypeOf f Is frmMap_Info OrElse TypeOf f Is DI5_MessageBox.frmMessage) AndAlso f.Visible).ToList()
                Dim oDialog As Form = CType(DataAdmin2.Member(oSave, "form"), Form)
                If oDialog IsNot Nothing AndAlso oDialog.Visible Then oForms.Add(oDialog)
                For Each oForm As Form In oForms
                    SyncLock oOpened
                        oOpened.Add(oForm.GetType().Name)
                    End SyncLock
                    ' Each window is answered on its own thread through BeginInvoke: the save
                    ' dialog by its cancel button, the others by Close.
                    oForm.BeginInvoke(New Action(Sub() If oForm Is oDialog Then CType(DataAdmin2.Member(oSave, "cancelButton"), Button).PerformClick() Else oForm.Close()))
                Next
            End Sub, Nothing, Threading.Timeout.Infinite, 300)
        Try
            ' The grid as FillMapFileDatagrid fills it for two areas without a layer: placeholder layer ids -1 and -2.
            Dim oTable As New DataTable("tblMapFile")
            For Each sColumn As String In {"AreaNId", "LayerNId", "AreaName", "AreaId", "MapFile"}
                oTable.Columns.Add(sColumn, If(sColumn.EndsWith("NId"), GetType(Integer), GetType(String)))
            Next
            oTable.Rows.Add(5, -1, "Kenya", "KEN", Nothing)
            oTable.Rows.Add(6, -2, "Tanzania", "TZA", "Ghost")
            Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(DataAdmin2.Member(oArea, "ugMapFile"), Infragistics.Win.UltraWinGrid.UltraGrid)
            oGrid.DataSource = oTable
            ' Row 1, the Tanzania row with a map file but a placeholder layer id, is made active,
            ' so both actions see a row without a layer.
            oGrid.ActiveRow = oGrid.Rows(1)
            ' Clearing the file name first means any name chosen during the export would make the
            ' assertion below fail.
            oSave.FileName = ""
            oTimer.Change(300, 300)
            DataAdmin2.Invoke(oArea, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10)
            DataAdmin2.Invoke(oArea, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 5)
            Assert.Equal("", oSave.FileName)
            ' Any window the watcher caught would be named here, so an empty list shows neither
            ' action opened one.
            Assert.Empty(oOpened)
        Finally
            ' Disposing the timer stops further checks before the tab is closed.
            oTimer.Dispose()
            CloseTab("MAP")
        End Try
    End Sub

    ' Whether a dark pixel of the caption is drawn inside the button's border.
    Private Shared Function HasCaption(ByVal oButton As Button) As Boolean
        Using oImage As New Drawing.Bitmap(oButton.Width, oButton.Height)
            oButton.DrawToBitmap(oImage, New Drawing.Rectangle(0, 0, oButton.Width, oButton.Height))
            ' A four-pixel margin is left out on each side so the border and its shading are not
            ' taken for caption text.
            For x As Integer = 4 To oButton.Width - 5
                For y As Integer = 4 To oButton.Height - 5
                    ' A brightness below 0.3 is read as dark text; the first such pixel is enough.
                    If oImage.GetPixel(x, y).GetBrightness() < 0.3 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub SdmxRegistryIsAddedListedAndUpdated()
        ' The SDMX preference is switched on and preferences reloaded so the application reads it;
        ' Finally switches it off and reloads again.
        mo.SetPref("pi", "pisdmx", "True")
        DataAdmin2.Run("AppGeneral", "LoadPrefrences")
        ' Declared before Try so Finally can stop it; it stays Nothing if the test fails before
        ' the timer is made.
        Dim oDone As Timer = Nothing
        Try
            ClickLink("lnkDT_Synchronize")
            Dim oMaster As Form = Child("frmSDMXRegistryMaster")
            Assert.NotNull(oMaster)
            ' The dialog's buttons are high enough for their captions to be drawn.
            Dim bCaptionsFit As Boolean = False
            ' The handler is registered before btnNew is invoked, because the details dialog is
            ' modal and the test's thread waits inside it.
            DataAdmin2.OnDialog("frmSDMXRegistryDetails", Sub(oForm)
                                                              ' A fault here leaves bCaptionsFit false; the dialog is closed all the same, or the test would wait on it.
                                                              Try
                                                                  bCaptionsFit = {"btnOK", "btnCancel"}.All(Function(s) HasCaption(CType(DataAdmin2.Member(oForm, s), Button)))
                                                              Catch
                                                              End Try
                                                              CType(DataAdmin2.Member(oForm, "txtName"), TextBox).Text = "Local registry"
                                                              CType(DataAdmin2.Member(oForm, "txtURL"), TextBox).Text = "http://127.0.0.1/registry"
                                                              CType(DataAdmin2.Member(oForm, "btnOK"), Button).PerformClick()
                                                          End Sub)
            DataAdmin2.Invoke(oMaster, "btnNew_Click", oMaster, EventArgs.Empty)
            ' The new registry is stored as the first numbered entry, sr1, of the sdmx_registry
            ' preferences.
            Assert.Equal("http://127.0.0.1/registry", mo.Pref("sdmx_registry", "sr1.registry_url"))
            Assert.True(bCaptionsFit)
            Dim oCombo As ComboBox = CType(DataAdmin2.Member(oMaster, "cmbOnlineDB"), ComboBox)
            Assert.Equal({"Local registry"}, oCombo.Items.Cast(Of String).ToArray())
            oCombo.SelectedIndex = 0
            ' Choosing the registry fills the dataset list and enables Next.
            Assert.Equal(5, CType(DataAdmin2.Member(oMaster, "lstDataSets"), ListView).Items.Count)
            Assert.True(CType(DataAdmin2.Member(DataAdmin2.Member(oMaster, "uc_DI5_NavigationBar1"), "btnNext"), Button).Enabled)

            ' The update step fills the five categories in about 20 seconds, then says so in a message box.
            Dim iDone() As Integer = {0}
            oDone = New Timer With {.Interval = 500}
            AddHandler oDone.Tick, Sub()
                                       For Each oForm As Form In Application.OpenForms
                                           ' Message boxes are matched by type name prefix; one is
                                           ' closed per tick and counted.
                                           If oForm.GetType().FullName.StartsWith("System.Windows.Forms.MessageBox") Then iDone(0) += 1 : oForm.Close() : Exit For
                                       Next
                                   End Sub
            oDone.Start()
            DataAdmin2.Invoke(oMaster, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Application.DoEvents()
            Dim oUpdate As Form = Child("frmSDMXRegistryUpdate")
            Assert.NotNull(oUpdate)
            ' At least one closed message box shows the update ran to its end before Next
            ' returned.
            Assert.True(iDone(0) >= 1)
            Assert.All(CType(DataAdmin2.Member(oUpdate, "lstDataSets"), ListView).Items.Cast(Of ListViewItem)(), Sub(i) Assert.True(i.Checked))
        Finally
            If oDone IsNot Nothing Then oDone.Stop()
            CloseTab("REG")
            mo.SetPref("pi", "pisdmx", "False")
            DataAdmin2.Run("AppGeneral", "LoadPrefrences")
        End Try
    End Sub

    <Fact>
    Public Sub DeleteDropsTheChosenRegistryAndNumbersTheNextOneDown()
        ' The whole pref.xml is kept as text and written back in Finally, since SetPref changes
        ' the file itself.
        Dim sPref As String = File.ReadAllText(mo.AppDir & "/pref.xml")
        mo.SetPref("pi", "pisdmx", "True")
        ' Two registries, Alpha as sr1 and Beta as sr2, so deleting the first one shows the
        ' renumbering.
        mo.SetPref("sdmx_registry", "sr1.registry_name", "Alpha", "sr1.registry_url", "http://127.0.0.1/a", "sr2.registry_name", "Beta", "sr2.registry_url", "http://127.0.0.1/b")
        DataAdmin2.Run("AppGeneral", "LoadPrefrences")
        Try
            ClickLink("lnkDT_Synchronize")
            Dim oMaster As Form = Child("frmSDMXRegistryMaster")
            Dim oCombo As ComboBox = CType(DataAdmin2.Member(oMaster, "cmbOnlineDB"), ComboBox)
            ' Alpha, the first entry, is chosen so that its deletion must move Beta down.
            oCombo.SelectedItem = "Alpha"
            ' The image-only New and Delete keep their designer size: a font pass leaves them side by side.
            Dim oNew As Control = CType(DataAdmin2.Member(oMaster, "btnNew"), Control), oDelete As Control = CType(DataAdmin2.Member(oMaster, "btnDelete"), Control)
            Assert.False(oNew.Bounds.IntersectsWith(oDelete.Bounds))
            ' OnClick is protected, so the Delete button's click is raised through reflection.
            DataAdmin2.Invoke(oDelete, "OnClick", EventArgs.Empty)
            Assert.Equal("Beta", mo.Pref("sdmx_registry", "sr1.registry_name"))
            Assert.Equal("http://127.0.0.1/b", mo.Pref("sdmx_registry", "sr1.registry_url"))
            ' After the move, the sr2 name is empty, so only one registry remains in the
            ' preferences and the combo box.
            Assert.Equal("", mo.Pref("sdmx_registry", "sr2.registry_name"))
            Assert.Equal({"Beta"}, oCombo.Items.Cast(Of String).ToArray())
        Finally
            CloseTab("REG")
            File.WriteAllText(mo.AppDir & "/pref.xml", sPref)
            DataAdmin2.Run("AppGeneral", "LoadPrefrences")
        End Try
    End Sub

    ''' <summary>
    ''' BitConverter gives the machine's byte order, little-endian on the usual platforms, and
    ''' reversing it writes the integer big-endian, which the shape file's header fields and record
    ''' headers need.
    ''' </summary>
    Private Shared Sub BigEndian(ByVal w As BinaryWriter, ByVal v As Integer)
        Dim b As Byte() = BitConverter.GetBytes(v)
        Array.Reverse(b)
        w.Write(b)
    End Sub

    ''' <summary>Writes areas.shp/.shx/.dbf: two squares, KEN at x 0-10 and TZA at x 20-30.</summary>
    Private Shared Function WriteAreas() As String
        ' A unique temp folder per call, so each test reads its own three files.
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "mapjob_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim xs As Double() = {0, 20}
        ' Content length in bytes of one record: 4 + 32 + 4 + 4 + 4 + 80 = 128, which is 64
        ' sixteen-bit words.
        Dim iContent As Integer = 4 + 32 + 4 + 4 + 4 + 5 * 16
        ' The .shp and .shx files share the same 100-byte header, written by one loop; only the
        ' file length field differs.
        Using shp As New BinaryWriter(File.Create(sFolder & "/areas.shp")), shx As New BinaryWriter(File.Create(sFolder & "/areas.shx"))
            For Each w As BinaryWriter In {shp, shx}
                BigEndian(w, 9994)
                For i As Integer = 1 To 5 : BigEndian(w, 0) : Next
                ' Lengths are counted in 16-bit words: the .shp file is 50 + 2 × (4 + 64) = 186
                ' words (100-byte header plus two 136-byte records) and the .shx file 50 + 8 = 58
                ' words (header plus two 8-byte entries).
                BigEndian(w, If(w Is shp, 50 + 2 * (4 + iContent \ 2), 50 + 8))
                ' From here BinaryWriter writes little-endian, unlike the big-endian fields above.
                w.Write(1000) : w.Write(5)
                ' The bounding box spans 0 to 30 across and 0 to 10 up, covering both squares.
                w.Write(0.0R) : w.Write(0.0R) : w.Write(30.0R) : w.Write(10.0R)
                ' Four more zero doubles bring the header to 100 bytes: 28 + 8 + 32 + 32.
                For i As Integer = 1 To 4 : w.Write(0.0R) : Next
            Next
            For r As Integer = 0 To 1
                ' Each index entry holds the record's offset and length in words: 50 for the first
                ' record and 50 + 68 = 118 for the second.
                BigEndian(shx, 50 + r * (4 + iContent \ 2)) : BigEndian(shx, iContent \ 2)
                ' Records are numbered from 1, followed by the 64-word content length.
                BigEndian(shp, r + 1) : BigEndian(shp, iContent \ 2)
                shp.Write(5)
                ' Each square's own box is 10 wide, starting at its x offset from xs.
                shp.Write(xs(r)) : shp.Write(0.0R) : shp.Write(xs(r) + 10) : shp.Write(10.0R)
                ' The part count, point count and the part's start index, the three 4-byte
                ' integers counted in iContent.
                shp.Write(1) : shp.Write(5) : shp.Write(0)
                ' Five points close the square, since the last point repeats the first.
                For Each p As Double() In {New Double() {0, 0}, New Double() {0, 10}, New Double() {10, 10}, New Double() {10, 0}, New Double() {0, 0}}
                    shp.Write(xs(r) + p(0)) : shp.Write(p(1))
                Next
            Next
        End Using
        Using dbf As New BinaryWriter(File.Create(sFolder & "/areas.dbf"))
            dbf.Write(CByte(3)) : dbf.Write(New Byte() {126, 1, 1})
            ' Two records, a header of 32 + 64 + 1 = 97 bytes (main header, two 32-byte field
            ' descriptors and the terminator) and a record length of 31 bytes.
            dbf.Write(2) : dbf.Write(CShort(32 + 64 + 1)) : dbf.Write(CShort(1 + 10 + 20))
            ' Twenty zero bytes bring the main header to 32 bytes: 4 + 4 + 2 + 2 + 20.
            dbf.Write(New Byte(19) {})
            For Each f As Object() In {New Object() {"AREA_ID", 10}, New Object() {"AREA_NAME", 20}}
                ' The name buffer holds 11 bytes, zero-padded after the ASCII name.
                Dim bName(10) As Byte
                Text.Encoding.ASCII.GetBytes(CStr(f(0))).CopyTo(bName, 0)
                dbf.Write(bName) : dbf.Write(CByte(AscW("C"c))) : dbf.Write(New Byte(3) {})
                ' Field length, decimal count and 14 zero bytes end each 32-byte descriptor (11 +
                ' 1 + 4 + 1 + 1 + 14).
                dbf.Write(CByte(f(1))) : dbf.Write(CByte(0)) : dbf.Write(New Byte(13) {})
            Next
            ' This byte ends the field descriptors, making the header the 97 bytes stated above.
            dbf.Write(CByte(&HD))
            For Each rec As String() In {New String() {"KEN", "Kenya"}, New String() {"TZA", "Tanzania"}}
                ' The leading space plus the 10- and 20-character padded fields gives each record
                ' the 31 bytes declared in the header.
                dbf.Write(Text.Encoding.ASCII.GetBytes(" " & rec(0).PadRight(10) & rec(1).PadRight(20)))
            Next
            ' A closing byte follows the last record.
            dbf.Write(CByte(&H1A))
        End Using
        Return sFolder
    End Function
End Class
