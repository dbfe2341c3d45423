' Drives the main window's module tabs, status bar, side-panel links, and Edit and Help menus.
' RunThisApplication looks up an open module by its tab Tag through AppLoaded, and builds a tab
' and first child form only when none is found. RemoveTabPage reverses this: it clears the
' module's remembered last form, closes the module and drops its tab. FillExecutablesList turns
' every .exe in a folder into a link that starts that file from gsFldrExchange. Spelling runs in
' stages: mnuEdit_Select enables the menu by active form name, and frmSpelling sets flags through
' its events. mnuSpelling_Click then reads those flags to hand the matching grid or tree to a
' Word-based checker, or to open Word's language options on another thread.
Imports Lassalle.Flow
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.data

Imports System.Data.OleDb
Imports ADODB
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Web
Imports System.Threading
Imports System.Runtime.InteropServices

Imports ADOX

Imports GaltaRio.Lib.DI_LibBAL

Partial Public Class frmMain
    Inherits RTLForm

#Region "Starting Applications"
    ''' <summary>
    ''' Opens a module by its short code, such as "DE" or "REG", or brings its tab forward if it is
    ''' already open, so each code gets at most one tab from this path.
    ''' </summary>
    Private Sub RunThisApplication(ByRef sAppName As String)
        ' The current module is recorded before the early exit, so switching to an already open
        ' tab still updates gsCurrentApp.
        gsCurrentApp = sAppName

        Dim oChildFrm As System.Windows.Forms.Form
        Dim oTabPage As TabPage

        ' The tab Tag holds the module code, so a non-Nothing result means the module is already
        ' loaded and nothing new should be built.
        oTabPage = AppLoaded(sAppName)
        If Not oTabPage Is Nothing Then
            Me.TabControlMain.SelectedTab = oTabPage
            Exit Sub
        End If

        'if getting control for the first time, Add MDI & other controls
        mbLoadingNewApp = True
        ' The tab is created before the child form so that AddThisChildForm has a tab for the
        ' module's code to attach to.
        AddNewTabFor(sAppName)
        Select Case sAppName
            Case "DE"
                oChildFrm = New frmDE_Select()
            Case "DT"
                oChildFrm = New frmDT_Indicator()
            Case "DL"
                oChildFrm = New frmDL_TranslateOption()
            Case "DSR"
                oChildFrm = New frmDSR_DataSummaryReport
            Case "DRC"
                oChildFrm = New frmDRC_RangeCheckReport
            Case "DU"
                oChildFrm = New frmDE_UM_Select
            Case "DC"
                oChildFrm = New frmDC_ProductInfo
            Case "MAP"
                oChildFrm = New frmMap_Select
            Case "MDO"
                oChildFrm = New frmMDO_Select
            Case "DG"
                oChildFrm = New frmDG_NewGallery
            ' The registry module opens one of two different forms depending on the gbSDMX flag:
            ' frmSDMXRegistryMaster when it is True, frmDT_UpdateRegistry otherwise.
            Case "REG"
                If gbSDMX Then
                    oChildFrm = New frmSDMXRegistryMaster
                Else
                    oChildFrm = New frmDT_UpdateRegistry
                End If


            Case "REC_SRC"
                oChildFrm = New frmREC_SRC_SelectDB
            Case "DCR"
                oChildFrm = New frmDCR_ReferenceDB
            Case "EXP"
                oChildFrm = New frmEXP_SelectDB
            Case "SPT"
                oChildFrm = New frmSPT_SelectDB
            Case "IMP"
                oChildFrm = New frmIMP_SelectFile
            Case "VALID"
                oChildFrm = New frmDT_selectDB_Validate
            Case "SPL"
                oChildFrm = New frmSPL_SelectDatabase
            Case "OG"
                oChildFrm = New frmOG_Select
        End Select

        ' mbLoadingNewApp is still True at this point and is reset only after the child form is
        ' added and the main tab visibility is adjusted.
        AddThisChildForm(oChildFrm, True)
        HideUnhideMainTab()
        mbLoadingNewApp = False

        SetMainFormText()

    End Sub

    ''' <summary>
    ''' Linear scan of TabControlMain returning the first page whose Tag equals the code, or
    ''' Nothing. Other handlers, such as lnkDE_SaveAs, also use it as an "is this module open" test.
    ''' </summary>
    Private Function AppLoaded(ByVal sAppName As String) As TabPage
        Dim i As Integer
        With TabControlMain
            For i = 0 To .TabCount - 1
                If .TabPages(i).Tag = sAppName Then
                    Return .TabPages(i)
                End If
            Next
        End With

        Return Nothing
    End Function
