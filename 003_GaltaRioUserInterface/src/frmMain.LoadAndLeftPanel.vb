' Sets up the main window's left navigation panel and routes its links and the application tab
' strip to the module-launch code. On load, each task box in the left panel is themed, its link
' labels are aligned, and its height is taken from its visible links; then the boxes are collapsed
' and stacked through the expand/collapse handler. Link handlers first run a
' CheckCurrent...Operations guard, record the requested operation in shared global flags, then
' call RunThisApplication with a module tag. Tab pages carry that same tag, which the
' tab-selection handler reads back to pick the child form to show.
Imports System.IO
Imports System.Xml

Imports Infragistics.Win.UltraWinGrid

Imports Microsoft.Office.Interop

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.UserAuthentication.clsUserAdmin
Imports RegistryUpdateUI

Partial Public Class frmMain
    Inherits RTLForm

#Region " Fields "

#End Region ' Fields

#Region " Form Load & Resize "

    ''' <summary>
    ''' Loading order matters: links are hidden before the height pass so hidden links take no
    ''' space, and the boxes are sized before they are collapsed and stacked.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FillExecutablesList(AppGeneral.gsFldrExchange)
        SetMainFormText()

        ' A link hidden here is skipped by the height sum below, because only visible links add to
        ' a box's height.
        If Not gbPiSpellChecker Then LnkSPL.Visible = False
        If gbPiOnlineGallery = False Then lnlOG_New.Visible = False

        ' Set the left panel items
        panelLeftMain.AutoScroll = True

        ' Box height is a 48-pixel base plus, for each visible link, its height and an 8-pixel
        ' gap. For example, three visible 16-pixel links give 48 + 3 × (16 + 8) = 120.
        Dim liHeight As Integer = 8
        Dim liMainHeight As Integer = 48
        Dim ctrl As Control
        Dim xpTB_Main As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        For Each ctrl In panelLeftMain.Controls
            If TypeOf ctrl Is SteepValley.Windows.Forms.ThemedControls.XPTaskBox Then

                xpTB_Main = CType(ctrl, SteepValley.Windows.Forms.ThemedControls.XPTaskBox)
                ' Modified to change color as per user need 
                liMainHeight = 48
                ' liMainHeight is reset to the base before each box, so heights from earlier boxes
                ' do not carry over.
                With xpTB_Main
                    .ThemeFormat.BodyColor = Color.FromArgb(247, 247, 247)
                    .ThemeFormat.HeaderTextColor = Color.Black
                    .ThemeFormat.HeaderTextHighlightColor = Color.Gray
                    .ThemeFormat.LeftHeaderColor = Color.White
                    .ThemeFormat.RightHeaderColor = Color.FromArgb(208, 208, 208)

                    .Left = 5
                    Dim xpTB_SubCtrl As Control
                    Dim xpTB_Item As System.Windows.Forms.LinkLabel
                    For Each xpTB_SubCtrl In .Controls

                        If TypeOf xpTB_SubCtrl Is System.Windows.Forms.LinkLabel Then
                            xpTB_Item = CType(xpTB_SubCtrl, System.Windows.Forms.LinkLabel)

                            With xpTB_Item
                                .Left = 8

                                If .Visible Then liMainHeight = liMainHeight + .Height + liHeight
                            End With
                        End If
                    Next

                    .Height = liMainHeight
                    ' The box fills the panel, with 5 pixels on the left and 10 on the right.
                    ' ResizeLeftPanelOptions uses the same formula, so load and resize agree.
                    .Width = .Parent.Width - .Left - 10
                End With
            End If
        Next

        ' Every box starts collapsed; the direct call after this stacks them from xpTB_DT
        ' downward.
        xpTB_DT.IsExpanded = False
        xpTB_MD.IsExpanded = False
        xpTB_DE.IsExpanded = False
        xpTB_DTL.IsExpanded = False
        xpTB_REP.IsExpanded = False
        xpTB_Map.IsExpanded = False
        xpTB_DU.IsExpanded = False
        xpTB_DG.IsExpanded = False
        xpTB_DL.IsExpanded = False
        xpTB_DC.IsExpanded = False
        xpTB_DEX.IsExpanded = False

        ' Calling the handler directly with xpTB_DT starts the chain in xpTB_DT_Expanded. It moves
        ' each available box under the one before it.
        xpTB_DT_Expanded(xpTB_DT, Nothing)

        ' The tab strip starts hidden and matches the width of its host panel, so resizing the
        ' panel keeps the two in step.
        With TabControlMain
            .Visible = False
            .Width = panelMainTabControl.Width
            .HotTrack = True
            .Cursor = Cursors.Hand
        End With

        HideUnhideMainTab()

        picCloseApp.Image = imgList16X16.Images(12)

        ApplyUserPreferences()
        InitializeStatusBar()
        ShowHomePage()
    End Sub

    ''' <summary>
    ''' The tab host panel takes the whole parent width minus the close-button panel. The tab
    ''' control is matched to it, and the left boxes are refitted horizontally.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        panelMainTabControl.Width = panelMainTabControl.Parent.Width - panelMainClose.Width
        TabControlMain.Width = panelMainTabControl.Width
        ResizeLeftPanelOptions()
    End Sub

    ''' <summary>
    ''' Cancel on the confirmation keeps the form open. OK closes the open applications one at a
    ''' time through the close-application handler.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
            e.Cancel = True
        Else
            Do While True
                ' The flag is cleared before each attempt, so a cancel left over from an earlier
                ' close does not stop this one.
                mbClosingCanceled = False

                ' The loop ends when no tab remains. It also stops and keeps the form open as soon
                ' as the close handler reports a cancel.
                If TabControlMain.TabCount > 0 Then
                    Call picCloseApp_Click(Nothing, Nothing)
                    If mbClosingCanceled Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Only horizontal position and width change here. Box heights set at load stay as they were.
    ''' </summary>
    Private Sub ResizeLeftPanelOptions()
        Dim ctrl As Control
        Dim xpTB As SteepValley.Windows.Forms.ThemedControls.XPTaskBox

        For Each ctrl In panelLeftMain.Controls
            If TypeOf ctrl Is SteepValley.Windows.Forms.ThemedControls.XPTaskBox Then

                xpTB = CType(ctrl, SteepValley.Windows.Forms.ThemedControls.XPTaskBox)
                With xpTB
                    .Left = 5
                    .Width = .Parent.Width - .Left - 10
                End With
            End If
        Next
    End Sub

