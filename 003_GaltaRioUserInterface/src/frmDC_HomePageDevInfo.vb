' A wizard step form for viewing and replacing five customization images: top, bottom, left and
' right frame images and a product banner, each kept at a fixed path under the temp customization
' folder. On every activation it reapplies fonts and localized text, lays out the browse button,
' reloads all five images from those paths and disables the toolbar buttons. Clicking one of the
' four frame picture boxes or the browse button opens an image picker. An existing chosen file is
' passed, with the matching fixed path, to loadImageAndCopyToTemp. The navigation bar moves
' between the DC forms, closes the tab after a confirmation, or closes it after a successful save
' on Finish.
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDA
Imports System.Xml
Imports System.IO

Imports GaltaRio.Lib.DI_LibBAL.Utility

Public Class frmDC_HomePageDevInfo
    Inherits RTLForm

    ''' <summary>
    ''' Field initializers read gsFldrTemp once, when the form is created, so all five image paths
    ''' stay fixed for the form's lifetime even if the global changes later.
    ''' </summary>
    Private msFldrPath As String = gsFldrTemp & "/customization/"
    Private msTopImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/top_.png"
    Private msBttmImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/bottom_.png"
    Private msLeftImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/left.png"
    Private msRighImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/right.png"
    Private msProdImg As String = msFldrPath & "Bin/graphics/Adaptation/logos/bannerleft.gif"

    ''' <summary>
    ''' Mirroring is applied only when gbRTL is True; otherwise the designer's layout direction is
    ''' left as it is.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If gbRTL = True Then
            Me.Mirrored = gbRTL
            pnl.Mirrored = gbRTL

            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If
    End Sub

    ''' <summary>
    ''' Activated fires each time the form or its tab regains focus, not only on first show, so text
    ''' and images are reloaded and gbDC_AppSaved is reset to False on every return.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.WaitCursor
        Me.ApplyUserPreferences()
        load_values()
        DE_Module.SetControlGradientEffect(PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        disableAllToolBarButtons(DI5_ToolBar1)
        gbDC_AppSaved = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The checks on Nothing cover picture boxes whose image was never loaded, so Dispose is called
    ''' only on images actually held.
    ''' </summary>
    Private Sub frmDC_HomePageDevInfo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        If PictBx_Top.Image IsNot Nothing Then
            PictBx_Top.Image.Dispose()
        End If

        If PictBx_BttmImg.Image IsNot Nothing Then
            PictBx_BttmImg.Image.Dispose()
        End If

        If PictBx_LeftImg.Image IsNot Nothing Then
            PictBx_LeftImg.Image.Dispose()
        End If

        If PictBx_RightImg.Image IsNot Nothing Then
            PictBx_RightImg.Image.Dispose()
        End If

        If PictBx_ProdImg.Image IsNot Nothing Then
            PictBx_ProdImg.Image.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' The next form is looked up in the ordered garrDCForms list relative to this form's name.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        'Load next form
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, "frmDC_HomePageDevInfo", "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ' Only a Yes answer removes the tab; any other result leaves the form open with its
        ' current state.
        Select Case ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            Case DI5_MessageBox.frmMessage.Msg_Buttons.Yes
                gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End Select

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        'Load previous form
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Me.Cursor = Cursors.WaitCursor
        ' The tab is closed only when DC_SaveValues returns True, so a failed save keeps the form
        ' open.
        If DC_SaveValues() Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        'Load selected form
        FindAndDisplayThisAppForm("DC", sFormName)

    End Sub

    Public Sub ApplyUserPreferences()

        ApplyFont(Me)

        Dim xmlDoc As XmlDocument = GetLanguageFile("")

        Try
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "DC_STEP_5")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms

            SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

            lblTopImg.Text = GetLngStringValue(xmlDoc, "TOP")
            lblRightImg.Text = GetLngStringValue(xmlDoc, "RIGHT")
            lblLeftImg.Text = GetLngStringValue(xmlDoc, "LEFT")
            lblBttmImg.Text = GetLngStringValue(xmlDoc, "BOTTOM")
            lblSetProdImg.Text = GetLngStringValue(xmlDoc, "PRODUCT_BANNER_IMAGE")
            ' The browse button is sized 25x21 and placed 3 pixels right of the text box, aligned
            ' to its top; for example, a text box at Left 100 with Width 200 puts the button at
            ' Left 303.
            cmdProdImg.Size = New Size(25, 21)
            cmdProdImg.Top = txtProdImg.Top
            cmdProdImg.Left = txtProdImg.Width + txtProdImg.Left + 3
            cmdProdImg.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            ToolTip1.SetToolTip(cmdProdImg, GetLngStringValue(xmlDoc, "BROWSE"))

        Catch Exc As Exception
            ShowErrorMessage(Exc)
        Finally
            xmlDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four frame boxes and dispatches on the late-bound sender name. The
    ''' first Select picks the suggested file name, e.g. "top_.png" for PictBx_Top. The second picks
    ''' the target box and path.
    ''' </summary>
    Private Sub PictBx_Top_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictBx_Top.Click, PictBx_LeftImg.Click, PictBx_BttmImg.Click _
                                , PictBx_RightImg.Click
        Dim sTempImgName As String
        Try

            Select Case sender.name
                Case "PictBx_Top"
                    sTempImgName = System.IO.Path.GetFileName(msTopImg)
                Case "PictBx_BttmImg"
                    sTempImgName = System.IO.Path.GetFileName(msBttmImg)
                Case "PictBx_LeftImg"
                    sTempImgName = System.IO.Path.GetFileName(msLeftImg)
                Case "PictBx_RightImg"
                    sTempImgName = System.IO.Path.GetFileName(msRighImg)
            End Select
            Dim sPath As String = selectImageFile(ImageFileType.PNG, sTempImgName)
            Me.Refresh()
            ' A cancelled picker or a path that does not exist leaves both the image and the
            ' stored file unchanged.
            If System.IO.File.Exists(sPath) = True Then
                Select Case sender.name
                    Case "PictBx_Top"
                        loadImageAndCopyToTemp(PictBx_Top, sPath, msTopImg)
                    Case "PictBx_BttmImg"
                        loadImageAndCopyToTemp(PictBx_BttmImg, sPath, msBttmImg)
                    Case "PictBx_LeftImg"
                        loadImageAndCopyToTemp(PictBx_LeftImg, sPath, msLeftImg)
                    Case "PictBx_RightImg"
                        loadImageAndCopyToTemp(PictBx_RightImg, sPath, msRighImg)
                End Select

            End If

        Catch Exc As Exception
            ShowErrorMessage(Exc)
        End Try
    End Sub

    ''' <summary>
    ''' The banner accepts only GIF files. After a pick the text box shows the full chosen path,
    ''' while load_values shows only the file name, e.g. "bannerleft.gif".
    ''' </summary>
    Private Sub cmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProdImg.Click

        Dim sTempImgName As String = System.IO.Path.GetFileName(msProdImg)
        Dim sPath As String

        Try
            sPath = selectImageFile(ImageFileType.GIF, sTempImgName)
            If System.IO.File.Exists(sPath) = True Then
                txtProdImg.Text = sPath
                loadImageAndCopyToTemp(PictBx_ProdImg, sPath, msProdImg)
            End If
        Catch Exc As Exception
            ShowErrorMessage(Exc)
        End Try
    End Sub


    ''' <summary>
    ''' Marking every key press as handled makes the text box effectively read-only, so its text
    ''' changes only through the browse button.
    ''' </summary>
    Private Sub txtProdImg_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProdImg.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' All five loads share one Try, so an exception from one loadImage call skips the remaining
    ''' loads and the file name update and shows the error.
    ''' </summary>
    Private Sub load_values()

        Try
            loadImage(PictBx_Top, msTopImg)
            loadImage(PictBx_BttmImg, msBttmImg)
            loadImage(PictBx_LeftImg, msLeftImg)
            loadImage(PictBx_RightImg, msRighImg)
            loadImage(PictBx_ProdImg, msProdImg)
            txtProdImg.Text = System.IO.Path.GetFileName(msProdImg)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub


End Class
