Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>The Language module (DL_) opened from the Language task box of the main window.</summary>
<Collection("DataAdmin")>
Public Class LanguageJobTests
    ''' <summary>
    ''' Application fixture injected by xUnit for the "DataAdmin" collection; it is shared by every
    ''' test in the collection, and tests in one collection do not run in parallel.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2
    ''' <summary>
    ''' Per-test folder that holds the target files and every file a test writes.
    ''' </summary>
    Private ReadOnly msWork As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test and each one
    ''' starts from fresh language files.
    ''' </summary>
    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
        ' The "N" format gives 32 hex digits with no hyphens, so the folder name is unique and the
        ' name "work<guid>" sits directly under the application folder.
        msWork = mo.AppDir & "/work" & Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(msWork)
        ' Both files get this same content, so before any test changes it the French target holds
        ' the English values. For example, APPLY maps to "Apply" on both sides.
        Dim sXml As String = "<?xml version=""1.0""?><!DOCTYPE language [<!ELEMENT language (item*)><!ELEMENT item EMPTY><!ATTLIST item id ID #REQUIRED value CDATA #REQUIRED>]>" & _
            "<language><item id=""ABOUT"" value=""About"" /><item id=""APPLY"" value=""Apply"" /><item id=""AREANAME"" value=""Area Name"" /></language>"
        ' The source goes into the application's Language folder and is overwritten for every
        ' test, so a source changed by one test does not carry into the next.
        File.WriteAllText(mo.AppDir & "/Language/DI_Source [en].xml", sXml)
        ' The target starts as a copy of the source. Tests that need other target content rewrite
        ' this file before opening the module.
        File.WriteAllText(msWork & "/DI_French [fr].xml", sXml)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no MDI child has that name. Callers that need the step must check for
    ''' it or let a later member access fail.
    ''' </summary>
    Private Function Child(ByVal sName As String) As Form
        Return mo.Main.MdiChildren.FirstOrDefault(Function(f) f.Name = sName)
    End Function

    ''' <summary>Language → Open, interface strings: the French file to translate, then the English source.</summary>
    Private Function OpenXmlTranslation() As Form
        ' The same click handler serves New and Open. Passing the Open link as the sender picks
        ' the Open path.
        DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_Open"), Nothing)
        Dim oOpt As Form = Child("frmDL_TranslateOption")
        Dim oCmb As ComboBox = CType(DataAdmin2.Member(oOpt, "cmbFile"), ComboBox)
        ' The folder is added to the combo's items and set as its text, so the option step lists
        ' the files of the work folder.
        oCmb.Items.Add(msWork)
        oCmb.Text = msWork
        Dim oList As Object = DataAdmin2.Member(oOpt, "DI5_SelectionList")
        oList.diprop_Address = msWork
        ' The selection is made by file name with its extension, as in the folder's listing.
        oList.diprop_SetSelectedItems = "DI_French [fr].xml"
        DataAdmin2.Invoke(oOpt, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oSel As Form = Child("frmDL_SelectLanguage")
        DataAdmin2.Member(oSel, "DI5_SelectionList").diprop_SetSelectedItems = "DI_Source [en].xml"
        DataAdmin2.Invoke(oSel, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oTo As Form = Child("frmDL_TransferTo")
        ' The target-language step does not always appear on the Open path. It is passed with Next
        ' only when it is present.
        If oTo IsNot Nothing Then DataAdmin2.Invoke(oTo, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Return Child("frmDL_TranslateLanguage")
    End Function

    ''' <summary>
    ''' Answers the dialogs as they come: a message box with Yes to all (else its default button),
    ''' keeping its text; a file dialog with the next of the given paths; and hands the dialog of
    ''' type oDialog to a check once it waits for the user (no message box open over its load).
    ''' </summary>
    Private Function Answer(ByVal sShown As List(Of String), Optional ByVal sFiles As Queue(Of String) = Nothing, Optional ByVal oDialog As Type = Nothing, Optional ByVal oCheck As Action(Of Form) = Nothing) As Timer
        ' The WinForms timer ticks on the UI thread, including inside the message loop of a modal
        ' dialog. This lets it answer dialogs that block the call that opened them. The caller
        ' must stop it once that call returns.
        Dim oTimer As New Timer With {.Interval = 200}
        ' Each tick handles at most one dialog and then exits. Several dialogs in a row are
        ' answered over several ticks, about 200 ms apart.
        AddHandler oTimer.Tick, Sub()
                                    Dim oForms() As Form = Application.OpenForms.Cast(Of Form).ToArray()
                                    ' A message box is checked before anything else. It can sit
                                    ' over a file dialog or over the watched dialog while that
                                    ' dialog loads.
                                    Dim oMessage As Form = oForms.OfType(Of DI5_MessageBox.frmMessage).FirstOrDefault()
                                    If oMessage IsNot Nothing Then
                                        ' The first TextBox of the message box is taken as its
                                        ' text. Tests check this list to learn whether any message
                                        ' was shown, and which one.
                                        sShown.Add(oMessage.Controls.OfType(Of TextBox).First().Text)
                                        Dim oYesToAll As Button = oMessage.Controls.Find("btnYesToAll", True).OfType(Of Button).FirstOrDefault()
                                        ' With no Yes to all button, the form's AcceptButton is
                                        ' clicked instead.
                                        CType(If(oYesToAll, oMessage.AcceptButton), Button).PerformClick()
                                        Exit Sub
                                    End If
                                    ' The file dialog shows up as a visible form whose type is
                                    ' named "DialogForm". It is filled in before the watched
                                    ' dialog is looked for.
                                    For Each oForm As Form In oForms
                                        If oForm.GetType().Name = "DialogForm" AndAlso oForm.Visible Then
                                            ' The first editable (DropDown) combo takes the next
                                            ' path. Callers that expect N file dialogs must queue
                                            ' N paths. A file dialog with a null or empty queue
                                            ' throws here on the UI thread.
                                            DataAdmin2.AllControls(oForm).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFiles.Dequeue()
                                            CType(oForm.AcceptButton, Button).PerformClick()
                                            Exit Sub
                                        ElseIf oDialog IsNot Nothing AndAlso oForm.GetType() Is oDialog AndAlso oForm.Visible Then
                                            ' Clearing the type makes the check run once, even
                                            ' though the timer keeps ticking while the dialog
                                            ' stays open.
                                            oDialog = Nothing
                                            ' BeginInvoke defers the check until this tick handler
                                            ' has returned. The check then runs on the dialog's
                                            ' own message loop, where it can click buttons and
                                            ' close the form.
                                            oForm.BeginInvoke(New MethodInvoker(Sub() oCheck(oForm)))
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    ''' <summary>
    ''' Needs a source file, a target file and the grid's DataTable columns: key, source string and
    ''' target string.
    ''' </summary>
    <Fact>
    Public Sub ChoosingTheFileAndTheSourceLanguageShowsBothSideBySide()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            Assert.NotNull(oTr)
            Dim oDt As DataTable = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable)
            ' Column names are a prefix plus the file name without its extension. For example,
            ' "DI_Source [en].xml" becomes "SourceString_DI_Source [en]".
            Assert.Equal("SourceString_DI_Source [en]", oDt.Columns(1).ColumnName)
            Assert.Equal("TargetString_DI_French [fr]", oDt.Columns(2).ColumnName)
            ' Row 0 is the first item of the source, ABOUT, with its English value in column 1.
            Assert.Equal("ABOUT", oDt.Rows(0)(0))
            Assert.Equal("About", oDt.Rows(0)(1))
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    <Fact>
    Public Sub AKeyOfTheTargetFileThatTheSourceLacksLeavesTheOtherTranslationsShown()
        Try
            ' The target now has a key the source lacks (OLDKEY) and lacks ABOUT and AREANAME. The
            ' grid must still pair APPLY with its French value.
            File.WriteAllText(msWork & "/DI_French [fr].xml", "<?xml version=""1.0""?><!DOCTYPE language [<!ELEMENT language (item*)><!ELEMENT item EMPTY><!ATTLIST item id ID #REQUIRED value CDATA #REQUIRED>]>" & _
                "<language><item id=""OLDKEY"" value=""Vieux"" /><item id=""APPLY"" value=""Appliquer"" /></language>")
            Dim oDt As DataTable = CType(DataAdmin2.Member(OpenXmlTranslation(), "moDL_UltraGrid").DataSource, DataTable)
            ' Column 2 is the target string. The row is found by its key through the "Key Value"
            ' column.
            Assert.Equal("Appliquer", oDt.Select("[Key Value] = 'APPLY'")(0)(2).ToString())
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    <Fact>
    Public Sub ATranslatedStringIsSavedIntoTheInterfaceLanguageFile()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            ' Changing the DataTable directly stands in for an edit in the grid. Row 0 is ABOUT.
            CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable).Rows(0)(2) = "A propos"
            ' The three False arguments are passed as they stand.
            DataAdmin2.Invoke(oTr, "write_key_Attribute", False, False, False)
            Dim oXml As New Xml.XmlDocument
            oXml.Load(msWork & "/DI_French [fr].xml")
            ' The saved file uses root/Row elements with key and value attributes, not the
            ' language/item layout it was read in.
            Assert.Equal("A propos", oXml.SelectSingleNode("/root/Row[@key='ABOUT']/@value").Value)
            ' An untouched row is written with its current target value. APPLY still holds "Apply"
            ' from the copied source.
            Assert.Equal("Apply", oXml.SelectSingleNode("/root/Row[@key='APPLY']/@value").Value)
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    <Fact>
    Public Sub ReplaceAllChangesEveryTranslatedStringThatHoldsTheText()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            ' The arguments search the translated column for "Area" and replace it with "Zone".
            ' The other flags are passed as they stand.
            DataAdmin2.Invoke(oTr, "mFrmFindAndReplace_findValue", "Area", FrmDL_FindAndReplace.SearchColumn.TranslatedColumn, True, True, False, False, True, "Zone")
            Dim oDt As DataTable = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable)
            Dim oRow As DataRow = oDt.Select("[Key Value] = 'AREANAME'")(0)
            ' The target "Area Name" becomes "Zone Name": only the matched text is replaced, and
            ' the rest of the string stays.
            Assert.Equal("Zone Name", oRow(2))
            ' The source column keeps its text, because the search was limited to the translated
            ' column.
            Assert.Equal("Area Name", oRow(1))
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    ''' <summary>
    ''' Types the keys (vbCr for Return) into the grid, or into its cell's editor while a cell is edited, as
    ''' the message loop hands them on: a key down that is not taken beforehand, then its character.
    ''' </summary>
    Private Shared Sub TypeKeys(ByVal oGrid As DataGridView, ByVal sKeys As String)
        ' WndProc is protected on Control, so it is reached through reflection to deliver the
        ' messages straight to the target.
        Dim oWndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each cKey As Char In sKeys
            ' The target is chosen again for each character. Return ends the edit and moves the
            ' current cell, and the next character starts a new edit on the cell below.
            Dim oTarget As Control = If(oGrid.IsCurrentCellInEditMode, oGrid.EditingControl, oGrid)
            ' 0x100 and 0x102 are the Win32 WM_KEYDOWN and WM_CHAR messages, sent in that order.
            For Each iMsg As Integer In {&H100, &H102}
                ' The key down carries the upper-cased character as its virtual key code, which
                ' matches letters, space and Return (13). WM_CHAR carries the character itself.
                ' For example, 'p' sends key code 80 and then character 112.
                Dim oKey As Message = Message.Create(oTarget.Handle, iMsg, New IntPtr(AscW(If(iMsg = &H100, Char.ToUpper(cKey), cKey))), IntPtr.Zero)
                ' When preprocessing handles the key, as the grid does with Return, its character
                ' is not sent. A control disposed by an earlier key gets no more messages.
                If oTarget.IsDisposed OrElse oTarget.PreProcessControlMessage(oKey) = PreProcessControlState.MessageProcessed Then Exit For
                oWndProc.Invoke(oTarget, New Object() {oKey})
            Next
        Next
        ' Lets pending messages, such as a cell commit, run before the caller reads the grid.
        Application.DoEvents()
    End Sub

    ''' <summary>Language → New, interface strings, the English source: the step that chooses the target language.</summary>
    Private Function TargetStep() As Form
        ' Passing the New link as the sender picks the New path of the shared handler.
        DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_New"), Nothing)
        ' The option step is passed with its default choice, which leads to the source language
        ' step.
        DataAdmin2.Invoke(Child("frmDL_TranslateOption"), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oSel As Form = Child("frmDL_SelectLanguage")
        DataAdmin2.Member(oSel, "DI5_SelectionList").diprop_SetSelectedItems = "DI_Source [en].xml"
        DataAdmin2.Invoke(oSel, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        ' May be Nothing if the step is not open. The tests use the result without checking.
        Return Child("frmDL_TransferTo")
    End Function

    <Fact>
    Public Sub ANewTranslationGoesToTheTargetLanguageChosenFromTheList()
        Try
            Dim oTo As Form = TargetStep()
            ' The target step's list is keyed by language name without an extension, and French
            ' must be among its keys.
            Assert.Contains("DI_French [fr]", CType(DataAdmin2.Member(oTo, "DI5_SelectionList").diprop_HashTableName, Hashtable).Keys.Cast(Of String))
            ' The target step's New button opens the dialog that adds a language to the list; Rename opens
            ' it on the language clicked in the list, with its name and code.
            Dim sNew As String = Nothing
            DataAdmin2.OnDialog("FrmDL_NewLanguage", Sub(oNew)
                                                         sNew = oNew.Name
                                                         oNew.Close()
                                                     End Sub)
            ClickToolBar(CType(DataAdmin2.Member(oTo, "DI5_ToolBar1"), DI5_ToolBar.DI5_ToolBar), DI5_ToolBar.clsButton.ButtonTypes.btnNewDS)
            Assert.Equal("FrmDL_NewLanguage", sNew)
            ' The language is clicked first, so Rename opens the dialog on it.
            DataAdmin2.Invoke(oTo, "DI5_SelectionList_ClickAVL", "DI_French [fr]")
            DataAdmin2.OnDialog("FrmDL_NewLanguage", Sub(oNew)
                                                         sNew = CType(DataAdmin2.Member(oNew, "txtBx_LngName"), TextBox).Text & " " & CType(DataAdmin2.Member(oNew, "txtBx_Code"), TextBox).Text
                                                         oNew.Close()
                                                     End Sub)
            ClickToolBar(CType(DataAdmin2.Member(oTo, "DI5_ToolBar1"), DI5_ToolBar.DI5_ToolBar), DI5_ToolBar.clsButton.ButtonTypes.btnRekeyStart)
            Assert.Equal("French fr", sNew)
            ' Unlike the file lists, this list's items carry no ".xml" extension.
            DataAdmin2.Member(oTo, "DI5_SelectionList").diprop_SetSelectedItems = "DI_French [fr]"
            DataAdmin2.Invoke(oTo, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            ' Next stores the chosen target in a global that later steps read.
            Assert.Equal("DI_French [fr]", DataAdmin2.G("gDL_trglng"))
            Dim oTr As Form = Child("frmDL_TranslateLanguage")
            Dim oDt As DataTable = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable)
            Assert.Equal("TargetString_DI_French [fr]", oDt.Columns(2).ColumnName)
            ' Translations typed into the grid's cells, each taken from its first letter.
            Dim oGrid As DataGridView = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid"), Control).Controls.OfType(Of DataGridView).First
            ' The grid needs focus and a current cell before typed keys reach the column of the
            ' target string.
            oGrid.Focus()
            oGrid.CurrentCell = oGrid.Rows(0).Cells(2)
            ' Return commits "A propos" in row 0 and moves down, so "Appliquer" lands in row 1,
            ' APPLY.
            TypeKeys(oGrid, "A propos" & vbCr & "Appliquer" & vbCr)
            ' Save asks for the file, writes the language's header rows and every string, and closes the tab.
            Dim sShown As New List(Of String)
            ' One path is queued, for the single Save file dialog.
            Dim oTimer As Timer = Answer(sShown, New Queue(Of String)({msWork & "/French [fr].xml"}))
            ' Toolbar button index 3 is the button this test uses for Save.
            DataAdmin2.Invoke(oTr, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 3)
            oTimer.Stop()
            ' No message box appeared during the save.
            Assert.Empty(sShown)
            Dim oXml As New Xml.XmlDocument
            oXml.Load(msWork & "/French [fr].xml")
            ' The three header rows come first, then each key with the value typed for it.
            Assert.Equal({"fr", "ltr", "1.0", "A propos", "Appliquer"}, {"LANGUAGE_CODE", "PAGEDIRECTION", "FILE_VERSION", "ABOUT", "APPLY"}.Select(Function(k) oXml.SelectSingleNode("/root/Row[@key='" & k & "']/@value").Value).ToArray())
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    <Fact>
    Public Sub ANewLanguageAddedOnTheTargetStepJoinsTheListWithItsPageDirection()
        ' The test changes the shared template of target languages, so its text is kept and
        ' written back in Finally.
        Dim sList As String = mo.AppDir & "/Templates/Destination_Language.xml"
        Dim sOld As String = File.ReadAllText(sList)
        Try
            Dim oTo As Form = TargetStep()
            Dim sShown As New List(Of String)
            Dim oTimer As Timer = Answer(sShown, Nothing, GetType(FrmDL_NewLanguage), Sub(oNew)
                                                                                          ' The labels are read before the fields are filled,
                                                                                          ' to check the captions the dialog shows.
                                                                                          sShown.AddRange({"lblLangName", "lblLangCode", "lblPgDirection"}.Select(Function(n) CType(DataAdmin2.Member(oNew, n), Label).Text))
                                                                                          CType(DataAdmin2.Member(oNew, "txtBx_LngName"), TextBox).Text = "German"
                                                                                          CType(DataAdmin2.Member(oNew, "txtBx_Code"), TextBox).Text = "de"
                                                                                          CType(DataAdmin2.Member(oNew, "cmdOk"), Button).PerformClick()
                                                                                          ' The dialog is closed only if OK did not close it,
                                                                                          ' so the modal call always returns.
                                                                                          If oNew.Visible Then oNew.Close()
                                                                                      End Sub)
            ' Toolbar button index 1 opens the dialog that adds a language.
            DataAdmin2.Invoke(oTo, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 1)
            oTimer.Stop()
            ' The three label texts are the only entries, so no message box was shown.
            Assert.Equal({"Language name", "Language code", "Right to left"}, sShown)
            Assert.Contains("DI_German [de]", CType(DataAdmin2.Member(oTo, "DI5_SelectionList").diprop_HashTableName, Hashtable).Keys.Cast(Of String))
            Dim oXml As New Xml.XmlDocument
            oXml.Load(sList)
            ' The Destination element's first child, the name, is skipped. The rest are joined as
            ' code, page direction and version: "de ltr 1.0".
            Assert.Equal("de ltr 1.0", String.Join(" ", oXml.SelectSingleNode("//Destination[LANGUAGE_NAME='DI_German [de]']").ChildNodes.Cast(Of Xml.XmlNode).Skip(1).Select(Function(n) n.InnerText)))
        Finally
            mo.CloseTabs("DL")
            ' Restoring the template here keeps later tests on the original language list, even
            ' when an assert fails.
            File.WriteAllText(sList, sOld)
        End Try
    End Sub

    <Fact>
    Public Sub RenamingALanguageOnTheTargetStepKeepsItsPageDirection()
        Dim sList As String = mo.AppDir & "/Templates/Destination_Language.xml"
        Dim sOld As String = File.ReadAllText(sList)
        Try
            Dim oTo As Form = TargetStep()
            ' Arabic is clicked so that Rename opens on it.
            DataAdmin2.Invoke(oTo, "DI5_SelectionList_ClickAVL", "DI_Arabic [ar]")
            Dim oTimer As Timer = Answer(New List(Of String), Nothing, GetType(FrmDL_NewLanguage), Sub(oNew)
                                                                                                      ' Only the name is changed. The code "ar" and the
                                                                                                      ' page direction stay as the dialog shows them.
                                                                                                      CType(DataAdmin2.Member(oNew, "txtBx_LngName"), TextBox).Text = "Egyptian Arabic"
                                                                                                      CType(DataAdmin2.Member(oNew, "cmdOk"), Button).PerformClick()
                                                                                                      If oNew.Visible Then oNew.Close()
                                                                                                  End Sub)
            ClickToolBar(CType(DataAdmin2.Member(oTo, "DI5_ToolBar1"), DI5_ToolBar.DI5_ToolBar), DI5_ToolBar.clsButton.ButtonTypes.btnRekeyStart)
            oTimer.Stop()
            Dim oXml As New Xml.XmlDocument
            oXml.Load(sList)
            ' The renamed entry is found by its new name and must still read rtl.
            Assert.Equal("rtl", oXml.SelectSingleNode("//Destination[LANGUAGE_NAME='DI_Egyptian Arabic [ar]']/PAGEDIRECTION").InnerText)
        Finally
            mo.CloseTabs("DL")
            File.WriteAllText(sList, sOld)
        End Try
    End Sub

    <Fact>
    Public Sub ATranslationGoesOutToAWorkbookAndComesBackFromItIntoTheLanguageFile()
        ' The workbook is written into the work folder and read back from it.
        Dim sBook As String = msWork & "/French.xls"
        Try
            Dim oTr As Form = OpenXmlTranslation()
            Dim sShown As New List(Of String)
            ' The same path is queued twice: once for the export file dialog and once for the
            ' import file dialog.
            Dim oTimer As Timer = Answer(sShown, New Queue(Of String)({sBook, sBook}))
            ' Toolbar button index 10 exports the grid to the workbook.
            DataAdmin2.Invoke(oTr, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 10)
            Dim oExcel As New Microsoft.Office.Interop.Excel.Application
            Dim oSheet As Object = oExcel.Workbooks.Open(sBook).Worksheets(1)
            ' Row 1 is a header row, with the target language in column 3.
            Assert.Equal("DI_French [fr]", oSheet.Cells(1, 3).Value)
            ' Data starts at row 2, so the third key, AREANAME, is on row 4 with its key in column
            ' 1.
            Assert.Equal("AREANAME", oSheet.Cells(4, 1).Value)
            oSheet.Cells(4, 3).Value = "Nom de zone"
            oExcel.Workbooks(1).Close(True)
            ' The write time is taken after Excel saves, to show that the import leaves the
            ' workbook unchanged.
            Dim dWritten As Date = File.GetLastWriteTimeUtc(sBook)
            ' Toolbar button index 9 imports the workbook back into the grid.
            DataAdmin2.Invoke(oTr, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 9)
            oTimer.Stop()
            Assert.Equal(dWritten, File.GetLastWriteTimeUtc(sBook))
            DataAdmin2.Invoke(oTr, "write_key_Attribute", False, False, False)
            Dim oXml As New Xml.XmlDocument
            oXml.Load(msWork & "/DI_French [fr].xml")
            Assert.Equal("Nom de zone", oXml.SelectSingleNode("/root/Row[@key='AREANAME']/@value").Value)
            Assert.Equal("About", oXml.SelectSingleNode("/root/Row[@key='ABOUT']/@value").Value)
            ' The edit survives in the workbook itself.
            Assert.Equal("Nom de zone", oExcel.Workbooks.Open(sBook).Worksheets(1).Cells(4, 3).Value)
            ' Quit ends the Excel instance this test started.
            oExcel.Quit()
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    <Fact>
    Public Sub ATemplateToTranslateIsCopiedForTheStepsThatReadItsLanguages()
        Try
            ' A small template file whose bytes the copy must match exactly.
            File.WriteAllBytes(msWork & "/World.tpl", New Byte() {0, 1, 0, 0})
            DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_Open"), Nothing)
            Dim oOpt As Form = Child("frmDL_TranslateOption")
            CType(DataAdmin2.Member(oOpt, "optTemplate"), RadioButton).Checked = True
            Dim oCmb As ComboBox = CType(DataAdmin2.Member(oOpt, "cmbFile"), ComboBox)
            ' Add returns the new item's index, so the work folder becomes the selected item.
            oCmb.SelectedIndex = oCmb.Items.Add(msWork)
            DataAdmin2.Member(oOpt, "DI5_SelectionList").diprop_SetSelectedItems = "World.tpl"
            ' set_values checks the step's choices and returns True when it accepts them.
            Assert.True(CBool(DataAdmin2.Invoke(oOpt, "set_values")))
            Assert.Equal(1, DataAdmin2.G("gDL_TranslationType"))
            ' The chosen template is copied to a fixed name, and the later steps read from that
            ' copy.
            Assert.EndsWith("/Language_Temp.tpl", CStr(DataAdmin2.G("gDL_newCopiedFile")))
            Assert.Equal(File.ReadAllBytes(msWork & "/World.tpl"), File.ReadAllBytes(CStr(DataAdmin2.G("gDL_newCopiedFile"))))
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub

    ''' <summary>
    ''' The translate step on a table of a database: its node chosen in the tree, and the grid
    ''' holding the rows that the choice reads from the Access copy (given here without the
    ''' tree's handlers, as Jet is not here).
    ''' </summary>
    Private Function DatabaseTableGrid(ByVal sTable As String) As Infragistics.Win.UltraWinGrid.UltraGrid
        Dim oTr As Form = OpenXmlTranslation()
        ' The tree is reached through its property, so that assigning to it detaches and
        ' reattaches its handlers.
        Dim oTreeProperty As PropertyInfo = oTr.GetType().GetProperty("trview", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Dim oTree As TreeView = CType(oTreeProperty.GetValue(oTr, Nothing), TreeView)
        ' Setting the WithEvents property to Nothing removes its Handles handlers, so adding and
        ' selecting nodes below fires none of them.
        oTreeProperty.SetValue(oTr, Nothing, Nothing)
        Dim oTables As TreeNode = oTree.Nodes.Add("Tables")
        oTables.Tag = "ParentNode"
        Dim oNode As TreeNode = oTables.Nodes.Add(sTable)
        oNode.Tag = sTable
        oTree.SelectedNode = oNode
        ' Putting the tree back reattaches the handlers, with the table node already selected.
        oTreeProperty.SetValue(oTr, oTree, Nothing)
        Dim oDt As New DataTable
        oDt.Columns.Add("NId", GetType(Integer))
        oDt.Columns.Add("Source")
        oDt.Columns.Add("Target")
        oDt.Rows.Add(7, "Births", "")
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid"), Infragistics.Win.UltraWinGrid.UltraGrid)
        ' A one-row table (NId 7, source "Births", empty target) takes the place of the rows the
        ' node would read.
        oGrid.DataSource = oDt
        ' Lets the grid bind its rows before the caller reads its cells.
        Application.DoEvents()
        Return oGrid
    End Function

    <Fact>
    Public Sub AValueTypedForAnElementGoesIntoItsInformationXmlAtItsPlaceAndOnToTheDatabaseCopyUpToJet()
        ' The target language that the edit form reads from the global.
        DataAdmin2.SetG("gDL_trglng", "DI_French [fr]")
        Dim oEdit As New frmDL_InfoEdit(7, "I", 0, False)
        ' Load fails once it reaches the OLE DB connection. The test then drives the form's
        ' members directly.
        Assert.Contains("OleDbConnection", Assert.ThrowsAny(Of Exception)(Sub() DataAdmin2.Invoke(oEdit, "frmDL_InfoEdit_Load", oEdit, EventArgs.Empty)).ToString())
        Dim oXml As Xml.XmlDocument = CType(DataAdmin2.Member(oEdit, "moxmldoc"), Xml.XmlDocument)
        oXml.LoadXml("<?xml version=""1.0""?><Indicator><Definition>Births</Definition><Source>UN</Source></Indicator>")
        Dim oTree As TreeView = CType(DataAdmin2.Member(oEdit, "tvEdit"), TreeView)
        ' Builds the tree from the document. Tree nodes follow the XML nodes in order, with the
        ' declaration first.
        oEdit.DisplayXmlNode(oXml, oTree.Nodes)
        oTree.Nodes(0).Tag = "Root"
        ' With no attributes, index 1 under Indicator is Source, and its first child is Source's
        ' text. The asserts below bear this out.
        oTree.SelectedNode = oTree.Nodes(0).Nodes(1).Nodes(1).Nodes(0)
        CType(DataAdmin2.Member(oEdit, "txtValue"), TextBox).Text = "UNICEF"
        DataAdmin2.Invoke(oEdit, "txtValue_Leave", oEdit, EventArgs.Empty)
        ' Leaving the text box writes the value into the element at the selected node.
        Assert.Equal("UNICEF", oXml.SelectSingleNode("/Indicator/Source").InnerText)
        Assert.Equal("Births", oXml.SelectSingleNode("/Indicator/Definition").InnerText)
        ' OK gets as far as the OLE DB connection before failing.
        Assert.Contains("OleDbConnection", Assert.ThrowsAny(Of Exception)(Sub() DataAdmin2.Invoke(oEdit, "cmdOK_Click", oEdit, EventArgs.Empty)).ToString())
        oEdit.Dispose()
    End Sub

    <Fact>
    Public Sub AValueTypedBelowAnElementWithAttributesGoesIntoItsOwnPlace()
        Dim oEdit As New frmDL_InfoEdit(7, "I", 0, False)
        Dim oXml As Xml.XmlDocument = CType(DataAdmin2.Member(oEdit, "moxmldoc"), Xml.XmlDocument)
        oXml.LoadXml("<?xml version=""1.0""?><Indicator id=""7""><Definition>Births</Definition><Source>UN</Source></Indicator>")
        Dim oTree As TreeView = CType(DataAdmin2.Member(oEdit, "tvEdit"), TreeView)
        oEdit.DisplayXmlNode(oXml, oTree.Nodes)
        oTree.Nodes(0).Tag = "Root"
        ' Below Indicator, its (ATTRIBUTES) node comes first, then Definition.
        oTree.SelectedNode = oTree.Nodes(0).Nodes(1).Nodes(1).Nodes(0)
        CType(DataAdmin2.Member(oEdit, "txtValue"), TextBox).Text = "Deaths"
        DataAdmin2.Invoke(oEdit, "txtValue_Leave", oEdit, EventArgs.Empty)
        Assert.Equal("Deaths", oXml.SelectSingleNode("/Indicator/Definition").InnerText)
        Assert.Equal("UN", oXml.SelectSingleNode("/Indicator/Source").InnerText)
        oEdit.Dispose()
    End Sub

    <Fact>
    Public Sub OkOnAClassificationsInformationOpensItsOwnConnectionToTheDatabaseCopyUpToJet()
        DataAdmin2.SetG("gDL_trglng", "DI_French [fr]")
        Dim oEdit As New frmDL_InfoEdit(7, "IC", 0, False)
        Assert.Contains("OleDbConnection", Assert.ThrowsAny(Of Exception)(Sub() DataAdmin2.Invoke(oEdit, "frmDL_InfoEdit_Load", oEdit, EventArgs.Empty)).ToString())
        ' The shared connection as Load leaves it: disposed, its connection gone.
        DataAdmin2.SetG("gDL_SrcDB", Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DI5_DB.DataBase)))
        ' The text of the classification's information that OK would save.
        CType(DataAdmin2.Member(oEdit, "rtbEditInfo"), RichTextBox).Text = "Education"
        Assert.Contains("OleDbConnection", Assert.ThrowsAny(Of Exception)(Sub() DataAdmin2.Invoke(oEdit, "cmdOK_Click", oEdit, EventArgs.Empty)).ToString())
        oEdit.Dispose()
    End Sub

    <Fact>
    Public Sub ATopicsCellButtonOpensItsIntroductionInTwoEditorsAndReadsTheDatabaseCopyUpToJet()
        Dim sShown As New List(Of String)
        Try
            Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = DatabaseTableGrid("Assistant_Topic")
            Dim sTarget As String = Nothing
            ' When the intro dialog waits for the user, the check reads its target language code
            ' and confirms it.
            Dim oTimer As Timer = Answer(sShown, Nothing, GetType(frmDL_TopicIntro), Sub(oIntro)
                                                                                          sTarget = CStr(DataAdmin2.Member(oIntro, "msTrgLngcode"))
                                                                                          CType(DataAdmin2.Member(oIntro, "cmdOK"), Button).PerformClick()
                                                                                      End Sub)
            ' The click is raised on the target column (cell 2) of the single row, as a click on
            ' its cell button.
            DataAdmin2.Invoke(oGrid.FindForm(), "moDL_UltraGrid_ClickCellButton", oGrid, New Infragistics.Win.UltraWinGrid.CellEventArgs(oGrid.Rows(0).Cells(2)))
            oTimer.Stop()
            ' The code is built from the French target as an underscore followed by "fr".
            Assert.Equal("_fr", sTarget)
            ' The first message box shown comes from the failed OLE DB read.
            Assert.Contains("OleDb", sShown(0))
        Finally
            mo.CloseTabs("DL")
        End Try
    End Sub
End Class
