' Localizes the main window and manages the lifecycle of its tabbed operation windows.
' ApplyUserPreferences loads the language document once and pushes its strings into menus, link
' labels, task pane headers and cached message fields, while IsModuleAvl reads a per-module flag
' string to decide which task panes show. The CheckCurrent functions each close the selected tab
' when its Tag matches their operation code. The DC, DL, DT and DE variants first prompt to save
' unsaved work and return False when the user backs out. InitializeTemplateOperation copies the
' chosen template into the temp folder, opens that working copy as an Access database and then
' starts the template application.
Option Explicit On 

Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Win32

Imports System.Xml

Imports GaltaRio
Imports GaltaRio.UserInterface.TALMENEX

Partial Public Class frmMain
  Inherits RTLForm

#Region "Declarations"
#Region " Variables "
#Region " Language Variables "
#End Region
#End Region
#End Region


#Region " Form UI Methods "
  ''' <summary>
  ''' Reads the language document once and passes the same XmlDocument to every GetLngStringValue
  ''' lookup. Fonts are applied to the left panel first, and SetRTL runs only after every text is
  ''' assigned. Several keys serve more than one control: SELECTALL feeds four items, and XML feeds
  ''' both metadata links.
  ''' </summary>
  Public Sub ApplyUserPreferences()
    AppGeneral2.ApplyFontChild(panelLeftMain)

    '--- populate all non-user defined controls with language strings
    Dim xmlDoc As XmlDocument
    xmlDoc = AppGeneral2.GetLanguageFile()

    '======================================================================
    ' Populate Main Menu 
    '======================================================================

    mnuFile.Text = AppGeneral2.GetLngStringValue(xmlDoc, "FILE")

    mnuProperties.Text = AppGeneral2.GetLngStringValue(xmlDoc, "USERPREFRENCES")

    mnuExit.Text = AppGeneral2.GetLngStringValue(xmlDoc, "EXIT")

    'Disables Edit Menu
    mnuCut.Enabled = False
    mnuCopy.Enabled = False
    mnuPaste.Enabled = False
    mnuSelectAll.Enabled = False
    mnuFind.Enabled = False

    mnuEdit.Text = AppGeneral2.GetLngStringValue(xmlDoc, "EDIT")

    mnuCut.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CUT")

    mnuCopy.Text = AppGeneral2.GetLngStringValue(xmlDoc, "COPY")

    mnuPaste.Text = AppGeneral2.GetLngStringValue(xmlDoc, "PASTE")

    mnuSelectAll.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTALL")

    mnuFind.Text = AppGeneral2.GetLngStringValue(xmlDoc, "FIND_AND_REPLACE")

    mnuHelp.Text = AppGeneral2.GetLngStringValue(xmlDoc, "HELP")

    mnuContent.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CONTENT")

    mnuTour.Text = AppGeneral2.GetLngStringValue(xmlDoc, "TOUR")

    mnuHelpDesk.Text = AppGeneral2.GetLngStringValue(xmlDoc, "HELPDESK")

    mnuAbout.Text = AppGeneral2.GetLngStringValue(xmlDoc, "ABOUT")

    ' The text is stored in a shared AppGeneral field rather than on this form, so any code
    ' reading gsNoFileSelected gets the localized text.
    AppGeneral.gsNoFileSelected = AppGeneral2.GetLngStringValue(xmlDoc, "NO_FILE")

    xpTB_DT.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "TEMPLATE")
    ' Each task pane's visibility comes from a fixed position in the module flag string, from
    ' index 0 for the template pane through index 10 for data exchange, so that string needs at
    ' least 11 characters.
    xpTB_DT.Visible = IsModuleAvl(0)

    xpTB_DE.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "DATAENTRY")
    xpTB_DE.Visible = IsModuleAvl(1)

    xpTB_DTL.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "TOOLS")
    xpTB_DTL.Visible = IsModuleAvl(2)

    xpTB_REP.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "REPORT")
    xpTB_REP.Visible = IsModuleAvl(3)

    xpTB_MD.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "META_DATA")
    xpTB_MD.Visible = IsModuleAvl(4)

    xpTB_Map.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "MAPPING")
    xpTB_Map.Visible = IsModuleAvl(5)

    xpTB_DL.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "LANGUAGE")
    xpTB_DL.Visible = IsModuleAvl(6)

    xpTB_DC.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "CUSTOMIZE")
    xpTB_DC.Visible = IsModuleAvl(7)

    xpTB_DU.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "USER")
    xpTB_DU.Visible = IsModuleAvl(8)

    xpTB_DG.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "GALLERY")
    xpTB_DG.Visible = IsModuleAvl(9)

    xpTB_DEX.HeaderText = AppGeneral2.GetLngStringValue(xmlDoc, "DATA_EXCHANGE")
    xpTB_DEX.Visible = IsModuleAvl(10)

    ' These ms fields cache localized strings on the form, so later code in the form can use them
    ' without reloading the document.
    msDone = AppGeneral2.GetLngStringValue(xmlDoc, "Done")

    msProperties = AppGeneral2.GetLngStringValue(xmlDoc, "PROPERTIES")

    msSelected = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTED")

    msAvailable = AppGeneral2.GetLngStringValue(xmlDoc, "AVAILABLE")
    '======================================================================
    ' Populate Context Menus 
    '======================================================================

    'Available List
    mnu_CtxAvlInfo.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INFORMATION")

    'Selected List
    mnu_CtxSelInfo.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INFORMATION")

    mnu_CtxClearAll.Text = AppGeneral2.GetLngStringValue(xmlDoc, "REMOVEALL")

    mnu_CtxSelectAll.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTALL")

    mnu_CtxClearHighlighted.Text = AppGeneral2.GetLngStringValue(xmlDoc, "REMOVEHIGHLIGHTED")

    mnu_CtxSelHighlighted.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTHIGHLIGHTED")

    mnuCTX_Count.Text = AppGeneral2.GetLngStringValue(xmlDoc, "COUNT")

    mnuCTX_SelectAll.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTALL")

    mnuCTX_UnSelectAll.Text = AppGeneral2.GetLngStringValue(xmlDoc, "REMOVEALL")

    '======================================================================
    ' Populate Left Menu 
    '======================================================================
    lnkDT_SaveAs.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SAVEAS")

    lnkDT_Synchronize.Text = AppGeneral2.GetLngStringValue(xmlDoc, "UPDATE_REGISTRY")

    lnkDT_Validate.Text = AppGeneral2.GetLngStringValue(xmlDoc, "VALIDATE")

    lnkDT_Open.Text = AppGeneral2.GetLngStringValue(xmlDoc, "OPEN")

    lnkDT_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "NEW")

    lnkDE_SaveAs.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SAVEAS")

    lnkDE_Open.Text = AppGeneral2.GetLngStringValue(xmlDoc, "OPEN")

    lnkDE_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "NEW")

    lnkREC_SRC.Text = AppGeneral2.GetLngStringValue(xmlDoc, "RECOMMENDED_SOURCES")

    lnkDTSplit.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SPLIT")

    lnkDTExport.Text = AppGeneral2.GetLngStringValue(xmlDoc, "EXPORT")

    LnkDTImport.Text = AppGeneral2.GetLngStringValue(xmlDoc, "IMPORT")

    LinkLabel2.Text = AppGeneral2.GetLngStringValue(xmlDoc, "CONV_DI4_DI5")

    Lnk_UploadDatabase.Text = AppGeneral2.GetLngStringValue(xmlDoc, "UPLOAD")

    LinkLabel11.Text = AppGeneral2.GetLngStringValue(xmlDoc, "RANGECHECKREPORT")

    lnkDCR.Text = AppGeneral2.GetLngStringValue(xmlDoc, "COMPARISONREPORT")

    lnkDBSummaryReport.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SUMMARY_REPORT")

    lnkMDU_Open.Text = AppGeneral2.GetLngStringValue(xmlDoc, "XML")

    lnkMDU_XML.Text = AppGeneral2.GetLngStringValue(xmlDoc, "XML")

    lnkMAP_AREA.Text = AppGeneral2.GetLngStringValue(xmlDoc, "MAPPING")

    lnkMAP_Features.Text = AppGeneral2.GetLngStringValue(xmlDoc, "FEATURES")

    lnkMAP_Blocks.Text = AppGeneral2.GetLngStringValue(xmlDoc, "BLOCKS")

    lnkDL_SaveAs.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SAVEAS")

    lnkDL_Open.Text = AppGeneral2.GetLngStringValue(xmlDoc, "OPEN")

    lnkDL_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "NEW")

    lnkDC_SaveAs.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SAVEAS")

    lnkDC_Open.Text = AppGeneral2.GetLngStringValue(xmlDoc, "OPEN")

    lnkDC_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "NEW")

    lnkManageUsers.Text = AppGeneral2.GetLngStringValue(xmlDoc, "MANAGEUSER")

    lnkDG_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "GAL_STD")

    lnlOG_New.Text = AppGeneral2.GetLngStringValue(xmlDoc, "GAL_ADV")

    mnuSpelling.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SPELLING")

    LnkSPL.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SPELLING")

    mnuCTX_Count1.Text = AppGeneral2.GetLngStringValue(xmlDoc, "COUNT")

    mnuCTX_SelectAll1.Text = AppGeneral2.GetLngStringValue(xmlDoc, "SELECTALL")

    ' Right-to-left layout is applied last, to the whole form rather than only the left panel that
    ' received the font.
    AppGeneral2.SetRTL(Me)

  End Sub