#End Region ' Form Load & Resize

#Region " Left Panel Links "

    ''' <summary>
    ''' Handles both New and Open. The guard must return True before anything is recorded. This
    ''' module stores "New"/"Open" in mixed case, unlike the upper-case values the other modules
    ''' use, so code that reads gsCurrentDE_Operation has to match this spelling.
    ''' </summary>
    Private Sub lnkDE_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDE_Open.LinkClicked, lnkDE_New.LinkClicked
        If CheckCurrentDEOperations() = False Then Exit Sub


        Dim mycntrl As System.Windows.Forms.Control
        mycntrl = CType(sender, LinkLabel)
        If Not IsNothing(sender) Then
            Select Case mycntrl.Name.ToLower
                Case "lnkde_new"
                    gsCurrentDE_Operation = "New"
                    gbDE_AppSaved = True
                Case "lnkde_open"
                    gsCurrentDE_Operation = "Open"
                    gbDE_AppSaved = True
            End Select
        End If

        RunThisApplication("DE")

    End Sub

    ''' <summary>
    ''' The DT links go to InitializeTemplateOperation instead of RunThisApplication. The saved flag
    ''' is set True so the new operation starts unmodified.
    ''' </summary>
    Private Sub lnkDT_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDT_Open.LinkClicked, lnkDT_New.LinkClicked
        If CheckCurrentDTOperations() = False Then Exit Sub

        Dim lscntrlName As String
        If Not IsNothing(sender) Then
            lscntrlName = CType(sender, LinkLabel).Name.ToLower

            Select Case lscntrlName
                Case "lnkdt_new"
                    gbDT_AppSaved = True
                    gsCurrentDT_Operation = "NEW"
                Case "lnkdt_open"
                    gbDT_AppSaved = True
                    gsCurrentDT_Operation = "OPEN"
            End Select
        End If

        InitializeTemplateOperation("")

    End Sub

    ''' <summary>
    ''' Works only when the DT module is loaded. It saves the current template database under the
    ''' ".tpl" extension.
    ''' </summary>
    Private Sub lnkDT_SaveAs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDT_SaveAs.LinkClicked
        If AppLoaded("DT") Is Nothing Then Exit Sub

        Save_DT_File(gsCurrentDT_DB_File, "", ".tpl")

    End Sub

    Private Sub lnkDL_SaveAs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDL_SaveAs.LinkClicked

        If AppLoaded("DL") Is Nothing Then Exit Sub

        ' Saving applies only when the selected tab is the DL tab and its last active form is the
        ' translation form; otherwise the click does nothing.
        If TabControlMain.SelectedTab.Tag = "DL" And gsDL_LastActiveForm = "frmDL_TranslateLanguage" Then

            Me.Cursor = Cursors.WaitCursor
            mbClosingMsgPrompted = True

            Dim liRetVal As DI5_MessageBox.frmMessage.Msg_Buttons
            liRetVal = ShowMsg(MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            ' Yes closes the tab only if DL_Save_Data returns True. No closes it without saving.
            ' Any other answer leaves it open.
            If liRetVal = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                Dim mFrmDLTrns As New frmDL_TranslateLanguage
                If mFrmDLTrns.DL_Save_Data() = True Then
                    RemoveTabPage(TabControlMain.SelectedTab)
                End If

            ElseIf liRetVal = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                RemoveTabPage(TabControlMain.SelectedTab)
            End If

            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Same flow as the other New/Open handlers: guard, mark saved, record "NEW" or "OPEN", then
    ''' launch the DL module.
    ''' </summary>
    Private Sub lnkDL_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDL_New.LinkClicked, lnkDL_Open.LinkClicked
        If CheckCurrentDLOperations() = False Then Exit Sub


        Dim lscntrlName As String
        If Not IsNothing(sender) Then
            lscntrlName = CType(sender, LinkLabel).Name.ToLower
            Select Case lscntrlName
                Case "lnkdl_new"
                    gbDL_AppSaved = True
                    gsCurrentDL_Operation = "NEW"
                Case "lnkdl_open"
                    gbDL_AppSaved = True
                    gsCurrentDL_Operation = "OPEN"
            End Select
        End If


        RunThisApplication("DL")


    End Sub

    ''' <summary>
    ''' Like the single-link handlers that follow, this one launches its module tag only after the
    ''' module's guard returns True.
    ''' </summary>
    Private Sub lnkDBSummaryReport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDBSummaryReport.LinkClicked
        If CheckCurrentDSROperations() = False Then Exit Sub

        RunThisApplication("DSR")

    End Sub

    Private Sub LinkLabel11_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked
        If CheckCurrentDRCOperations() = False Then Exit Sub

        RunThisApplication("DRC")


    End Sub

    Private Sub lnkDT_Validate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDT_Validate.LinkClicked
        If CheckCurrentVALIDOperations() = False Then Exit Sub

        RunThisApplication("VALID")

    End Sub

    Private Sub lnkDTExport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDTExport.LinkClicked
        If CheckCurrentEXPOperations() = False Then Exit Sub

        RunThisApplication("EXP")

    End Sub

    Private Sub lnkDTSplit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDTSplit.LinkClicked
        If CheckCurrentSPTOperations() = False Then Exit Sub

        RunThisApplication("SPT")

    End Sub

    Private Sub LnkDTImport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkDTImport.LinkClicked
        If CheckCurrentIMPOperations() = False Then Exit Sub
        RunThisApplication("IMP")
    End Sub

    Private Sub Lnk_UploadDatabase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Lnk_UploadDatabase.LinkClicked
        If CheckCurrentUPLDOperations() = False Then Exit Sub
        RunThisApplication("UPLOAD")
    End Sub

    Private Sub lnkDC_SaveAs_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDC_SaveAs.LinkClicked
        If AppLoaded("DC") Is Nothing Then Exit Sub

        ' The tab closes only when DC_SaveValues succeeds, and the saved flag is set first.
        If TabControlMain.SelectedTab.Tag = "DC" Then

            Me.Cursor = Cursors.WaitCursor

            If DC_SaveValues() = True Then
                gbDC_AppSaved = True
                RemoveTabPage(TabControlMain.SelectedTab)
            End If

            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' New clears the edit folder. Open keeps it for the folder check below.
    ''' </summary>
    Private Sub lnkDC_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDC_New.LinkClicked, lnkDC_Open.LinkClicked
        If CheckCurrentDCOperations() = False Then Exit Sub


        Dim lscntrlName As String
        If Not IsNothing(sender) Then
            lscntrlName = CType(sender, LinkLabel).Name.ToLower

            Select Case lscntrlName
                Case "lnkdc_new"
                    gbDC_AppSaved = True
                    gsCurrentDC_Operation = "NEW"
                    gsFldrEditAdaptation = ""
                Case "lnkdc_open"
                    gbDC_AppSaved = True
                    gsCurrentDC_Operation = "OPEN"
            End Select
        End If

        ' When sender is Nothing, the operation left from an earlier click decides the branch.
        ' Canceling the folder dialog does nothing.
        If gsCurrentDC_Operation = "OPEN" Then
            If FldrBrwDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Refresh()
                ' A selection is accepted only when its Info subfolder holds both DI5UI.xml and
                ' Pref.xml. For a selected folder ending in "Alpha", gsFldrEditAdaptation becomes
                ' that path plus "/Info/" and gsDC_NewCustomization becomes "Alpha".
                gsFldrEditAdaptation = FldrBrwDlg.SelectedPath & "/Info/"
                If File.Exists(gsFldrEditAdaptation & "DI5UI.xml") = True And File.Exists(gsFldrEditAdaptation & "Pref.xml") = True Then
                    gsDC_NewCustomization = New System.IO.DirectoryInfo(FldrBrwDlg.SelectedPath).Name
                    RunThisApplication("DC")
                Else
                    ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                End If
            End If
        Else
            RunThisApplication("DC")
        End If


    End Sub

    Private Sub lnkDG_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDG_New.LinkClicked
        If CheckCurrentDGOperations() = False Then Exit Sub

        RunThisApplication("DG")

    End Sub

    Private Sub lnkManageUsers_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkManageUsers.LinkClicked
        If CheckCurrentDUOperations() = False Then Exit Sub


        Dim lscntrlName As String
        If Not IsNothing(sender) Then
            lscntrlName = CType(sender, LinkLabel).Name.ToLower

            Select Case lscntrlName
                Case "lnkmanageusers"
            End Select
        End If

        ' This link has no operation to record, so it launches the DU module once its guard
        ' passes.
        RunThisApplication("DU")


    End Sub

    ''' <summary>
    ''' Each link launches its own tag: lnkMDU_XML starts "MDU" and lnkMDU_Open starts "MDO". The
    ''' comparison is made on lower-cased names.
    ''' </summary>
    Private Sub lnkMDU_XML_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMDU_Open.LinkClicked, lnkMDU_XML.LinkClicked
        If CheckCurrentMDUOperations() = False Then Exit Sub

        If Not IsNothing(sender) Then
            Select Case CType(sender, LinkLabel).Name.ToLower
                Case "lnkMDU_XML".ToLower
                    RunThisApplication("MDU")
                Case "lnkMDU_Open".ToLower
                    RunThisApplication("MDO")
            End Select
        End If

    End Sub

    Private Sub lnkMAP_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMAP_AREA.LinkClicked, lnkMAP_Features.LinkClicked, lnkMAP_Blocks.LinkClicked
        ' The current map type and step-2 caption are saved so a Cancel at the save prompt can put
        ' them back.
        Dim leCurMapType As MapLink = geMapLink
        Dim lsCurStep2 As String = garrMAPForms(1, 1)

        If Not IsNothing(sender) Then

            ' The step-2 caption is read in the current language from the language file and
            ' depends on which of the three links was clicked.
            Dim XmlDoc As XmlDocument = GetLanguageFile("")
            Select Case CType(sender, LinkLabel).Name.ToLower

                Case "lnkMAP_AREA".ToLower
                    geMapLink = MapLink.Area
                    garrMAPForms(1, 1) = GetLngStringValue(XmlDoc, "MAP_STEP_2A")
                Case "lnkMAP_Features".ToLower
                    geMapLink = MapLink.Features
                    garrMAPForms(1, 1) = GetLngStringValue(XmlDoc, "MAP_STEP_2B")
                Case "lnkMAP_Blocks".ToLower
                    geMapLink = MapLink.Blocks
                    garrMAPForms(1, 1) = GetLngStringValue(XmlDoc, "MAP_STEP_2C")
            End Select


            ' NoneType means no map is open, so the module starts fresh. Otherwise the open MAP
            ' tab is found by its tag.
            If leCurMapType = MapLink.NoneType Then
                gbMAP_AppSaved = True
                RunThisApplication("MAP")
            Else
                If Not TabControlMain Is Nothing Then
                    Dim mMainTab As Windows.Forms.TabPage

                    For Each mMainTab In TabControlMain.TabPages
                        If mMainTab.Tag = "MAP" Then

                            ' Clicking the type that is already open just brings its tab forward.
                            ' A different type closes and reopens the map tab.
                            If leCurMapType = geMapLink Then
                                TabControlMain.SelectedTab = mMainTab

                            Else
                                ' Only Yes saves. No goes on to close and restart the map tab;
                                ' Cancel keeps the open map and its type.
                                If gbMAP_AppSaved = False Then
                                    Dim liRetval As DI5_MessageBox.frmMessage.Msg_Buttons
                                    liRetval = ShowMsg(MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)
                                    If liRetval = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                        MAP_SaveData()
                                    ElseIf liRetval = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
                                        geMapLink = leCurMapType
                                        garrMAPForms(1, 1) = lsCurStep2
                                        Exit Sub
                                    End If
                                End If

                                ' Reached after Yes, after No, or when nothing was unsaved. The
                                ' map connection is released and the source path cleared before
                                ' the tab closes and the module restarts with the new type.
                                MAP_Removeconnection()

                                gbMAP_AppSaved = True
                                gsMap_SrcDatabasePath = ""

                                RemoveTabPage(mMainTab)

                                RunThisApplication("MAP")
                            End If

                        End If
                    Next
                End If
            End If
            XmlDoc = Nothing
        End If


    End Sub