#End Region

#Region "Manipulation of TabControlMain"

    ''' <summary>
    ''' Adds a page at most once, treating two pages with the same Tag as the same module, then
    ''' shows the control and selects the new page.
    ''' </summary>
    Friend Sub AddTabPage(ByVal tp As TabPage)
        ' Will add to Main Tab Control only if not added previously
        ' This contol is also used to switch between Modules of GaltaRio
        Dim tpGrid As TabPage
        With TabControlMain
            For Each tpGrid In .TabPages
                If tpGrid.Tag = tp.Tag Then
                    'GridTab is already added 
                    Exit Sub
                End If
            Next

            .Visible = True
            .TabPages.Add(tp)
            .SelectedTab = tp
            'Set the font of the tabcontrol same as tab page's font.
            .Font = New System.Drawing.Font(tp.Font.Name, giAppFontSize, CType(giAppFontStyle, System.Drawing.FontStyle))
        End With

    End Sub

    'Removes a tab from Main Tab Control
    Friend Sub RemoveTabPage(ByVal tp As TabPage)
        With TabControlMain
            ' Clearing the module's remembered last active form first means reopening the module
            ' starts fresh rather than restoring a form from the closed session.
            Select Case tp.Tag
                Case "DT"
                    gsDT_LastActiveForm = ""
                Case "DE"
                    gsDE_LastActiveForm = ""
                Case "DL"
                    gsDL_LastActiveForm = ""
                Case "DC"
                    gsDC_LastActiveForm = ""
                Case "DSR"
                    gsDSR_LastActiveForm = ""
                Case "MAP"
                    gsMAP_LastActiveForm = ""
                Case "MDU"
                    gsMDU_LastActiveForm = ""
                Case "MDO"
                    gsMDO_LastActiveForm = ""
                Case "DG"
                    gsDG_LastActiveForm = ""
                Case "REG"
                    gsREG_LastActiveForm = ""
                Case "REC_SRC"
                    gsREC_SRC_LastActiveForm = ""
                Case "DCR"
                    gsDCR_LastActiveForm = ""
                Case "EXP"
                    gsEXP_LastActiveForm = ""
                Case "SPT"
                    gsSPT_LastActiveForm = ""
                Case "IMP"
                    gsIMP_LastActiveForm = ""
                Case "VALID"
                    gsVALID_LastActiveForm = ""
                Case "DRC"
                    gsDRC_LastActiveForm = ""
                Case "UPLOAD"
                    gsUPLD_LastActiveForm = ""
                Case "SPL"
                    gsSPL_LastActiveForm = ""
                Case "OG"
                    gsOG_LastActiveForm = ""
            End Select

            ' The module is closed while its page is still in the collection. The page is removed
            ' afterwards.
            CloseThisApp(tp.Tag)

            .TabPages.Remove(tp)

            ' With no pages left, the whole tab control is hidden, matching AddTabPage, which
            ' makes it visible again on the next add.
            If .TabCount = 0 Then
                .Visible = False
            End If
        End With
    End Sub

#End Region

