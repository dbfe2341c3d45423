Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>One test per job of the Customization (DC_) and Gallery (DG_, OG_) modules, opened from the main window's task box links.</summary>
<Collection("DataAdmin")>
Public Class CustomizationGalleryJobTests
    Implements IDisposable
    ''' <summary>
    ''' Shared application fixture of the DataAdmin collection; all tests in it work on one main
    ''' window.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2

    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
    End Sub

    ''' <summary>Closes the module tabs that a test opened, so the shared main window is left as it was.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test: the customization is marked saved before its tabs close, and the
        ' new-customization and operation globals are cleared so the next test starts with
        ' neither.
        DataAdmin2.SetG("gbDC_AppSaved", True)
        mo.CloseTabs("DC", "DG", "OG")
        DataAdmin2.SetG("gsDC_NewCustomization", "")
        DataAdmin2.SetG("gsCurrentDC_Operation", "")
        ' Lets the closing forms process their queued messages.
        Application.DoEvents()
    End Sub

    Private ReadOnly Property Work() As String
        Get
            ' Working copy of the customization in the temp folder; the asserts read its files.
            Return CStr(DataAdmin2.G("gsFldrTemp")) & "/customization/"
        End Get
    End Property

    Private Function Child(ByVal sName As String) As Form
        ' Nothing when no MDI child of that name is open.
        Return Array.Find(mo.Main.MdiChildren, Function(oForm) oForm.Name = sName)
    End Function

    ''' <summary>Customization -> New on the main window, from the shipped default customization.</summary>
    Private Sub NewCustomization()
        ' Copies the shipped adaptation data first, so each test starts from the same default.
        DataAdmin2.CopyData("Adaptations", CStr(DataAdmin2.G("gsFldrAdaptation")))
        ' Calls the link's private click handler directly, passing the link as sender.
        DataAdmin2.Invoke(mo.Main, "lnkDC_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDC_New"), Nothing)
        Application.DoEvents()
    End Sub

    Private Function ShowStep(ByVal sForm As String) As Form
        ' Brings up a step form of the DC module and returns it.
        DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "DC", sForm)
        Application.DoEvents()
        Return Child(sForm)
    End Function

    <Fact>
    Public Sub NewCustomizationWritesTheProductNameToDI5UI()
        NewCustomization()
        Dim oForm As Form = Child("frmDC_ProductInfo")
        Assert.NotNull(oForm)
        Assert.True(File.Exists(Work & "language/DI_English [en].xml"))
        ' Setting the text is enough: both the DI5UI value and product.txt are checked right
        ' after, with no save.
        CType(DataAdmin2.Member(oForm, "txtProductName"), TextBox).Text = "Atlas"
        Assert.Equal("Atlas", DataAdmin2.Run("AppGeneral", "getValueFrmDI5UI", "application", "app_name"))
        ' product.txt holds the name followed by " 5.0".
        Assert.Equal("Atlas 5.0", File.ReadAllText(Work & "product.txt"))
    End Sub

    <Fact>
    Public Sub OpenTakesBackASavedCustomizationWithItsFolders()
        NewCustomization()
        CType(DataAdmin2.Member(Child("frmDC_ProductInfo"), "txtProductName"), TextBox).Text = "Opened"
        Assert.True(CBool(DataAdmin2.Run("AppGeneral", "DC_SaveValues")))
        ' Closes the module tabs and clears the globals, as between tests, before the saved
        ' customization is opened.
        Dispose()
        ' The path the folder dialog hands back: the folder the save just wrote.
        CType(DataAdmin2.Member(mo.Main, "FldrBrwDlg"), FolderBrowserDialog).SelectedPath = CStr(DataAdmin2.G("gsFldrAdaptation")) & "New Adaptation"
        ' OK on the folder dialog (Mono's common dialog form), which keeps the path it was given.
        DataAdmin2.OnDialog("DialogForm", Sub(oDialog) DataAdmin2.AllControls(oDialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        ' The New handler is called with the Open link as sender; the asserts show it then opens
        ' the chosen folder.
        DataAdmin2.Invoke(mo.Main, "lnkDC_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDC_Open"), Nothing)
        Application.DoEvents()
        Assert.Equal("Opened", CType(DataAdmin2.Member(Child("frmDC_ProductInfo"), "txtProductName"), TextBox).Text)
        Assert.True(File.Exists(Work & "language/DI_English [en].xml"))
        ' The language step lists the languages found in the opened folder.
        Dim oLanguages As ListView = CType(DataAdmin2.Member(ShowStep("frmDC_Language"), "lstVew_LngName"), ListView)
        Assert.Equal("DI_English [en]", oLanguages.Items(0).Text)
    End Sub

    <Fact>
    Public Sub HomePageLinkSettingGoesToDI5UI()
        NewCustomization()
        Dim oForm As Form = ShowStep("frmDC_HomePage")
        Dim oCheck As CheckBox = CType(DataAdmin2.Member(oForm, "chkBx_ImgLink"), CheckBox)
        ' Toggled, so the test holds whichever way the default lies.
        oCheck.Checked = Not oCheck.Checked
        ' DI5UI holds the flag in lowercase, "true" or "false".
        Assert.Equal(oCheck.Checked.ToString.ToLower, DataAdmin2.Run("AppGeneral", "getValueFrmDI5UI", "general", "show_link_home_page"))
        Assert.NotNull(ShowStep("frmDC_Language"))
    End Sub

    <Fact>
    Public Sub IndicatorStepSavesItsTreesToPref()
        NewCustomization()
        ' The last tree (Convention) is stored as disabled, and stays so.
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Work & "Pref.xml")
        ' Seven entries, the last -1; the step must write the list back unchanged.
        oPref.SetIniValue("indicator", "treeviews", "1,0,0,0,0,0,-1")
        oPref.OutputFilename = Work & "Pref.xml"
        oPref.Save()
        Dim oForm As Form = ShowStep("frmDC_Indicator")
        CType(DataAdmin2.Member(oForm, "chkShowIUS"), CheckBox).Checked = True
        ' Called directly instead of waiting for the step to save.
        DataAdmin2.Invoke(oForm, "setValueInPref")
        oPref = New DI5_INIFile.DI5_IniFileReader(Work & "Pref.xml")
        Assert.Equal("True", oPref.GetIniValue("indicator", "showIUS"))
        Assert.Equal("1,0,0,0,0,0,-1", oPref.GetIniValue("indicator", "treeviews"))
    End Sub

    <Fact>
    Public Sub PreviewTakesTheHomePageColourOfTheCustomization()
        NewCustomization()
        ' Written before the preview opens, so the form must read the colour when it is shown.
        DataAdmin2.Run("AppGeneral", "updateDI5UIFile", "general", "home_page_bg_color", "#FF0000")
        Dim oForm As Form = ShowStep("frmDC_Preview")
        Assert.Same(oForm, mo.Main.ActiveMdiChild)
        ' Compared as ARGB because Color equality also compares how the colour was named.
        Assert.Equal(Drawing.Color.FromArgb(255, 0, 0).ToArgb, CType(DataAdmin2.Member(oForm, "mHomePgBGColor"), Drawing.Color).ToArgb)
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheCustomizationFolder()
        NewCustomization()
        CType(DataAdmin2.Member(Child("frmDC_ProductInfo"), "txtProductName"), TextBox).Text = "Saved"
        Assert.True(CBool(DataAdmin2.Run("AppGeneral", "DC_SaveValues")))
        ' Saving writes into the adaptation folder under "New Adaptation/Info".
        Dim sInfo As String = CStr(DataAdmin2.G("gsFldrAdaptation")) & "New Adaptation/Info/"
        Assert.Equal("Saved", New DI5_INIFile.DI5_IniFileReader(sInfo & "DI5UI.xml").GetIniValue("application", "app_name"))
        Assert.True(File.Exists(sInfo & "Pref.xml"))
    End Sub

    <Fact>
    Public Sub StandardGalleryWritesIndexAndMhtFiles()
        DataAdmin2.Invoke(mo.Main, "lnkDG_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDG_New"), Nothing)
        Application.DoEvents()
        Dim oForm As Form = Child("frmDG_NewGallery")
        Assert.NotNull(oForm)
        Dim sSrc As String = mo.AppDir & "/galsrc/"
        Dim sDest As String = mo.AppDir & "/galdest/"
        Directory.CreateDirectory(sSrc)
        Directory.CreateDirectory(sDest)
        ' A real Excel workbook, made through interop, serves as the gallery source.
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook = New Microsoft.Office.Interop.Excel.Application().Workbooks.Add()
        oBook.SaveAs(sSrc & "Table.xls")
        Dim sTemp As String = CStr(DataAdmin2.Member(oForm, "msTempGalleryFldr"))
        Directory.CreateDirectory(sTemp)
        ' It is also placed in the form's temp gallery folder.
        File.Copy(sSrc & "Table.xls", sTemp & "Table.xls", True)
        CType(DataAdmin2.Member(oForm, "txtSrc"), TextBox).Text = sSrc
        CType(DataAdmin2.Member(oForm, "txtDestination"), TextBox).Text = sDest
        ' The private destination field is set as well as its text box.
        oForm.GetType().GetField("msDestFldr", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, sDest)
        ' The finished gallery is shown in the browser, which is not here: its error box is answered.
        Dim oTimer As Timer = DataAdmin2.AnswerOK()
        DataAdmin2.Invoke(oForm, "save_values")
        ' Stopped once the save returns, so it answers no later box.
        oTimer.Stop()
        ' The workbook gives an MHT under "mht files", and index.html names it.
        Assert.True(File.Exists(sDest & "mht files/Table.MHT"))
        Assert.Contains("Table", File.ReadAllText(sDest & "index.html"))
    End Sub

    <Fact>
    Public Sub OnlineGalleryTakesTheChosenWorkbooksThroughItsKeywordStep()
        DataAdmin2.Invoke(mo.Main, "lnlOG_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnlOG_New"), Nothing)
        Application.DoEvents()
        Dim oSelect As Form = Child("frmOG_Select")
        Dim sSrc As String = mo.AppDir & "/ogsrc"
        Directory.CreateDirectory(sSrc)
        Call New Microsoft.Office.Interop.Excel.Application().Workbooks.Add().SaveAs(sSrc & "/Rainfall - Table.xls")
        Dim oPath As ComboBox = CType(DataAdmin2.Member(oSelect, "cmbFilePath"), ComboBox)
        oPath.Items.Add(sSrc)
        oPath.SelectedIndex = 0
        ' Late-bound: the selection list's chosen items are set by file name.
        DataAdmin2.Member(oSelect, "DI5_SelectionList").diprop_SetSelectedItems = "Rainfall - Table.xls"
        ' Next is enabled once a workbook is chosen.
        Assert.True(CType(DataAdmin2.Member(DataAdmin2.Member(oSelect, "uc_DI5_NavigationBar1"), "btnNext"), Button).Enabled)
        DataAdmin2.Invoke(oSelect, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Application.DoEvents()
        Dim oKeywords As Form = Child("frmOG_Keywords")
        Assert.Same(oKeywords, mo.Main.ActiveMdiChild)
        ' The gallery object keeps the full path, while the list shows only the file name.
        Assert.Equal(New String() {sSrc & "/Rainfall - Table.xls"}, DataAdmin2.G("goOnlineGallery").FileNames)
        Assert.Equal("Rainfall - Table.xls", CType(DataAdmin2.Member(oKeywords, "lstFiles"), ListBox).Items(0))
        ' Excel stays open for the keyword step.
        Assert.NotNull(DataAdmin2.G("goOnlineGallery").ExcelApp.ExcelApp)
        ' Next saves the workbook and detaches Excel (a user32 call, not here) before the destination step.
        CType(DataAdmin2.Member(DataAdmin2.Member(oKeywords, "uc_DI5_NavigationBar1"), "btnNext"), Button).PerformClick()
        Application.DoEvents()
        Assert.Same(Child("frmOG_Destination"), mo.Main.ActiveMdiChild)
    End Sub
    <Fact>
    Public Sub OnlineGalleryCancelledAtItsFirstStepStartsAfreshNextTime()
        DataAdmin2.Invoke(mo.Main, "lnlOG_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnlOG_New"), Nothing)
        Application.DoEvents()
        ' Kept to compare with the gallery that the next New makes.
        Dim oFirst As Object = DataAdmin2.G("goOnlineGallery")
        ' Answers the box shown on cancel with its Yes button.
        DataAdmin2.Answer("btnYes")
        DataAdmin2.Invoke(Child("frmOG_Select"), "uc_DI5_NavigationBar1_DINav_Cancel_Clicked")
        Application.DoEvents()
        DataAdmin2.Invoke(mo.Main, "lnlOG_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnlOG_New"), Nothing)
        Application.DoEvents()
        Dim oGallery As Object = DataAdmin2.G("goOnlineGallery")
        ' A new gallery object is made, not the disposed one reused.
        Assert.NotSame(oFirst, oGallery)
        Assert.False(CBool(DataAdmin2.Member(oGallery, "disposedValue")))
    End Sub
    <Fact>
    Public Sub PublishCopiesEachWorkbookIntoTheGalleryAndShowsAKeywordFailure()
        DataAdmin2.Invoke(mo.Main, "lnlOG_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnlOG_New"), Nothing)
        Application.DoEvents()
        Dim sFile As String = mo.AppDir & "/ogpub/Rainfall - Table.xls"
        Dim sBroken As String = mo.AppDir & "/ogpub/Broken - Table.xls"
        Directory.CreateDirectory(mo.AppDir & "/ogpub")
        Call New Microsoft.Office.Interop.Excel.Application().Workbooks.Add().SaveAs(sFile)
        ' A data sheet with one used cell gives no table of keywords.
        Dim oBroken As Object = New Microsoft.Office.Interop.Excel.Application().Workbooks.Add()
        oBroken.Worksheets(1).Cells(1, 1).Value = "only"
        oBroken.SaveAs(sBroken)
        Dim oGallery As Object = DataAdmin2.G("goOnlineGallery")
        ' Files are set straight on the gallery, skipping the selection steps.
        oGallery.FileNames = New String() {sFile, sBroken}
        ' The destination step sets this through its folder dialog.
        oGallery.DestinationFolder = mo.AppDir & "/ogdest/DI5_Gallery"
        Dim oTexts As New List(Of String)
        ' The texts of the answered boxes are collected for the check below.
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "OG", "frmOG_Publish")
        Application.DoEvents()
        oTimer.Stop()
        ' The keyword failure names the broken workbook's path.
        Assert.Contains(oTexts, Function(s) s.Contains(sBroken))
        Dim oProgress As ListView = CType(DataAdmin2.Member(Child("frmOG_Publish"), "lstProgress"), ListView)
        ' The progress list shows the workbook name padded, hence the Trim.
        Assert.Equal("Rainfall - Table.xls", oProgress.Items(0).Text.Trim)
        Dim sDest As String = mo.AppDir & "/ogdest/DI5_Gallery/"
        Assert.True(File.Exists(sDest & "presentations/Rainfall - Table.xls"))
        Assert.True(File.Exists(sDest & "presentations/Rainfall - Table.mht"))
        ' Both workbooks are listed, the broken one too, as "rainfall" and "broken" from "Rainfall
        ' - Table.xls" and "Broken - Table.xls"; the line ends with a space.
        Assert.Equal("var rfileNames=['rainfall','broken'] ", File.ReadAllLines(sDest & "filenames.js")(0))
    End Sub
    <Fact>
    Public Sub AFailedOverwriteOfAButtonImageIsShown()
        NewCustomization()
        Dim oForm As Form = ShowStep("frmDC_Contents")
        Dim sFolder As String = mo.AppDir & "/dcimages/"
        Directory.CreateDirectory(sFolder)
        ' An existing image of the same name, which the copy would overwrite.
        File.WriteAllText(sFolder & "button.png", "old")
        Dim oTexts As New List(Of String)
        Dim oTimer As Timer = DataAdmin2.AnswerOK(oTexts)
        ' The chosen image is gone by the time it is copied over the stored one of that name.
        DataAdmin2.Invoke(oForm, "copy_File", mo.AppDir & "/gone/button.png", sFolder, False)
        oTimer.Stop()
        ' At least one message box was shown and answered.
        Assert.NotEmpty(oTexts)
    End Sub

    <Fact>
    Public Sub TheGridReleasesItsButtonImagesWhenItIsBuiltAgain()
        NewCustomization()
        Directory.CreateDirectory(Work & "Bin/graphics/Adaptation/Buttons")
        Call New System.Drawing.Bitmap(8, 8).Save(Work & "Bin/graphics/Adaptation/Buttons/b.png")
        ' Gives button1 an image and a link, so row 0 of the grid shows b.png.
        File.WriteAllText(Work & "DI5UI.xml", File.ReadAllText(Work & "DI5UI.xml").Replace("key=""button1"" image="""" url=""""", "key=""button1"" image=""b.png"" url=""http://a"""))
        Dim oForm As Form = ShowStep("frmDC_Contents")
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(DataAdmin2.Member(oForm, "moUltraGrid"), Infragistics.Win.UltraWinGrid.UltraGrid)
        ' The image from the first build of the grid.
        Dim oImage As System.Drawing.Image = oGrid.Rows(0).Cells(CStr(DataAdmin2.Member(oForm, "ImageColumn"))).Appearance.Image
        ' Coming back to the step builds the grid again from DI5UI.xml.
        DataAdmin2.Invoke(oForm, "frm_Activated", oForm, EventArgs.Empty)
        ' A disposed GDI+ image throws ArgumentException on Width, so this shows the first build's
        ' image was released.
        Assert.Throws(Of ArgumentException)(Function() oImage.Width)
    End Sub
End Class