#End Region ' Left Panel Links

#Region " Taskbox  "

    ''' <summary>
    ''' Each expand or collapse repositions every box below the sender. The box name maps to its
    ''' position in gsAvlMod (0 for xpTB_DT through 9 for xpTB_DG). The next available box is then
    ''' moved under it, and the recursion carries on until GetNextAvlMod returns Nothing.
    ''' </summary>
    Private Sub xpTB_DT_Expanded(ByVal sender As Object, ByVal e As System.EventArgs) Handles xpTB_DE.Collapsed, xpTB_DE.Expanded, xpTB_DL.Collapsed, xpTB_DL.Expanded, xpTB_DC.Collapsed, xpTB_DC.Expanded, xpTB_DT.Expanded, xpTB_DT.Collapsed, xpTB_DTL.Collapsed, xpTB_DTL.Expanded, xpTB_MD.Collapsed, xpTB_MD.Expanded, xpTB_DU.Collapsed, xpTB_DU.Expanded, xpTB_DG.Collapsed, xpTB_DG.Expanded, xpTB_DEX.Collapsed, xpTB_DEX.Expanded, xpTB_Map.Expanded, xpTB_Map.Collapsed, xpTB_REP.Collapsed, xpTB_REP.Expanded
        Dim objNext As Object
        Select Case sender.name
            Case "xpTB_DT" : objNext = GetNextAvlMod(0)
            Case "xpTB_DE" : objNext = GetNextAvlMod(1)
            Case "xpTB_DTL" : objNext = GetNextAvlMod(2)
            Case "xpTB_REP" : objNext = GetNextAvlMod(3)
            Case "xpTB_MD" : objNext = GetNextAvlMod(4)
            Case "xpTB_Map" : objNext = GetNextAvlMod(5)
            Case "xpTB_DL" : objNext = GetNextAvlMod(6)
            Case "xpTB_DC" : objNext = GetNextAvlMod(7)
            Case "xpTB_DU" : objNext = GetNextAvlMod(8)
            Case "xpTB_DG" : objNext = GetNextAvlMod(9)

        End Select

        If objNext IsNot Nothing Then
            MoveXPTB(sender, objNext)
            Call xpTB_DT_Expanded(objNext, e)        ' Recursively called to move the next available module one after another
        End If
    End Sub

    ''' <summary>
    ''' gsAvlMod holds one digit per module, by position. The scan starts just after iCurIndex and
    ''' returns the box for the first position holding 1. For example, from index 1 with "0" at
    ''' position 2 and "1" at position 3, it returns xpTB_REP. When no later position holds 1, it
    ''' returns Nothing. gsAvlMod needs at least 11 numeric characters, because CDbl parses each
    ''' one.
    ''' </summary>
    Private Function GetNextAvlMod(ByVal iCurIndex As Integer) As SteepValley.Windows.Forms.ThemedControls.XPTaskBox
        Dim iNext As Integer
        Dim iPos As Integer = -1
        For iNext = iCurIndex + 1 To 10
            If CDbl(gsAvlMod.Substring(iNext, 1)) = 1 Then
                iPos = iNext : Exit For
            End If
        Next

        Select Case iPos
            Case 1 : Return xpTB_DE
            Case 2 : Return xpTB_DTL
            Case 3 : Return xpTB_REP
            Case 4 : Return xpTB_MD
            Case 5 : Return xpTB_Map
            Case 6 : Return xpTB_DL
            Case 7 : Return xpTB_DC
            Case 8 : Return xpTB_DU
            Case 9 : Return xpTB_DG
            Case 10 : Return xpTB_DEX
            Case Else : Return Nothing
        End Select
    End Function