#End Region


  ''' <summary>
  ''' Treats the character at iIndex of gsAvlMod as a numeric flag; CDbl converts it, and only a
  ''' value of 1 counts as available. With gsAvlMod = "10100000001", index 0 gives True, index 1
  ''' gives False and index 10 gives True. An index at or past the string length makes Substring
  ''' throw, and a non-numeric character makes CDbl throw.
  ''' </summary>
  Private Function IsModuleAvl(ByVal iIndex As Integer) As Boolean

    If CDbl(DE_Module.gsAvlMod.Substring(iIndex, 1)) = 1 Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Shows the top tab strip only when it can hold more than the home page. With no children it is
  ''' hidden, and with the home page loaded and exactly one child it is hidden. With the home page
  ''' loaded and two or more children, or with no home page and one or more children, it is visible.
  ''' </summary>
  Private Sub HideUnhideMainTab()

    Dim blnVisible As Boolean


    If Me.MdiChildren.Length = 0 Then
      blnVisible = False
      ' Main Tabs invisible
    ElseIf HomePageAvl() Then
      If Me.MdiChildren.Length = 1 Then
        ' Main Tabs invisible
        blnVisible = False
      Else
        ' Main Tabs visible
        blnVisible = True
      End If
    Else
      ' Main Tabs visible
      blnVisible = True
    End If
    panelMainTopParent.Visible = blnVisible
  End Sub

  ''' <summary>
  ''' Returns True when AppGeneral.IsFormLoaded finds a form named frmHome; the form itself is
  ''' discarded.
  ''' </summary>
  Private Function HomePageAvl() As Boolean
    Dim frmExists As Form
    Dim rVal As Boolean = False
    frmExists = AppGeneral.IsFormLoaded("frmHome")

    If Not frmExists Is Nothing Then
      rVal = True
    End If

    Return rVal
  End Function

  ''' <summary>
  ''' Stacks the target pane directly under the source by setting its Top to the source's bottom
  ''' edge. Both arguments are late-bound Objects, so any control with Top and Height works, and a
  ''' missing member fails only at run time.
  ''' </summary>
  Private Sub MoveXPTB(ByRef oSrcXPTab As Object, ByRef oTrgXPTab As Object)
    oTrgXPTab.Top = oSrcXPTab.Top + oSrcXPTab.Height
  End Sub


  ''' <summary>
  ''' Reuses a home page that is already loaded instead of creating a second one, then attaches it
  ''' to this MDI parent. Setting Dock to Fill after Show makes it occupy the whole client area.
  ''' </summary>
  Private Sub ShowHomePage()
    Dim HomePage As frmHome

    'load the form and add MDI parent
    HomePage = AppGeneral.IsFormLoaded("frmHome")
    If HomePage Is Nothing Then
      HomePage = New frmHome
    End If
    HomePage.MdiParent = Me

    'window attributes
    HomePage.Show()
    HomePage.Dock = DockStyle.Fill
  End Sub

