' Lets the user choose GIF images for three banner slots and set a home-page link flag, as one
' step in a sequence of "DC" forms. Each time the form is activated, it reapplies language strings
' and reloads the flag from DI5UI.xml and the images from the temp customization folder. It then
' enables or disables the editing controls according to gbDC_ClassicVewAval. Clicking a picture
' box stores a picked GIF under the customization folder, and the remove buttons delete it. The
' navigation bar moves between forms listed in garrDCForms, and Finish closes the tab only after
' DC_SaveValues succeeds.
#Region "imports"
Imports System.IO
Imports System.Xml
#End Region

Partial Public Class frmDC_HomePage
    Inherits RTLForm

  ''' <summary>
  ''' Ends in a slash so that each image constant below can be appended directly, giving gsFldrTemp
  ''' &amp; "/customization/Bin/graphics/...". The same combined path is used for loading, copying
  ''' and deleting.
  ''' </summary>
  Private msFldrPath As String = gsFldrTemp & "/customization/"

  ''' <summary>
  ''' Relative image paths under msFldrPath; the file picker uses only their file names (such as
  ''' bannerleft.gif) as the suggested name.
  ''' </summary>
  Private Const msProdImg As String = "Bin/graphics/Adaptation/ClassicView/bannerleft.gif"
  Private Const msImgBttm As String = "Bin/graphics/Adaptation/ClassicView/BannerBottom.gif"
  Private Const msStartUpImg As String = "Bin/graphics/Adaptation/ClassicView/BannerBottom_Link.gif"

  Private mbShowHomeBGImage As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent so the controls exist; the two bar controls receive the
        ' RTL flag through their own property.
        If AppGeneral.gbRTL = True Then
            AppGeneral2.SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        End If

    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so values and images are reread from disk
    ''' each time. Because the disable branch runs after loading, an unavailable classic view clears
    ''' the images that were just loaded.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        load_defaultValue()
        If gbDC_ClassicVewAval = False Then
            makeControlsDisabled()
        Else
            makeControlsEnabled()
        End If
        SetControlGradientEffect(Me.PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        disableAllToolBarButtons(Me.DI5_ToolBar1)
        gbDC_AppSaved = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmDC_HomePage_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Disposing a form does not dispose images assigned to its picture boxes, so each one is
        ' released here.
        If Not PictBx_ImgBttm.Image Is Nothing Then PictBx_ImgBttm.Image.Dispose()
        If Not PictBx_ProdImg.Image Is Nothing Then PictBx_ProdImg.Image.Dispose()
        If Not PictBx_startupImg.Image Is Nothing Then PictBx_startupImg.Image.Dispose()
    End Sub


#Region " uc_dinav "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' The target is the form after this one's name in garrDCForms; Previous below uses "PREV"
        ' the same way.
        AppGeneral.FindAndDisplayThisAppForm("DC", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer closes the current tab, and nothing is saved on that path.
        Dim lMsgRVal As DI5_MessageBox.frmMessage.Msg_Buttons = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If lMsgRVal = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("DC", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Me.Cursor = Cursors.WaitCursor
        ' If saving returns False the tab stays open so the user can stay on the form.
        If DC_SaveValues() = True Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("DC", sFormName)
    End Sub

#End Region


  Public Sub ApplyUserPreferences()
    AppGeneral2.ApplyFont(Me)
    Dim oLngDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
    Try
      uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLngDoc, "DC_STEP_2")
      uc_DI5_CaptionBar.diprop_CaptionRight = ""
      uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDCForms
      AppGeneral.SetNavigationBarText(oLngDoc, uc_DI5_NavigationBar1)
      lblLinkonthisImg.Text = AppGeneral2.GetLngStringValue(oLngDoc, "SET_LINK_ONTHIS_IMAGE")
      lblStartupImg.Text = AppGeneral2.GetLngStringValue(oLngDoc, "SET_SHOW_STARTUP_IMAGE")
      lblProdImgBttm.Text = AppGeneral2.GetLngStringValue(oLngDoc, "SET_PRODUCT_IMAGE_BOTTOM")
      lblSetProdImg.Text = AppGeneral2.GetLngStringValue(oLngDoc, "SET_PRODUCT_IMAGE")
      ToolTip1.SetToolTip(cmdbttmImg1_Remove, AppGeneral2.GetLngStringValue(oLngDoc, "REMOVE"))
      ToolTip1.SetToolTip(cmdbttmImg2_Remove, AppGeneral2.GetLngStringValue(oLngDoc, "REMOVE"))
      cmdbttmImg1_Remove.Size = New Size(73, 21)
      cmdbttmImg2_Remove.Size = New Size(73, 21)
    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
    Finally
      oLngDoc = Nothing
    End Try
  End Sub
  ''' <summary>
  ''' Writes the flag to DI5UI.xml as soon as it changes, as "true" or "false", which
  ''' getValueFrmDI5UI reads back with CBool. Setting Checked while loading also raises this event
  ''' whenever the value differs, which writes the loaded value back.
  ''' </summary>
  Private Sub chkBx_ImgLink_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBx_ImgLink.CheckedChanged
    If chkBx_ImgLink.Checked = True Then
      updateDI5UIFile("general", "show_link_home_page", "true")
    Else
      updateDI5UIFile("general", "show_link_home_page", "false")
    End If
  End Sub
  Private Sub PictBx_ProdImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBx_ProdImg.Click, PictBx_ImgBttm.Click, PictBx_startupImg.Click
    Dim filename As String
    Dim sImgPath As String

    ' Late-bound sender.name selects the slot; the handler is wired only to these three boxes.
    Select Case sender.name
      Case "PictBx_ProdImg"
        filename = IO.Path.GetFileName(msProdImg)
      Case "PictBx_ImgBttm"
        filename = IO.Path.GetFileName(msImgBttm)
      Case "PictBx_startupImg"
        filename = IO.Path.GetFileName(msStartUpImg)
    End Select

    sImgPath = selectImageFile(ImageFileType.GIF, filename)
    ' File.Exists returns False for an empty or Nothing path, so a cancelled picker changes
    ' nothing.
    If File.Exists(sImgPath) = True Then
      Select Case sender.name
        Case "PictBx_ProdImg"
          loadImageAndCopyToTemp(PictBx_ProdImg, sImgPath, msFldrPath & msProdImg)
        Case "PictBx_ImgBttm"
          loadImageAndCopyToTemp(PictBx_ImgBttm, sImgPath, msFldrPath & msImgBttm)
        Case "PictBx_startupImg"
          loadImageAndCopyToTemp(PictBx_startupImg, sImgPath, msFldrPath & msStartUpImg)
      End Select
    End If
  End Sub
  Private Sub cmdbttmImg1_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdbttmImg1_Remove.Click, cmdbttmImg2_Remove.Click
    ' Only the bottom and startup images have remove buttons; the product image can be replaced
    ' but not removed here.
    Select Case sender.name
      Case "cmdbttmImg1_Remove"
        deleteFileAndClearImage(PictBx_ImgBttm, msFldrPath & msImgBttm)
      Case "cmdbttmImg2_Remove"
        deleteFileAndClearImage(PictBx_startupImg, msFldrPath & msStartUpImg)
    End Select
  End Sub
  Private Function copyFile(ByVal sFileNameWPath As String, ByVal targetfile As String) As Boolean
    Try
      Dim strTargetfile As String = msFldrPath & "/" & targetfile
      File.Copy(sFileNameWPath, strTargetfile, True)
    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
      Return False
    End Try
    Return True
  End Function
  Private Sub load_defaultValue()
    ' getValueFrmDI5UI catches its own errors, so a bad settings file does not stop the images
    ' loading. An exception in one loadImage call skips the calls after it.
    Try
      getValueFrmDI5UI()
      loadImage(PictBx_ImgBttm, msFldrPath & msImgBttm)
      loadImage(PictBx_ProdImg, msFldrPath & msProdImg)
      loadImage(PictBx_startupImg, msFldrPath & msStartUpImg)
    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
    End Try
  End Sub
  Private Sub getValueFrmDI5UI()
    Dim filename As String = gsFldrTemp & "/customization/DI5UI.xml"
    Dim ini As DI5_INIFile.DI5_IniFileReader
    Try
      ini = New DI5_INIFile.DI5_IniFileReader(filename)
      With ini
        ' A missing or non-boolean value makes CBool throw; the error is shown and the checkbox
        ' keeps its previous state.
        chkBx_ImgLink.Checked = CBool(.GetIniValue("general", "show_link_home_page"))
      End With
      ini = Nothing
    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Clears all three picture boxes and locks every editing control, so this step cannot change
  ''' images when the classic view is unavailable.
  ''' </summary>
  Private Sub makeControlsDisabled()
    deleteFileAndClearImage(PictBx_ProdImg, " ")
    deleteFileAndClearImage(PictBx_ImgBttm, " ")
    deleteFileAndClearImage(PictBx_startupImg, " ")
    PictBx_ProdImg.Enabled = False
    PictBx_ImgBttm.Enabled = False
    PictBx_startupImg.Enabled = False
    cmdbttmImg1_Remove.Enabled = False
    cmdbttmImg2_Remove.Enabled = False
    chkBx_ImgLink.Enabled = False
    Me.Refresh()
  End Sub
  ''' <summary>
  ''' Re-enables the same controls without reloading images, which the Activated handler already
  ''' did.
  ''' </summary>
  Private Sub makeControlsEnabled()
    PictBx_ProdImg.Enabled = True
    PictBx_ImgBttm.Enabled = True
    PictBx_startupImg.Enabled = True
    cmdbttmImg1_Remove.Enabled = True
    cmdbttmImg2_Remove.Enabled = True
    chkBx_ImgLink.Enabled = True
    Me.Refresh()
  End Sub
End Class
