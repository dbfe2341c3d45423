Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>One test per job of the Data Admin shell, through its own code as the main window joins it.</summary>
<Collection("DataAdmin")>
Public Class ShellJobTests
    ''' <summary>
    ''' The shared application from the "DataAdmin" collection. Every test here drives the same main
    ''' window, so preferences, globals, tabs and files changed by one test are still there for the
    ''' next one unless the test puts them back.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2

    ''' <summary>
    ''' xUnit passes the collection fixture in through the constructor, and mo is set only here.
    ''' </summary>
    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
    End Sub

    ''' <summary>
    ''' Keeps only the XPTaskBox children of the private panelLeftMain panel, which is read by
    ''' reflection. Other controls on that panel are skipped, so the start test counts task boxes
    ''' alone.
    ''' </summary>
    Private Function TaskBoxes() As List(Of Control)
        Dim oList As New List(Of Control)
        For Each oCtrl As Control In CType(DataAdmin2.Member(mo.Main, "panelLeftMain"), Control).Controls
            If TypeOf oCtrl Is SteepValley.Windows.Forms.ThemedControls.XPTaskBox Then oList.Add(oCtrl)
        Next
        Return oList
    End Function

    ''' <summary>
    ''' Compares each page's Tag, as a string, with a module code such as "DSR", and returns the
    ''' first page that matches. It returns Nothing when no tab carries the code, which the
    ''' tab-closing test relies on.
    ''' </summary>
    Private Function TabFor(ByVal sCode As String) As TabPage
        For Each oPage As TabPage In CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).TabPages
            If CStr(oPage.Tag) = sCode Then Return oPage
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub StartShowsTheMainWindowWithItsTaskBoxesAndTheHomePage()
        Assert.Equal("GaltaRio 5.0 Data Admin", mo.Main.Text)
        Assert.Equal("File", CType(DataAdmin2.Member(mo.Main, "mnuFile"), MenuItem).Text)
        ' Eleven task boxes are expected, the same count as the characters in the module switch
        ' string that the next test writes and restores.
        Assert.Equal(11, TaskBoxes().Count)
        Assert.All(TaskBoxes(), Sub(oBox) Assert.True(oBox.Visible))
        Assert.Equal("Data Exchange", CType(DataAdmin2.Member(mo.Main, "xpTB_DEX"), SteepValley.Windows.Forms.ThemedControls.XPTaskBox).HeaderText)
        Assert.Contains(mo.Main.MdiChildren, Function(oForm) oForm.Name = "frmHome")
        ' garrDTForms is a two-dimensional array. Column 0 holds a step's form name and column 1
        ' its caption, so row 0 is the first Template step.
        Assert.Equal("frmDT_Indicator", CType(DataAdmin2.G("garrDTForms"), String(,))(0, 0))
        Assert.Equal("Step 1 - Indicators", CType(DataAdmin2.G("garrDTForms"), String(,))(0, 1))
    End Sub

    <Fact>
    Public Sub ModuleSwitchesOfPrefHideTheirTaskBoxes()
        ' One character per position. With 0 in the second and last places, the test expects
        ' xpTB_DE and xpTB_DEX hidden and xpTB_DT still shown.
        mo.SetPref("module", "mod_avl", "10111111110")
        Try
            ' The preferences are loaded into the globals first and then applied to the window.
            ' Applying without reloading would use the switch values that were loaded before.
            DataAdmin2.Run("AppGeneral", "LoadPrefrences")
            mo.Main.ApplyUserPreferences()
            Assert.False(CType(DataAdmin2.Member(mo.Main, "xpTB_DE"), Control).Visible)
            Assert.False(CType(DataAdmin2.Member(mo.Main, "xpTB_DEX"), Control).Visible)
            Assert.True(CType(DataAdmin2.Member(mo.Main, "xpTB_DT"), Control).Visible)
        Finally
            ' All ones are written back and reapplied, so later tests again see all eleven boxes
            ' visible.
            mo.SetPref("module", "mod_avl", "11111111111")
            DataAdmin2.Run("AppGeneral", "LoadPrefrences")
            mo.Main.ApplyUserPreferences()
        End Try
    End Sub

    <Fact>
    Public Sub DailyUpdateCheckRecordsTodayWhenAutoUpdateIsOn()
        ' Auto-update is turned on and the last-update date is cleared, so the check has to store
        ' a new date. The assertion then compares that date with today and ignores the time.
        mo.SetPref("pi", "piau", "True", "pilaudt", "")
        Try
            DataAdmin2.Run("AppGeneral2", "CheckUpdateCall")
            Assert.Equal(Date.Today, CDate(mo.Pref("pi", "pilaudt")).Date)
        Finally
            ' Only piau is switched back; pilaudt keeps the date that the check wrote.
            mo.SetPref("pi", "piau", "False")
        End Try
    End Sub

    <Fact>
    Public Sub AModuleRunsInOneTabAndItsFormComesBackWhenTheTabIsSelected()
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DSR")
        ' Running the same module a second time must reuse its tab, so exactly one tab tagged DSR
        ' is expected.
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DSR")
        Dim oTab As TabPage = TabFor("DSR")
        Assert.NotNull(oTab)
        Assert.Equal(1, CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).TabPages.Cast(Of TabPage)().Count(Function(p) CStr(p.Tag) = "DSR"))
        ' The module's last active form is kept in a global, and that is the form shown again when
        ' its tab is selected later.
        Assert.Equal("frmDSR_DataSummaryReport", DataAdmin2.G("gsDSR_LastActiveForm"))

        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DRC")
        Dim oDSR As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDSR_DataSummaryReport")
        Dim oDRC As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDRC_RangeCheckReport")
        Assert.True(oDRC.Visible)
        ' Selecting the tab raises its change event through the message loop. DoEvents lets that
        ' handler run before visibility is checked: the DSR form is shown again and the DRC form
        ' is hidden.
        CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).SelectedTab = oTab
        Application.DoEvents()
        Assert.True(oDSR.Visible)
        Assert.False(oDRC.Visible)
    End Sub

    <Fact>
    Public Sub TheDataExchangeBoxListsTheExchangeToolsAndStartsOneWithTheAdminFolder()
        Dim oBox As Control = CType(DataAdmin2.Member(mo.Main, "xpTB_DEX"), Control)
        Assert.Contains(oBox.Controls.Cast(Of Control)(), Function(c) TypeOf c Is LinkLabel AndAlso c.Name = "Tool.exe")

        ' Compiles a small C# program into the DataExchange folder. It writes its arguments joined
        ' by "|" to args.txt, which shows exactly how InvokeExecutable started it.
        Dim sOut As String = mo.AppDir & "/args.txt"
        Dim oParams As New System.CodeDom.Compiler.CompilerParameters()
        oParams.GenerateExecutable = True
        oParams.OutputAssembly = mo.AppDir & "/DataExchange/Echo.exe"
        Dim oResult = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(oParams, _
            "class P { static void Main(string[] a) { System.IO.File.WriteAllText(@""" & sOut & """, string.Join(""|"", a)); } }")
        Assert.Empty(oResult.Errors)
        ' InvokeExecutable takes the program to start from the sender's Name, so a bare LinkLabel
        ' named Echo.exe is enough to start it.
        Dim oLink As New LinkLabel With {.Name = "Echo.exe"}
        DataAdmin2.Invoke(mo.Main, "InvokeExecutable", oLink, EventArgs.Empty)
        ' Expected arguments are "/a" and then the app directory, so an app directory of /tmp/x
        ' gives "/a|/tmp/x".
        Assert.Equal("/a|" & mo.AppDir, WrittenText(sOut))
    End Sub

    ''' <summary>Makes sFile a script that writes the path it was started as to sOut.</summary>
    Private Shared Sub WriteRecorder(ByVal sFile As String, ByVal sOut As String)
        ' The script echoes $0, the path it was started as, so a test can tell which file the
        ' system chose. WaitForExit makes sure the file is executable before anything tries to
        ' start it.
        File.WriteAllText(sFile, "#!/bin/sh" & vbLf & "echo ""$0"" > """ & sOut & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & sFile & """").WaitForExit()
    End Sub

    ''' <summary>What a program that the system started wrote to sOut, once the file is there (waiting up to 20 seconds).</summary>
    Private Shared Function WrittenText(ByVal sOut As String) As String
        ' Polls every 100 ms for up to 20 seconds. If the file never appears, ReadAllText throws
        ' FileNotFoundException and the test fails.
        Dim dtEnd As Date = Date.Now.AddSeconds(20)
        While Not File.Exists(sOut) AndAlso Date.Now < dtEnd
            Threading.Thread.Sleep(100)
        End While
        Return File.ReadAllText(sOut)
    End Function

    <Fact>
    Public Sub ClosingATabClosesItsModuleForms()
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DRC")
        Dim oTab As TabPage = TabFor("DRC")
        ' Removing the tab must also close the module's forms and reset gsDRC_LastActiveForm to an
        ' empty string.
        DataAdmin2.Invoke(mo.Main, "RemoveTabPage", oTab)
        Application.DoEvents()
        Assert.Null(TabFor("DRC"))
        Assert.DoesNotContain(mo.Main.MdiChildren, Function(f) f.Name = "frmDRC_RangeCheckReport")
        Assert.Equal("", DataAdmin2.G("gsDRC_LastActiveForm"))
    End Sub

    <Fact>
    Public Sub PropertiesAreWrittenToPrefAndReadBack()
        ' The current flag is flipped, so the test sees a change whatever value the earlier tests
        ' left.
        Dim bWanted As Boolean = Not CBool(DataAdmin2.G("gbBigToolBar"))
        ' The menu handler opens the Properties dialog modally. The callback sets the checkbox and
        ' a page size of 45, then clicks OK, which writes both to the preferences.
        WithDialogs(Sub(oProps)
                        CType(DataAdmin2.Member(oProps, "chkBigToolBar"), CheckBox).Checked = bWanted
                        CType(DataAdmin2.Member(oProps, "txtPagesize"), TextBox).Text = "45"
                        CType(DataAdmin2.Member(oProps, "cmdOK"), Button).PerformClick()
                    End Sub, Sub() DataAdmin2.Invoke(mo.Main, "mnuFile_Click", DataAdmin2.Member(mo.Main, "mnuProperties"), EventArgs.Empty))

        ' Preferences hold strings, so the Boolean is compared through ToString, giving "True" or
        ' "False".
        Assert.Equal(bWanted.ToString, mo.Pref("general", "big_toolbar"))
        Assert.Equal("45", mo.Pref("general", "page_size"))
        ' Reloading reads the stored values back into gbBigToolBar and into the page size of the
        ' shared goUserSelection field of DE_Module, which is reached by reflection.
        DataAdmin2.Run("AppGeneral", "LoadPrefrences")
        Assert.Equal(bWanted, CBool(DataAdmin2.G("gbBigToolBar")))
        Dim oSel As Object = DataAdmin2.T("DE_Module").GetField("goUserSelection").GetValue(Nothing)
        Assert.Equal(45, CInt(oSel.PageSize))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductNameAndVersion()
        Dim sTexts() As String = Nothing
        WithDialogs(Sub(oAbout)
                        ' The texts are captured inside the callback because OK closes the dialog
                        ' before the menu action returns.
                        sTexts = {oAbout.GetType().Name, CType(DataAdmin2.Member(oAbout, "lblAppName"), Label).Text, CType(DataAdmin2.Member(oAbout, "lblAppVersion"), Label).Text, CType(DataAdmin2.Member(oAbout, "txtDisclaimer"), Control).Text}
                        CType(DataAdmin2.Member(oAbout, "btnOk"), Button).PerformClick()
                    End Sub, Sub() DataAdmin2.Invoke(mo.Main, "mnuAbout_Click", DataAdmin2.Member(mo.Main, "mnuAbout"), EventArgs.Empty))
        Assert.Equal("frmAbout", sTexts(0))
        Assert.Equal("GaltaRio 5.0 Data Admin", sTexts(1))
        ' Only the start of the version label is fixed; whatever follows "(" is not checked.
        Assert.StartsWith("Version - 5.0 (", sTexts(2))
        Assert.Equal("This program is provided as is, without warranty of any kind.", sTexts(3))
    End Sub

    <Fact>
    Public Sub HelpContentsStartsTheHelpFileOfTheLanguageOrElseTheEnglishOne()
        ' The system starts the help file; here it is a script that records the path it was started as.
        Dim sHelp As String = DataAdmin2.G("gsFldrContent").ToString & "Help/"
        Dim sOut As String = mo.AppDir & "/help.txt"
        Directory.CreateDirectory(sHelp)
        ' Only an English help file exists, so any language without its own file has to fall back
        ' to it.
        WriteRecorder(sHelp & "GaltaRio Data Admin en.chm", sOut)
        Dim sLng As String = DataAdmin2.G("gsAppLngCode").ToString
        Try
            DataAdmin2.SetG("gsAppLngCode", "en")
            ' With language "en", GetFileName builds the path from the help folder and the
            ' help_file_name and help_file_ext preferences.
            Assert.Equal(sHelp & "GaltaRio Data Admin en.chm", DataAdmin2.Run("AppGeneral2", "GetFileName", sHelp, "help_file_name", "help_file_ext"))
            ' French has no file here, so the menu handler is expected to start the English file,
            ' which the recorder then reports.
            DataAdmin2.SetG("gsAppLngCode", "fr")
            DataAdmin2.Invoke(mo.Main, "mnuContent_Click", DataAdmin2.Member(mo.Main, "mnuContent"), EventArgs.Empty)
            Assert.Equal(sHelp & "GaltaRio Data Admin en.chm", WrittenText(sOut).Trim)
            ' With no help file at all there is nothing to start.
            File.Delete(sHelp & "GaltaRio Data Admin en.chm")
            ' With no help file at all, GetFileName returns an empty string.
            Assert.Equal("", DataAdmin2.Run("AppGeneral2", "GetFileName", sHelp, "help_file_name", "help_file_ext"))
        Finally
            ' The language code is put back and the recorder removed even when an assertion has
            ' failed.
            DataAdmin2.SetG("gsAppLngCode", sLng)
            File.Delete(sHelp & "GaltaRio Data Admin en.chm")
        End Try
    End Sub

    <Fact>
    Public Sub SupportHandsTheMailtoLinkToTheSystem()
        ' The system looks the link up as a program on PATH first; one named after it records its start.
        Dim sBin As String = mo.AppDir & "/mailbin"
        Dim sOut As String = mo.AppDir & "/mail.txt"
        Directory.CreateDirectory(sBin)
        ' The script is named exactly like the whole mailto link, so a lookup of the link on PATH
        ' finds it.
        WriteRecorder(sBin & "/mailto:support@helpdesk.example", sOut)
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The folder is put first, with ':' as the Unix path separator, so it is searched before
        ' any other.
        Environment.SetEnvironmentVariable("PATH", sBin & ":" & sPath)
        Try
            DataAdmin2.Invoke(mo.Main, "mnuHelpDesk_Click", mo.Main, EventArgs.Empty)
            Assert.Equal(sBin & "/mailto:support@helpdesk.example", WrittenText(sOut).Trim)
        Finally
            ' PATH is restored whatever the outcome, since every later process start in this run
            ' would otherwise search the recorder folder first.
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

    ''' <summary>Language → New, interface strings from a small English file into French: the translation grid, active in the main window.</summary>
    Private Function OpenTranslationGrid() As DataTable
        ' Writes a two-item English language file. The DOCTYPE makes id an ID attribute, and the
        ' second value "Aply" is the word that the spelling test corrects.
        File.WriteAllText(mo.AppDir & "/Language/DI_Shell [en].xml", "<?xml version=""1.0""?><!DOCTYPE language [<!ELEMENT language (item*)><!ELEMENT item EMPTY><!ATTLIST item id ID #REQUIRED value CDATA #REQUIRED>]>" & _
            "<language><item id=""ABOUT"" value=""About"" /><item id=""APPLY"" value=""Aply"" /></language>")
        ' Walks the New Language wizard: open it, Next, choose the English file, Next, choose
        ' French, Next. Each call goes to the active MDI child because every Next replaces the
        ' active step form.
        DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_New"), Nothing)
        DataAdmin2.Invoke(mo.Main.ActiveMdiChild, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        DataAdmin2.Member(mo.Main.ActiveMdiChild, "DI5_SelectionList").diprop_SetSelectedItems = "DI_Shell [en].xml"
        DataAdmin2.Invoke(mo.Main.ActiveMdiChild, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        DataAdmin2.Member(mo.Main.ActiveMdiChild, "DI5_SelectionList").diprop_SetSelectedItems = "DI_French [fr]"
        DataAdmin2.Invoke(mo.Main.ActiveMdiChild, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.Equal("frmDL_TranslateLanguage", mo.Main.ActiveMdiChild.Name)
        ' Rows follow the file's items. Column 1 holds the source text and column 2 the
        ' translation, which starts as "#" plus the source, for example "#Aply".
        Return CType(DataAdmin2.Member(mo.Main.ActiveMdiChild, "moDL_UltraGrid").DataSource, DataTable)
    End Function

    ''' <summary>
    ''' The language file is removed and the DL tabs closed, so the next test opens a fresh
    ''' translation.
    ''' </summary>
    Private Sub CloseTranslation()
        File.Delete(mo.AppDir & "/Language/DI_Shell [en].xml")
        mo.CloseTabs("DL")
    End Sub

    ''' <summary>
    ''' Runs the action while a timer hands each dialog that opens to oAnswer once. Message boxes are
    ''' cancelled or closed, so that a question to close the main window is answered No.
    ''' </summary>
    Private Shared Sub WithDialogs(ByVal oAnswer As Action(Of Form), ByVal oAction As Action)
        ' oDone makes sure each dialog is handled once, even though the timer fires every 200 ms
        ' while the dialog stays open.
        Dim oDone As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread, so it keeps running inside the modal loop
        ' of the dialog that the action opened.
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        ' The list is copied with ToList before the loop, because
                                        ' closing a form changes Application.OpenForms.
                                        If Not oForm.Visible OrElse oForm.IsMdiChild OrElse TypeOf oForm Is frmMain OrElse oDone.Contains(oForm) Then Continue For
                                        oDone.Add(oForm)
                                        ' A message box that has a Cancel button is cancelled, any
                                        ' other message box is closed, and every other form is
                                        ' passed to oAnswer.
                                        If TypeOf oForm Is DI5_MessageBox.frmMessage AndAlso oForm.Controls.Find("btnCancel", True).Length > 0 Then
                                            CType(oForm.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                                        ElseIf TypeOf oForm Is DI5_MessageBox.frmMessage OrElse oForm.GetType().Name = "MessageBoxForm" Then
                                            oForm.Close()
                                        Else
                                            oAnswer(oForm)
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Try
            oAction()
        Finally
            ' Disposing stops the timer, so dialogs opened after the action are no longer
            ' answered.
            oTimer.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SpellingChangesTheMisspeltWordInTheOpenGrid()
        ' An error left to the message loop makes Mono close the main window: Mono's RichTextBox
        ' threw one as the spelling dialog opened on text with spaces in a font that it had laid out
        ' before (here by the first cell's dialog).
        Dim oErrors As New List(Of Exception)
        ' Exceptions on the UI thread are collected instead of reaching the default handler, so
        ' the test can assert that none occurred.
        Dim oOnError As New Threading.ThreadExceptionEventHandler(Sub(sender, e) oErrors.Add(e.Exception))
        AddHandler Application.ThreadException, oOnError
        Try
            Dim oDt As DataTable = OpenTranslationGrid()
            Assert.Equal("#Aply", oDt.Rows(1)(2))
            ' Both rows get the same misspelt text, so the spelling run has to change the word in
            ' two cells.
            oDt.Rows(0)(2) = "Aply the program"
            oDt.Rows(1)(2) = "Aply the program"
            ' The frmSpelling dialog is confirmed with OK. For each word, the checker then picks
            ' "Apply" from its suggestions and clicks Change.
            WithDialogs(Sub(oForm)
                            If TypeOf oForm Is frmSpelling Then
                                CType(DataAdmin2.Member(oForm, "cmdOK"), Button).PerformClick()
                            ElseIf TypeOf oForm Is frmWordSpellChecker Then
                                CType(DataAdmin2.Member(oForm, "lstBxSuggestion"), ListBox).SelectedItem = "Apply"
                                CType(DataAdmin2.Member(oForm, "cmdChange"), Button).PerformClick()
                            End If
                        End Sub, Sub() CType(DataAdmin2.Member(mo.Main, "mnuSpelling"), MenuItem).PerformClick())
            Assert.Equal("Apply the program", oDt.Rows(0)(2))
            Assert.Equal("Apply the program", oDt.Rows(1)(2))
            Assert.Empty(oErrors)
        Finally
            RemoveHandler Application.ThreadException, oOnError
            CloseTranslation()
        End Try
    End Sub

    <Fact>
    Public Sub FindAndReplaceAllChangesTheTranslatedColumnOfTheOpenGrid()
        Try
            Dim oDt As DataTable = OpenTranslationGrid()
            Dim sLabels() As String = Nothing
            WithDialogs(Sub(oForm)
                            ' The label texts are read from the open dialog and compared with the
                            ' expected English texts at the end.
                            sLabels = {"lblFindWhat", "lblReplaceWith", "chkBoxMatchCase", "rdBtnTrgLang"}.Select(Function(n) CType(DataAdmin2.Member(oForm, n), Control).Text).ToArray()
                            ' "about" in lower case matches "About" inside "#About" with Match
                            ' case left as it was. Only the match is replaced, giving "#A propos",
                            ' while the source column and the "#Aply" row are left unchanged.
                            CType(DataAdmin2.Member(oForm, "cmbFindText"), ComboBox).Text = "about"
                            CType(DataAdmin2.Member(oForm, "cmbReplaceText"), ComboBox).Text = "A propos"
                            CType(DataAdmin2.Member(oForm, "rdBtnTrgLang"), RadioButton).Checked = True
                            CType(DataAdmin2.Member(oForm, "btnReplaceAll"), Button).PerformClick()
                            CType(DataAdmin2.Member(oForm, "btnClose"), Button).PerformClick()
                        End Sub, Sub() DataAdmin2.Invoke(mo.Main, "mnuFind_Click", mo.Main, EventArgs.Empty))
            Assert.Equal("#A propos", oDt.Rows(0)(2))
            Assert.Equal("About", oDt.Rows(0)(1))
            Assert.Equal("#Aply", oDt.Rows(1)(2))
            Assert.Equal({"Find", "Replace", "Match case", "Translated language"}, sLabels)
        Finally
            CloseTranslation()
        End Try
    End Sub

    <Fact>
    Public Sub ASingleFindInEveryColumnFindsALaterColumnsMatchInAnEarlierRow()
        ' Row 0 is ("x", "cat") and row 1 is ("cat", "x"). The first find selects row 1 in column
        ' A and the second selects row 0 in column B, so the search runs down one column before
        ' moving to the next, and each call continues from the previous match.
        Dim oTable As New DataTable
        oTable.Columns.Add("A") : oTable.Columns.Add("B")
        oTable.Rows.Add("x", "cat") : oTable.Rows.Add("cat", "x")
        Dim oGrid As New Infragistics.Win.UltraWinGrid.UltraGrid With {.DataSource = oTable}
        Dim oFind As New FindAndReplace(oGrid, True)
        ' The find handler works on the grid held in the private field moDataGrid, which is set
        ' here by reflection.
        GetType(FindAndReplace).GetField("moDataGrid", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oFind, oGrid)
        DataAdmin2.Invoke(oFind, "mFrmFindAndReplace_findValue", "cat", frmFindAndReplace.SearchColumn.SourceColumn, False, False, False, False, False, "")
        Assert.True(oGrid.Rows(1).Cells(0).Selected)
        DataAdmin2.Invoke(oFind, "mFrmFindAndReplace_findValue", "cat", frmFindAndReplace.SearchColumn.SourceColumn, False, False, False, False, False, "")
        Assert.True(oGrid.Rows(0).Cells(1).Selected)
    End Sub

    <Fact>
    Public Sub ContextCommandsSelectAndUnselectTheListItems()
        Dim oMenu As ContextMenu = CType(DataAdmin2.Member(mo.Main, "mnuCTX"), ContextMenu)
        Dim oList As New ListView With {.CheckBoxes = True}
        oList.Items.AddRange(New ListViewItem() {New ListViewItem("a"), New ListViewItem("b"), New ListViewItem("c")})
        ' The ContextMenu's private field for the control it was opened on is set to the list, so
        ' the handler acts on this list.
        Dim oSource As FieldInfo = GetType(ContextMenu).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).First(Function(f) f.FieldType Is GetType(Control) AndAlso f.Name.ToLower.Contains("src") OrElse f.Name = "sourceControl")
        oSource.SetValue(oMenu, oList)

        ' Both items go through one handler, which tells them apart by sender: item 1 checks every
        ' list item and item 2 unchecks them all.
        DataAdmin2.Invoke(mo.Main, "mnuCTX_Count_Click", oMenu.MenuItems(1), EventArgs.Empty)
        Assert.All(oList.Items.Cast(Of ListViewItem)(), Sub(i) Assert.True(i.Checked))
        DataAdmin2.Invoke(mo.Main, "mnuCTX_Count_Click", oMenu.MenuItems(2), EventArgs.Empty)
        Assert.All(oList.Items.Cast(Of ListViewItem)(), Sub(i) Assert.False(i.Checked))
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndThenClosesEveryTab()
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DSR")
        DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DRC")
        Dim oClosing As New System.ComponentModel.CancelEventArgs
        ' Answer sets the button for the next confirmation. Cancel must keep the window and its
        ' tabs open, while OK must let the close go on and remove every tab together with its
        ' module forms.
        DataAdmin2.Answer("btnCancel")
        DataAdmin2.Invoke(mo.Main, "frmMain_Closing", mo.Main, oClosing)
        Assert.True(oClosing.Cancel)
        Assert.NotNull(TabFor("DSR"))

        oClosing = New System.ComponentModel.CancelEventArgs
        DataAdmin2.Answer("btnOK")
        DataAdmin2.Invoke(mo.Main, "frmMain_Closing", mo.Main, oClosing)
        Assert.False(oClosing.Cancel)
        Assert.Empty(CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).TabPages)
        Assert.DoesNotContain(mo.Main.MdiChildren, Function(f) f.Name = "frmDSR_DataSummaryReport" OrElse f.Name = "frmDRC_RangeCheckReport")
    End Sub
End Class