#Region "Progress statusbar initialization and setting progress value"
    'Sets up the Status bar with required number of panels
    Private Sub InitializeStatusBar()
        'Panel 1
        Dim sBarPanel As New System.Windows.Forms.StatusBarPanel
        'need to fill up the whole bar
        sBarPanel.AutoSize = StatusBarPanelAutoSize.Spring

        Dim sbDateStamp As New System.Windows.Forms.StatusBarPanel()
        sbDateStamp.Text = Format(System.DateTime.Now, "yyyy.MM.dd")
        sbDateStamp.Alignment = HorizontalAlignment.Center
        sbDateStamp.Width = 80

        Dim sbTimeStamp As New System.Windows.Forms.StatusBarPanel()
        sbTimeStamp.Text = System.DateTime.Now.Hour.ToString + ":" + System.DateTime.Now.Minute.ToString
        sbTimeStamp.Alignment = HorizontalAlignment.Center
        sbTimeStamp.Width = 80

        ' A one-second timer is started here. Its handler is not part of this file.
        tmrStatusBar.Interval = 1000
        tmrStatusBar.Start()

        ' Existing panels are cleared first, so calling this again rebuilds the bar with exactly
        ' these three panels rather than adding duplicates.
        With goStatusBar
            .Panels.Clear()
            .Panels.Add(sBarPanel)
            .Panels.Add(sbDateStamp)
            .Panels.Add(sbTimeStamp)
            .ShowPanels = True

            'Keep it in invisible mode.
            .setProgressBar = 0
            .progressBar.Visible = False
        End With
        '  and set the controls that should appear in each panel
        Me.Controls.Add(goStatusBar)
    End Sub

#End Region

#Region "Link Label Click Events"
    ''' <summary>
    ''' Each of these link handlers runs its module's Check…Operations guard first. A False result
    ''' abandons the launch, so the module is neither opened nor brought forward.
    ''' </summary>
    Private Sub lnkDT_Synchronize_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDT_Synchronize.LinkClicked
        If Not CheckCurrentREGOperations() Then
            Exit Sub
        End If

        RunThisApplication("REG")
    End Sub

    Private Sub lnkREC_SRC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkREC_SRC.LinkClicked
        If Not CheckCurrentREC_SRCOperations() Then
            Exit Sub
        End If

        RunThisApplication("REC_SRC")
    End Sub

    Private Sub lnkDCR_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDCR.LinkClicked
        If Not CheckCurrentDCROperations() Then
            Exit Sub
        End If

        RunThisApplication("DCR")
    End Sub

#End Region