#Region "Check Current Operation Window"

  'Check current operation window open for Validate 
  Private Function CheckCurrentVALIDOperations() As Boolean

    ' Every simple CheckCurrent function follows this pattern. It acts only on the selected tab
    ' and removes it when its Tag equals the function's code. A Nothing Tag compares equal to an
    ' empty string under late binding, so it never matches a code. A tab for the same operation
    ' that is not selected is left open.
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "VALID" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    ' The Boolean return gives these functions the same shape as the DC, DL, DT and DE checks,
    ' which can return False to refuse a close; this one always returns True.
    Return True
  End Function

  'Check current operation window open for Export 
  Private Function CheckCurrentEXPOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "EXP" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for Update Registry
  Private Function CheckCurrentREGOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "REG" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  Private Function CheckCurrentREC_SRCOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "REC_SRC" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for Data Comparison Report
  Private Function CheckCurrentDCROperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DCR" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  Private Function CheckCurrentSPTOperations() As Boolean
    ' Control to chk if current operation window is open for Spellcheck
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "SPT" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for  Standard Gallary
  Private Function CheckCurrentDGOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DG" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for  Advanced Gallary
  Private Function CheckCurrentOGOperations() As Boolean

    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "OG" Then
        ' Excel cleanup runs only when the OG operation's current form is the keywords form, and
        ' it happens before the tab goes away.
        If AppGeneral.GetCurrentFormForThisApp("OG") = "frmOG_Keywords" Then
          AppGeneral.RemoveExcel()
        End If

        ' When the closing flag is set, the shared online gallery object is disposed and its
        ' reference cleared. It must not be used again until something creates a new one.
        If AppGeneral.gbOGMainAppClosing = True Then
          AppGeneral.goOnlineGallery.Dispose()
          AppGeneral.goOnlineGallery = Nothing
          AppGeneral.gbOGMainAppClosing = True
        End If
        ' The OG tab is removed whether or not the cleanups above ran.
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for Customize Labels
  Private Function CheckCurrentDCOperations() As Boolean
    Dim loTmpPage As System.Windows.Forms.TabPage
    Dim leMsgResult As DI5_MessageBox.frmMessage.Msg_Buttons

    ' A prompt is needed only when a DC operation name is recorded and the saved flag is False.
    ' And evaluates both sides, unlike AndAlso.
    If AppGeneral.gsCurrentDC_Operation.Length <> 0 And AppGeneral.gbDC_AppSaved = False Then

      ' AppLoaded returns the DC tab page or Nothing. When the page is found it is selected, so
      ' the prompt is shown over that work and the removal below targets it.
      loTmpPage = AppLoaded("DC")

      If Not loTmpPage Is Nothing Then
        TabControlMain.SelectedTab = loTmpPage
      End If

      If Not TabControlMain.SelectedTab Is Nothing Then
        leMsgResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel)


        ' Yes saves first and keeps the tab open if the save fails, and Cancel keeps it open. No
        ' falls through and removes the tab without saving. A False return tells the caller the
        ' close was refused.
        If leMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
          If AppGeneral.DC_SaveValues() = False Then
            Return False
          End If
        ElseIf leMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
          Return False
        End If
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If

    ' This block also covers the case with nothing unsaved. After a removal above, it checks
    ' whichever tab became selected next and closes that one too if it is another DC tab.
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DC" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  'Check current operation window open for Summary Report
  Private Function CheckCurrentDSROperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DSR" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for Validation Report
  Private Function CheckCurrentDRCOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DRC" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  Private Function CheckCurrentIMPOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "IMP" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  Private Function CheckCurrentUPLDOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "UPLOAD" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  Private Function CheckCurrentDLOperations() As Boolean
    Dim loTmpPage As System.Windows.Forms.TabPage
    Dim leMsgResult As DI5_MessageBox.frmMessage.Msg_Buttons

    ' Follows the same save-before-close flow as the DC check, but it asks only when a tab is
    ' selected and that tab, after the attempt to focus the DL page, carries the DL tag.
    If AppGeneral.gsCurrentDL_Operation.Length <> 0 And _
    AppGeneral.gbDL_AppSaved = False Then
      If Not TabControlMain.SelectedTab Is Nothing Then
        loTmpPage = AppLoaded("DL")

        If Not loTmpPage Is Nothing Then
          TabControlMain.SelectedTab = loTmpPage
        End If


        If TabControlMain.SelectedTab.Tag = "DL" Then
          ' Records on the form that a closing prompt has been shown.
          mbClosingMsgPrompted = True
          leMsgResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel)

          If leMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            ' Saving goes through a freshly created frmDL_TranslateLanguage instance rather than
            ' the open window. A False result from DL_Save_Data leaves the tab in place.
            Dim dlTransAppForm As frmDL_TranslateLanguage
            dlTransAppForm = New frmDL_TranslateLanguage
            If dlTransAppForm.DL_Save_Data() = False Then
              Return False
            End If
          ElseIf leMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
            Return False
          End If
          RemoveTabPage(TabControlMain.SelectedTab)
        End If
      End If
    End If


    ' Removes a DL tab that is still selected, which is the path taken when nothing is unsaved.
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DL" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  Private Function CheckCurrentDTOperations() As Boolean
    ' Unlike the DC and DL checks, the prompt is shown regardless of which tab is selected; only
    ' the final removal looks at the tag.
    If AppGeneral.gsCurrentDT_Operation.Length <> 0 And _
    AppGeneral.gbDT_AppSaved = False Then
      Dim eMsgResult As DI5_MessageBox.frmMessage.Msg_Buttons
      mbClosingMsgPrompted = True
      eMsgResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel)
      ' The saved flag is set before the answer is examined. Both No and Cancel put it back to
      ' False and return False, so the tab stays open and the flag ends up True only when the user
      ' chose Yes.
      AppGeneral.gbDT_AppSaved = True

      If eMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
        Dim i As Integer

        ' Before saving, the MDI child whose Name equals gsDT_LastActiveForm is asked, through
        ' late binding, to run UpdateFormRecords, so its pending edits reach the working database.
        ' Only the first match is used.
        For i = 0 To AppGeneral.gfrmMain.MdiChildren.Length - 1
          Dim loChildWindow As Object
          If AppGeneral.gfrmMain.MdiChildren(i).Name = AppGeneral.gsDT_LastActiveForm Then
            loChildWindow = AppGeneral.gfrmMain.MdiChildren(i)
            loChildWindow.UpdateFormRecords()
            Exit For
          End If
        Next

        ' A NEW template has no target yet, so Save_DT_File is given an empty location and the
        ' path it returns becomes gsDTOpenFileLoc. An opened template is saved back to
        ' gsDTOpenFileLoc, which InitializeTemplateOperation set to the file the user chose.
        If AppGeneral.gsCurrentDT_Operation = "NEW" Then
          AppGeneral.gsDTOpenFileLoc = AppGeneral2.Save_DT_File(AppGeneral.gsCurrentDT_DB_File, "", ".tpl")
        Else
          AppGeneral2.Save_DT_File(AppGeneral.gsCurrentDT_DB_File, AppGeneral.gsDTOpenFileLoc, ".tpl")
        End If

      ElseIf eMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Or _
          eMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
        AppGeneral.gbDT_AppSaved = False
        Return False
      End If
    End If

    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DT" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  'Check current operation window open for Data Entry
  Private Function CheckCurrentDEOperations() As Boolean
    ' mbClosingMsgPrompted is set as soon as unsaved data-entry work exists, before the tab and
    ' location checks, so it is set even when no prompt follows.
    If AppGeneral.gsCurrentDE_Operation.Length <> 0 And _
    AppGeneral.gbDE_AppSaved = False Then
      mbClosingMsgPrompted = True
      If Not TabControlMain.SelectedTab Is Nothing Then
        If TabControlMain.SelectedTab.Tag = "DE" Then
          ' No save question is asked when the database location is online; only other locations
          ' get the prompt.
          If DE_Module.geDBLocation <> DE_Module.DBLocation.online Then
            Dim eMsgResult As DI5_MessageBox.frmMessage.Msg_Buttons
            eMsgResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.SaveFile, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel)

            If eMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
              ' A NEW data-entry database has no file yet, so the user must pick an .mdb path, and
              ' closing that dialog with anything but OK refuses the close. Otherwise the data is
              ' saved to its current file. Answering No skips saving, and the tab is removed
              ' below.
              If AppGeneral.gsCurrentDE_Operation.ToUpper = "NEW" Then
                ' Set dialog filters to Access databases
                AppGeneral.gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                If AppGeneral.gfrmMain.savetplFile.ShowDialog() <> DialogResult.OK Then
                  Return False
                End If
                AppGeneral.DE_SaveData(AppGeneral.gfrmMain.savetplFile.FileName)
              Else
                AppGeneral.DE_SaveData()
              End If

            ElseIf eMsgResult = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
              Return False
            End If
          End If
        End If
      End If
    End If

    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DE" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  'Check current operation window open for Manage User
  Private Function CheckCurrentDUOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "DU" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True
  End Function

  'Check current operation window open for  Metadata Editor 
  Private Function CheckCurrentMDUOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "MDU" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  'Check current operation window open for  Metadata Online 
  Private Function CheckCurrentMDOOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "MDO" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

  'Check current operation window open for  Mapping 
  Private Function CheckCurrentMAPOperations() As Boolean
    If Not TabControlMain.SelectedTab Is Nothing Then
      If TabControlMain.SelectedTab.Tag = "MAP" Then
        RemoveTabPage(TabControlMain.SelectedTab)
      End If
    End If
    Return True

  End Function

