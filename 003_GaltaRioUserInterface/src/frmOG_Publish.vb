' Runs the publish step of the online gallery wizard inside a main-window tab. Activation checks
' the destination folder, locks the toolbar and navigation buttons, starts Excel if needed and
' calls StartBuild on the shared AppGeneral.goOnlineGallery object. The Load handler subscribes to
' that object's events, and the sink methods write a per-file log into lstProgress and drive the
' status bar progress bar. Cancel and Finish dispose the shared object and remove the tab, and
' mbClosing stops a later activation from starting another build.
#Region "Imports"
Imports System.Threading
Imports System.Threading.Thread
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL.Classes.CoreClasses
#End Region

Public Class frmOG_Publish

  ''' <summary>
  ''' Set by Cancel and Finish before the gallery object is disposed and set to Nothing, so
  ''' Activated returns early instead of calling into it.
  ''' </summary>
  Private mbClosing As Boolean     ' Local form closing flag
  Private oBackGroundWorker As System.Threading.Thread
  ''' <summary>
  ''' Loaded in ApplyUserPreferences, which Activated runs before StartBuild, so the sinks can read
  ''' the "GAL_PUB" and "MSG_20" texts from it.
  ''' </summary>
  Dim oXmlLngFile As XmlDocument

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If AppGeneral.gbRTL Then
      ' Right-to-left layout is applied to the form and to each custom control separately, since
      ' each has its own diprop_RTL setting.
      AppGeneral2.SetRTL(Me, True)
      DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
      uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
      uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

      'Mirror List View containing database
      lstProgress.Mirrored = AppGeneral.gbRTL
    End If
  End Sub

  Private Sub frmOG_Publish_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    If mbClosing Then Exit Sub
    'Make sure that the user has not selected OG tab excidentally after close the form
    If AppGeneral.gbOGMainAppClosing Then Exit Sub
    ' A blank or whitespace-only destination folder cannot be published to, so the wizard goes
    ' back to the previous form and no build starts.
    If Not AppGeneral.goOnlineGallery.DestinationFolder.Trim.Length > 0 Then
      uc_DI5_NavigationBar1_DINav_Previous_Clicked()
      Exit Sub
    End If

    ApplyUserPreferences()

    EnableDisableToolBar()

    ' The navigation buttons stay disabled while the build runs and PublishComplete_Sink enables
    ' them again.
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
    ' DoEvents and the short sleep let the disabled buttons repaint before the build begins.
    ' Because DoEvents can also process a Cancel or Finish click, mbClosing is checked again
    ' straight after.
    Application.DoEvents()
    Threading.Thread.Sleep(100)

    If mbClosing Then Exit Sub
    ' Clearing the list gives each activation a fresh log.
    Me.lstProgress.Items.Clear()
    Me.Cursor = Cursors.WaitCursor
    ' Excel is started only when no instance is held yet, so activating the form again reuses the
    ' running one.
    If IsNothing(AppGeneral.goOnlineGallery.ExcelApp.ExcelApp) Then
      AppGeneral.goOnlineGallery.StartExcel()
    End If
    AppGeneral.goOnlineGallery.StartBuild()
  End Sub

  Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
  End Sub

  Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
    Dim oResult As DI5_MessageBox.frmMessage.Msg_Buttons
    ' Teardown happens only if the user answers Yes. Any other answer leaves the build and the tab
    ' as they are.
    oResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

    If oResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
      mbClosing = True
      'Added following lines to dispose
      'the OG object so that publish task won't run in the background
      AppGeneral.goOnlineGallery.Dispose()
      AppGeneral.goOnlineGallery = Nothing
      AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
    End If
  End Sub

  Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
    ' The previous form is looked up in garrOGForms by this form's Name with the "PREV" direction.
    AppGeneral.FindAndDisplayThisAppForm("OG", AppGeneral.GetNavigationForm(AppGeneral.garrOGForms, Me.Name, "PREV"))
  End Sub

  Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    Try
      mbClosing = True
      ' mbClosing is set first so that an Activated event raised during disposal or tab removal
      ' exits early. Any failure is reported only through a generic error message.
      oBackGroundWorker = Nothing

      AppGeneral.goOnlineGallery.Dispose()
      AppGeneral.goOnlineGallery = Nothing
      AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
    Catch ex As Exception
      AppGeneral.ShowMsg(AppGeneral.MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
    End Try
  End Sub

  Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
    ' While oBackGroundWorker is alive, a form change is refused and the navigation bar is reset
    ' to show this form.
    If Not IsNothing(oBackGroundWorker) Then
      If oBackGroundWorker.IsAlive Then
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        Exit Sub
      End If
    End If
    AppGeneral.FindAndDisplayThisAppForm("OG", sFormName)
  End Sub

  Private Sub EnableDisableToolBar()

    With DI5_ToolBar1
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Close_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SaveAs_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Properties_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.IndicatorLibrary_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ExportDBs_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.ConnectDestination_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DisconnectDestination_Enable, False)
      .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GlobalSearch_Enable, False)

      ' The buttons are reloaded after the enable flags change so that the toolbar shows the new
      ' state.
      .diMet_LoadToolBarButtons()
    End With
  End Sub

  'Apply User preferences like Font size etc.
  Public Sub ApplyUserPreferences()
    AppGeneral2.ApplyFont(Me)                             'Apply General font
    oXmlLngFile = AppGeneral2.GetLanguageFile("")     'Apply Language Support

    Me.clmFiles.Text = AppGeneral2.GetLngStringValue(oXmlLngFile, "GAL_PUB")
    uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oXmlLngFile, "OG_STEP_4")

    AppGeneral.SetToolBarText(oXmlLngFile, DI5_ToolBar1)
    uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrOGForms
    AppGeneral.SetNavigationBarText(oXmlLngFile, uc_DI5_NavigationBar1)
  End Sub

  Private Sub frmOG_Publish_Load(ByVal sender As Object _
                                 , ByVal e As System.EventArgs) Handles MyBase.Load
    ' These handlers are attached once, to the gallery object present when the form loads.
    AddHandler AppGeneral.goOnlineGallery.PublishComplete, AddressOf PublishComplete_Sink
    AddHandler AppGeneral.goOnlineGallery.ErrorNotify, AddressOf ErrorNotify_Sink
    AddHandler AppGeneral.goOnlineGallery.NewFileLoaded, AddressOf NewFileLoaded_Sink
    AddHandler AppGeneral.goOnlineGallery.NotifyProgress, AddressOf NotifyProgress_Sink

    FormBorderStyle = Windows.Forms.FormBorderStyle.None
    Me.Dock = DockStyle.Fill

  End Sub
  Private Sub ErrorNotify_Sink(ByVal sFileName As String, ByVal sError As String)
    ' The error text is wrapped in an Exception whose Source is the failing file, so the shared
    ' error dialog can show both.
    AppGeneral.ShowErrorMessage(New Exception(sError) With {.Source = sFileName})
  End Sub

  Private Sub NewFileLoaded_Sink(ByVal sFileName As String)
    Try
      ' The previous row, which was shown in navy as "in progress", is reduced to the text after
      ' its first ":" and given the normal colour. For example "X: a.xls" becomes " a.xls",
      ' keeping the leading space. With no colon, IndexOf gives -1 and the text is unchanged. With
      ' an empty list, Item(-1) throws and the Catch skips the trimming for the first file.
      Dim lstviewitem As ListViewItem = lstProgress.Items.Item(lstProgress.Items.Count - 1)
      Dim sFile As String = lstviewitem.Text
      sFile = sFile.Substring(sFile.IndexOf(":") + 1)
      lstviewitem.Text = sFile
      lstviewitem.ForeColor = Me.ForeColor
      lstviewitem = Nothing
    Catch ex As Exception
    End Try
    ' The new row shows the file now being published, in navy, and is scrolled into view and
    ' selected.
    With lstProgress.Items.Add(AppGeneral2.GetLngStringValue(oXmlLngFile, "GAL_PUB") & " " & sFileName)
      .ForeColor = System.Drawing.Color.Navy
      .EnsureVisible()
      .Selected = True
    End With
    Me.lstProgress.Refresh()
  End Sub

  Private Sub PublishComplete_Sink()
    ' This uses the same trimming as NewFileLoaded_Sink but has no Try, so it expects at least one
    ' row to exist.
    With Me.lstProgress.Items.Item(Me.lstProgress.Items.Count - 1)
      Dim sFile As String = .Text
      sFile = sFile.Substring(sFile.IndexOf(":") + 1)
      .Text = sFile
      .ForeColor = Me.ForeColor
    End With
    'New item added so that user is made aware that the Publish task is finished.
    'This is necessary since now on successfull finish the form is no longer closed and so
    'the user would gets confused (earlier on successfull finish the form would close by default
    'bring the 'Design Gallery' form in front).
    Me.lstProgress.Items.Add(AppGeneral2.GetLngStringValue(oXmlLngFile, "MSG_20"))
    ' Goto, Next and Cancel become usable again after completion. Finish stays disabled.
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = True
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = True
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = True

    Me.Cursor = Cursors.Default
    AppGeneral.goStatusBar.progressBar.Visible = False
  End Sub

  Private Sub NotifyProgress_Sink(ByVal iNewValue As Int32, ByVal iTotalValue As Int32)
    ' A value of -1 signals the start of a run, and the bar is reset to the range 0 to
    ' iTotalValue. Any other value is set directly as the bar's position.
    If iNewValue = -1 Then
      AppGeneral.SetProgressbar(0, iTotalValue)
    Else
      AppGeneral.goStatusBar.progressBar.Value = iNewValue
    End If
  End Sub

  Private Sub lstProgress_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstProgress.Resize
    ' The single column tracks the list width, with 20 pixels left over as a margin.
    Me.clmFiles.Width = Me.lstProgress.Width - 20
  End Sub
End Class