#Region "Other Events Controls and Methods "

    Private Sub SplitterMain_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterMain.SplitterMoved
        ' The left panel options are re-laid out whenever the splitter moves, so they follow the
        ' new panel width.
        ResizeLeftPanelOptions()
    End Sub

    Private Sub mnuContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContent.Click

        ' Without the content folder there is no help to look for, so the click does nothing.
        If Not Directory.Exists(gsFldrContent) Then Exit Sub

        Dim sFileName As String

        ' GetFileName is given the Help subfolder and two setting keys. An empty result means no
        ' help file was resolved, and nothing is launched.
        sFileName = GetFileName(gsFldrContent + "Help/", "help_file_name", "help_file_ext")

        If sFileName.Length > 0 Then

            ' Starting through ProcessStartInfo with just the file path lets the shell open the
            ' help file with its associated viewer.
            Dim pi As New ProcessStartInfo(sFileName)
            Dim oProcess As Process

            pi.WindowStyle = ProcessWindowStyle.Normal

            oProcess = Process.Start(pi)

        End If

    End Sub

    Private Sub lnkDE_SaveAs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDE_SaveAs.LinkClicked
        ' All three guards must pass: the DE tab must be open, and both a temporary database path
        ' and the DE database object must exist.
        If AppLoaded("DE") Is Nothing Then Exit Sub 'Exit if DE module not loaded

        If gDE_TempDatabasePath Is Nothing Then Exit Sub 'Check if the TempDatabase path exists
        If goDE_DB Is Nothing Then Exit Sub

        ' The dialog starts in the configured default database folder, falling back to its current
        ' directory, and the file name is cleared so no earlier choice is offered.
        gfrmMain.savetplFile.InitialDirectory = CStr(GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory))
        gfrmMain.savetplFile.FileName = ""
        gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
        If gfrmMain.savetplFile.ShowDialog() = DialogResult.OK Then
            If gfrmMain.savetplFile.FileName = "" Then Exit Sub
            ' The main form is repainted so the closed dialog's area is redrawn before DE_SaveData
            ' starts writing the Access file.
            Me.Refresh()
            DE_SaveData(gfrmMain.savetplFile.FileName, True)

        End If

    End Sub

    'Loads the applications located in the executables folder of GaltaRio
    Private Sub FillExecutablesList(ByVal sExecutablePath As String)
        'Declaring an array for storing the application names
        Dim iCtr As Integer
        ' The array is sized to the number of .exe files, so a folder with none gives an empty
        ' array and no links are created.
        Dim oExes() As String
        Dim oDirExes As DirectoryInfo
        oDirExes = New DirectoryInfo(sExecutablePath)

        ReDim Preserve oExes(oDirExes.GetFiles("*.exe").Length - 1)

        Dim oFile As FileInfo
        For Each oFile In oDirExes.GetFiles("*.exe")
            oExes(iCtr) = oFile.Name
            iCtr = iCtr + 1
        Next

        Dim sTool As String
        ' Each executable becomes a link label whose Name and Text are the bare file name.
        ' InvokeExecutable later rebuilds the full path from that Name.
        For Each sTool In oExes
            Dim oLinkLabel As New LinkLabel
            With oLinkLabel
                .Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                .BackColor = System.Drawing.Color.Transparent
                .LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
                .LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
                .Name = sTool
                .Size = New Size(165, 16)
                .TabIndex = 2
                .TabStop = True
                .Text = sTool
                .Left = 8
                .Height = 16
                ' Labels stack vertically: the first goes at Top 48, and each later one goes 24
                ' pixels (16 height plus 8 gap) below the panel's last control, giving 48, 72, 96
                ' for three files.
                If xpTB_DEX.Controls.Count = 0 Then
                    .Top = 48
                Else
                    'Set it to the top of the last label in the collection + LinkLabelHeight + 8 (spacing)
                    .Top = xpTB_DEX.Controls.Item(xpTB_DEX.Controls.Count - 1).Top + 16 + 8
                End If
            End With
            ' The handler is attached per label. One method serves every link and tells them apart
            ' by the sender's Name.
            AddHandler oLinkLabel.Click, AddressOf InvokeExecutable
            xpTB_DEX.Controls.Add(oLinkLabel)
        Next
        sExecutablePath = Nothing
        oExes = Nothing
    End Sub

    ''' <summary>
    ''' Runs the clicked tool from gsFldrExchange, not from the folder the list was built from, and
    ''' silently does nothing when no file of that name exists there.
    ''' </summary>
    Private Sub InvokeExecutable(ByVal sender As Object, ByVal e As System.EventArgs)
        System.Threading.Thread.Sleep(1000)

        'Check for this before invoking the exe
        If Not File.Exists(gsFldrExchange & CType(sender, LinkLabel).Name) Then
            Exit Sub
        End If
        Dim oProcess As New System.Diagnostics.Process()
        'To pass the current application path to the exchange tools
        System.Diagnostics.Process.Start(gsFldrExchange & CType(sender, LinkLabel).Name, "/a " & gsAppPath)
    End Sub

    Private Sub mnuHelpDesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpDesk.Click
        ' Opens the default mail client on a fixed help desk address, with no subject or body.
        OpenEmail("support@helpdesk.example")
    End Sub

    ''' <summary>
    ''' Builds a mailto link and hands it to the shell. For an address with subject "Hi" and body
    ''' "Text", the result is "mailto:&lt;address&gt;?subject=Hi&amp;body=Text". Returns False only
    ''' when Process.Start throws.
    ''' </summary>
    Public Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean

        Dim EmailReturn As Boolean        ' Return Value
        Dim EmailString As String         ' Link String

        EmailReturn = True                ' No Errors

        ' Start Link String
        EmailString = EmailAddress
        ' Add Mailto if not present
        If LCase(Strings.Left(EmailString, 7)) <> "mailto:" Then
            EmailString = "mailto:" + EmailString
        End If

        ' Add Subject if present
        If Subject <> "" Then
            EmailString = EmailString + "?subject=" + Subject
        End If

        ' Add Body if present
        If Body <> "" Then
            ' The body uses "?" when it is the first query parameter and "&" when a subject came
            ' before it. With no subject, the link is "mailto:<address>?body=Text".
            EmailString = EmailString & IIf(Subject = "", "?", "&")
            EmailString = EmailString + "body=" + Body
        End If

        Try
            ' Call API To Start Email
            Process.Start(EmailString)

        Catch
            EmailReturn = False

        End Try

        OpenEmail = EmailReturn

    End Function

    ''' <summary>
    ''' Runs whenever the Edit menu is selected, so Find and Spelling reflect the currently active
    ''' child form each time the menu opens.
    ''' </summary>
    Private Sub mnuEdit_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Select
        Dim stabName As String

        ' These items are only ever hidden here, never shown again, when their feature flags are
        ' False.
        If Not gbPiSpellChecker Then
            mnuSpelling.Visible = False
        End If
        If Not gbPiFindAndReplace Then
            mnuFind.Visible = False
        End If

        ' With no active child form there is nothing to search or check, so both items are
        ' disabled before the name lookup, which needs a form.
        If gfrmMain.ActiveMdiChild Is Nothing Then
            mnuFind.Enabled = False
            mnuSpelling.Enabled = False
            Exit Sub
        End If

        stabName = gfrmMain.ActiveMdiChild.Name.ToUpper

        ' Names are compared in upper case against the active child form. Spelling is enabled for
        ' exactly the eight forms that mnuSpelling_Click can spell-check.
        Select Case stabName
            Case "FRMDT_INDICATOR", "FRMDT_UNIT", "FRMDT_SG_SEX", _
                  "FRMDT_SG_OTHERS", "FRMDT_SG_LOCATION", "FRMDL_TRANSLATELANGUAGE"

                mnuFind.Enabled = True
                mnuSpelling.Enabled = True
            ' Area names and classifications are tree views, so only spelling applies. Map areas
            ' get Find only.
            Case "FRMDT_AREANAMES", "FRMDT_INDCLASSIFICATIONS"
                mnuFind.Enabled = False
                mnuSpelling.Enabled = True
            Case "FRMMAP_AREA"
                mnuFind.Enabled = True
                mnuSpelling.Enabled = False
            Case Else
                mnuFind.Enabled = False
                mnuSpelling.Enabled = False
        End Select

    End Sub

#End Region
#Region "Spell Check "
    ' the following functions are used to activate the 
    ' spell checker form.
    ' the word object is an instance of the MSword app.

    Private Sub moFrmSpelling_evt_OKClicked() Handles moFrmSpelling.evt_OKClicked
        mbShowSpelling = True
    End Sub
    Private Sub moFrmSpelling_evt_OptionsClicked() Handles moFrmSpelling.evt_OptionsClicked
        mbShowSpellingOptions = True
    End Sub

    ''' <summary>
    ''' Gives a grid or tree the shared spelling context menu. The spelling, find/replace and
    ''' separator items are always hidden, and the first two items and Select All vary with the
    ''' control type.
    ''' </summary>
    Public Sub setSpellContextMnu(ByRef obj As Object)

        ' obj is typed Object, so this assignment is late-bound and relies on the passed control
        ' having a contextMenu property.
        obj.contextMenu = mnuCTXSpell
        mnuCTX_Spelling.Visible = False
        mnuCTX_Spelling_NeT.Visible = False
        mnuCTX_FindReplace.Visible = False
        mnuCTX_Splitter.Visible = False

        ' For tree views the first two context items are hidden. For UltraGrids they are shown.
        ' For any other type, their visibility is left as it was.
        If TypeOf obj Is RTLTreeView Then
            mnuCTXSpell.MenuItems(0).Visible = False
            mnuCTXSpell.MenuItems(1).Visible = False

        ElseIf TypeOf obj Is Infragistics.Win.UltraWinGrid.UltraGrid Then
            mnuCTXSpell.MenuItems(0).Visible = True
            mnuCTXSpell.MenuItems(1).Visible = True

            ' On the translate-language form the grid's Select All item is hidden. Every other
            ' UltraGrid keeps it visible.
            If CType(obj, Infragistics.Win.UltraWinGrid.UltraGrid).FindForm.Name.ToUpper = "FRMDL_TRANSLATELANGUAGE" Then
                mnuCTX_SelectAll1.Visible = False
            Else
                mnuCTX_SelectAll1.Visible = True
            End If
        End If

    End Sub

    Private Sub mnuSpelling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpelling.Click
        If gfrmMain.ActiveMdiChild Is Nothing Then Exit Sub

        ' Both flags are reset before the dialog opens, so choices from an earlier run cannot
        ' trigger checking or options this time.
        mbShowSpelling = False
        mbShowSpellingOptions = False
        moFrmSpelling = New frmSpelling()
        moFrmSpelling.ShowDialog()
        ' The dialog is disposed before acting on the flags. Only the flags set by its events
        ' carry the user's choice forward.
        moFrmSpelling.Dispose()

        If mbShowSpelling Then
            ' This list must match the forms that mnuEdit_Select enables Spelling for. A name
            ' enabled there but missing here would silently do nothing.
            Select Case gfrmMain.ActiveMdiChild.Name.ToUpper
                Case "FRMDT_INDICATOR"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_Indicator).UltraGridInd)
                Case "FRMDT_UNIT"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_Unit).UltraGridUnit)
                Case "FRMDT_SG_SEX"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_SG_Sex).UltraGridSex)
                Case "FRMDT_SG_OTHERS"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_SG_Others).UltraGridOthers)
                Case "FRMDT_AREANAMES"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_AreaNames).trvAreas)
                Case "FRMDT_INDCLASSIFICATIONS"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_IndClassifications).trvClassification)
                Case "FRMDT_SG_LOCATION"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDT_SG_Location).UltraGridLoc)
                Case "FRMDL_TRANSLATELANGUAGE"
                    showSpellChecker(CType(gfrmMain.ActiveMdiChild, frmDL_TranslateLanguage).moDL_UltraGrid)
                ' An unlisted form exits here, which also skips the options step below even if
                ' Options was chosen.
                Case Else
                    Exit Sub
            End Select
        End If

        ' Options can run after a spell check or on its own, and it goes through the same guarded
        ' handler as the context menu item.
        If mbShowSpellingOptions Then
            Call mnuCTX_Spelling_NeT_Click(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Creates the Word application on first use, runs one WordSpellChecker pass over the given
    ''' grid or tree, then disposes the checker and drops the Word reference.
    ''' </summary>
    Private Sub showSpellChecker(ByRef oObject As Object)
        Try
            If IsNothing(moWord) Then
                moWord = New Word.ApplicationClass()
            End If


            Dim oSpellCheck As New WordSpellChecker(oObject, moWord, Nothing)
            oSpellCheck.StartSpellChecker("")
            oSpellCheck.Dispose()
            moWord = Nothing

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    Private Sub mnuCTX_Spelling_NeT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCTX_Spelling_NeT.Click
        ' mbOptionDialogOpen keeps a second options thread from starting while one is still
        ' running. setSpellingOptions clears it in its Finally block.
        If Not mbOptionDialogOpen Then
            Dim oThreadSetOptions As New Threading.Thread(AddressOf setSpellingOptions)
            ' we need to set Option dialog on another thread so as Message loop
            ' can be avoided in this thread and spelling dialog can be called in background
            ' without any unwanted exceptions
            oThreadSetOptions.Start()
            mbOptionDialogOpen = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It opens Word's Language dialog on a hidden blank document, then
    ''' closes that document without saving and releases it whether or not the dialog succeeded.
    ''' </summary>
    Private Sub setSpellingOptions()
        Dim oWrd As Word.Document
        Dim oDialogs As Word.Dialog
        Try

            If IsNothing(moWord) Then
                moWord = New Word.ApplicationClass()
            End If
            ' The Language dialog needs an active document to act on, so a new blank one is added
            ' and its window hidden from the user.
            oWrd = moWord.Documents.Add()
            oWrd.Activate()
            oWrd.ActiveWindow.Visible = False

            'create instance of Language dialog
            oDialogs = moWord.Dialogs.Item(Word.WdWordDialog.wdDialogToolsLanguage)

            oDialogs.Show()
            oDialogs.Update()
            oWrd.ActiveWindow.Visible = False

        Catch ex As Exception
            MsgBox(ex.ToString, , Nothing)
        Finally
            If oWrd IsNot Nothing Then
                ' The cast to Word._Document selects the Close method rather than the Close event
                ' on the interop Document type. Passing False closes without saving the temporary
                ' document.
                CType(oWrd, Word._Document).Close(False)
                Marshal.ReleaseComObject(oWrd)
                GC.SuppressFinalize(oWrd)
                oWrd = Nothing
            End If
            ' Clearing the flag in Finally means a failed or cancelled options dialog still lets
            ' the next request start a new thread.
            mbOptionDialogOpen = False
        End Try

    End Sub
#End Region

End Class