#End Region
  ''' <summary>
  ''' Prepares the template working copy and starts the DT application. The source is the bundled
  ''' New Template.tpl for NEW; for OPEN it is the sOpenFile argument when given, otherwise a file
  ''' picked in the dialog. The function ends early, with no working copy, on an invalid file, a
  ''' cancelled dialog or a missing source. gsCurrentDT_Operation is cleared only in the first two
  ''' cases.
  ''' </summary>
  Private Function InitializeTemplateOperation(Optional ByVal sOpenFile As String = "")
    Dim iResult As Integer
    Dim sCurrentDT_DB_File As String

    ' DT objects are initialized before any file work, so they are reset even if the function
    ' later exits early.
    AppGeneral.Init_DT_Objects()

    ' The temp folder must exist because every path built below, including the working copy, lives
    ' in it.
    If Not Directory.Exists(AppGeneral.gsFldrTemp) Then
      Directory.CreateDirectory(AppGeneral.gsFldrTemp)
    End If

    If AppGeneral.gsCurrentDT_Operation = "NEW" Then
      sCurrentDT_DB_File = AppGeneral.gsFldrTemplates & "/New Template.tpl"

    ElseIf AppGeneral.gsCurrentDT_Operation = "OPEN" Then

      Dim sRealOpenFileLoc As String = ""
      If sOpenFile.Length = 0 Then
        'set initial path of Template Folder and show dialog
        opentplFile.InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, opentplFile.InitialDirectory)
        opentplFile.FileName = ""
        opentplFile.Filter = "Microsoft Template(*.tpl)|*.tpl|Microsoft Access(*.mdb)|*.mdb"
        opentplFile.FilterIndex = 0
        ' The dialog appears only when no file was passed in; Refresh repaints the form once the
        ' dialog closes.
        iResult = opentplFile.ShowDialog ' show dialog and get return
        Me.Refresh()
        If iResult = DialogResult.OK Then
          'user selects a valid file, get its path from Dialogue box
          sCurrentDT_DB_File = opentplFile.FileName

          Me.Cursor = Cursors.WaitCursor
          ' The chosen file must pass IsGaltaRio5Database before anything is copied. On failure,
          ' the wait cursor is reset and the operation name cleared, so no DT operation appears to
          ' be running.
          If Not AppGeneral2.IsGaltaRio5Database(sCurrentDT_DB_File) Then
            Me.Cursor = Cursors.Default
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error)
            AppGeneral.gsCurrentDT_Operation = ""
            Exit Function
          Else  ' Valid template file

            ' An .mdb selection is converted. Its original path is kept for saving, it is copied
            ' into the temp folder, and it is copied again under the same base name with a .tpl
            ' extension. For example, Survey.mdb becomes a temp Survey.mdb and then a temp
            ' Survey.tpl, which serves as the source for the working copy below.
            If Path.GetExtension(sCurrentDT_DB_File).ToLower = ".mdb" Then
              sRealOpenFileLoc = sCurrentDT_DB_File
              Dim sNewDBLocation As String

              sNewDBLocation = AppGeneral.gsFldrTemp & "/"

              Dim sTempFileLoc As String

              sTempFileLoc = sNewDBLocation & "/" & System.IO.Path.GetFileName(sCurrentDT_DB_File)

              'if file exists delete it and the copy again
              If File.Exists(sTempFileLoc) Then
                ' Attributes are reset to Normal first because File.Delete fails on a read-only
                ' file.
                File.SetAttributes(sTempFileLoc, FileAttributes.Normal)
                File.Delete(sTempFileLoc)
              End If

              File.SetAttributes(sCurrentDT_DB_File, FileAttributes.Normal)                       '--- removing the Read-Only attribute of file

              File.Copy(sCurrentDT_DB_File, sTempFileLoc)

              sCurrentDT_DB_File = sTempFileLoc

              Dim sTempTplFileLoc As String = String.Empty

              sTempTplFileLoc = Path.GetDirectoryName(sCurrentDT_DB_File) & "/" & Path.GetFileNameWithoutExtension(sCurrentDT_DB_File) & ".tpl"

              If File.Exists(sTempTplFileLoc) Then    '--- if file exists, delete it
                File.Delete(sTempTplFileLoc)
              End If

              File.Copy(sCurrentDT_DB_File, sTempTplFileLoc)

              sCurrentDT_DB_File = sTempTplFileLoc
              sCurrentDT_DB_File = sNewDBLocation & "/" & Path.GetFileNameWithoutExtension(sCurrentDT_DB_File) & ".tpl"
            End If
          End If
        ElseIf iResult = DialogResult.Cancel Then
          AppGeneral.gsCurrentDT_Operation = ""
          Exit Function

        End If
      Else
        sCurrentDT_DB_File = sOpenFile
      End If

      ' gsDTOpenFileLoc keeps the path the user actually chose (the original .mdb rather than its
      ' temp .tpl copy) or the path passed in. CheckCurrentDTOperations later saves back to it.
      If sRealOpenFileLoc.Length > 0 Then
        AppGeneral.gsDTOpenFileLoc = sRealOpenFileLoc
      Else
        AppGeneral.gsDTOpenFileLoc = sCurrentDT_DB_File
      End If

    End If

    'if template file does not exist then show msg and return false
    If Not File.Exists(sCurrentDT_DB_File) Then
      ' This branch is also reached when neither NEW nor OPEN set a path, or when the dialog
      ' returned neither OK nor Cancel; the path is then Nothing and File.Exists returns False.
      Me.Cursor = Cursors.Default
      MsgBox("The Template file is not available", MsgBoxStyle.Critical)
      Exit Function
    End If

    'current working file location (Temp folder)
    Dim sTmp_DT_Template As String = String.Empty
    Dim sNewDBLocation_dt As String

    sNewDBLocation_dt = AppGeneral.gsFldrTemp & "/"


    ' The working file name is the base name New Template plus the shared index; with
    ' giTemplateTempFileIndex = 3 it is New Template3.tpl in the temp folder.
    sTmp_DT_Template = sNewDBLocation_dt & System.IO.Path.GetFileNameWithoutExtension("New Template.tpl") & CStr(AppGeneral.giTemplateTempFileIndex) & ".tpl"


    'if working file exists
    If File.Exists(sTmp_DT_Template) Then
      ' If that name is taken, the index is advanced once and the name rebuilt, so New
      ' Template3.tpl becomes New Template4.tpl. The index change is shared, so later templates
      ' continue from it. No further name is tried, and File.Copy below does not overwrite an
      ' existing file.
      Try
        AppGeneral.giTemplateTempFileIndex = AppGeneral.giTemplateTempFileIndex + 1
        sTmp_DT_Template = sNewDBLocation_dt & System.IO.Path.GetFileNameWithoutExtension("New Template.tpl") & CStr(AppGeneral.giTemplateTempFileIndex) & ".tpl"
      Catch ex As Exception
      End Try
    End If
    ' gsCurrentDT_DB_File now names the working copy. The database object opens this file and the
    ' DT save passes it to Save_DT_File, so the user's source file stays untouched until a save.
    AppGeneral.gsCurrentDT_DB_File = sTmp_DT_Template

    'Make a copy of the file to Temp Folder
    File.SetAttributes(sCurrentDT_DB_File, FileAttributes.Normal)                       ' To Set Attribute as Normal (Not Read only)
    File.Copy(sCurrentDT_DB_File, AppGeneral.gsCurrentDT_DB_File)                       ' Copying to Temp Folder

    'open the Access file
    ' If the template file name is TPL then also open TPL file as Access file
    AppGeneral.goDT_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, AppGeneral.gsCurrentDT_DB_File, "YOUR_TEMPLATE_DB_PASSWORD")

    ' The query builder starts with the application language. TablePrefix is read from the working
    ' database through the Import_Prefix query, so this step must follow opening goDT_DB.
    AppGeneral.goDA_Queries.Language = AppGeneral.gsAppLngCode
    AppGeneral.goDA_Queries.TablePrefix = AppGeneral.goDT_DB.ExecuteScalar(AppGeneral.goDA_Queries.Import_Prefix())


    'create required Temp tables if Template is new
    If AppGeneral.gsCurrentDT_Operation = "NEW" Then
      ' A new template's tables are transformed from English to the application language.
      AppGeneral.TransformTemplateTables(AppGeneral.goDT_DB, "en", AppGeneral.gsAppLngCode)
    ElseIf AppGeneral.gsCurrentDT_Operation = "OPEN" Then
      ' For an opened template whose languages do not include the application language, queries
      ' switch to the row marked Language_Default. With no such row, the application language is
      ' kept.
      Dim dvLanguages As DataView = AppGeneral.goDT_DB.ExtractDataView(AppGeneral.goDA_Queries.GetDefaultLanguages("", False))
      If dvLanguages.Table.Select("Language_Code='" & AppGeneral.gsAppLngCode & "'").Length = 0 Then
        Dim drDefaultLang As DataRow() = dvLanguages.Table.Select("Language_Default = true")
        If drDefaultLang.Length > 0 Then
          AppGeneral.goDA_Queries.Language = CStr(drDefaultLang(0).Item("Language_Code"))
        End If
      End If
      dvLanguages.Dispose()

      ' TALMENEX tables are created only for opened templates, and only when gbPiSP2 is set.
      If AppGeneral.gbPiSP2 Then
        clsTALMENEX.CreateTables(AppGeneral.goDT_DB, AppGeneral.goDA_Queries)
      End If
    End If

    ' The DT application starts only after the working copy is open and its language and prefix
    ' are set. The cursor is then restored, including when the wait cursor was never set, as for
    ' NEW.
    RunThisApplication("DT")

    Me.Cursor = Cursors.Default

  End Function


End Class