#End Region

#Region " Left Panel Hide "

    Private Sub picHideLeftPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHideLeftPanel.Click
        ' The Tag toggles between hidden and original. An empty Tag counts as original, so the
        ' first click hides the panel.
        If picHideLeftPanel.Tag = "" Or picHideLeftPanel.Tag = "ORG" Then
            picHideLeftPanel.Tag = "HIDDEN"
            picHideLeftPanel.Cursor = Cursors.PanEast

            panelLeftHide.BringToFront()

            ' The full width is saved in the panel's Tag before the panel shrinks to a 14-pixel
            ' strip that shows only the image. The splitter is hidden so the strip cannot be
            ' dragged wider.
            panelLeftMain.Tag = panelLeftMain.Width
            panelLeftMain.Width = 14
            picLeftPanelImage.Visible = True
            picLeftPanelImage.Width = 14
            picLeftPanelImage.BringToFront()

            SplitterMain.Visible = False

            panelLeftMain.AutoScroll = False
        Else
            picHideLeftPanel.Tag = "ORG"
            picHideLeftPanel.Cursor = Cursors.PanWest

            ' Restores the width saved when the panel was hidden.
            panelLeftMain.Width = CInt(panelLeftMain.Tag)
            picLeftPanelImage.Visible = False

            SplitterMain.Visible = True

            panelLeftMain.AutoScroll = True
        End If

    End Sub

#End Region

#Region " Application Tab Control "

    Private Sub TabControlMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
        ' Ignored while a new application tab is being added, so the form switch does not run
        ' halfway through loading.
        If mbLoadingNewApp = True Then Exit Sub

        Dim lstrCurrentFormName As String
        With TabControlMain
            If .TabCount > 0 Then
                ' The tab's Tag is the module code. The form last shown for that module comes
                ' back, or its first form if none was recorded.
                gsCurrentApp = CStr(.TabPages(.SelectedIndex).Tag)

                lstrCurrentFormName = GetCurrentFormForThisApp(gsCurrentApp)
                If lstrCurrentFormName = "" Then
                    lstrCurrentFormName = GetFirstFormForThisApp(gsCurrentApp)
                End If
                ShowThisChildForm(lstrCurrentFormName)
                SetMainFormText()
            End If
        End With
    End Sub

    ''' <summary>
    ''' WinForms raises no SelectedIndexChanged when the already selected tab is clicked, so the
    ''' click repeats the same logic to show that tab's form again.
    ''' </summary>
    Private Sub TabControlMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.Click
        TabControlMain_SelectedIndexChanged(sender, e)
    End Sub


#End Region ' Application Tab Control

End Class
