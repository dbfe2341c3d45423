' Previews the customized home page in two layouts, a classic view and a newer view, on a tab
' control within a multi-step wizard. Each activation reruns the whole load: captions and language
' strings, then the background settings from DI5UI.xml, then images, Flash movies and colors, and
' finally the home page buttons. The order matters, because the image loaders read the background
' flag and color that getValueFrmDI5UI stores in fields just before them. The button PictureBox
' and Label arrays are shared state: every navigation handler disposes them before it shows
' another form. When this form is disposed, ClearControls releases the images loaded from files.
Option Explicit On 

Imports Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons
Public Class frmDC_Preview

#Region "Initialization Code"

    Public Sub New()
        MyBase.New()
        ' True only while InitializeComponent runs inside the constructor.
        mbFormInitializing = True

        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        mbFormInitializing = False

    End Sub

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' The upper bound of 2 gives three slots, 0 to 2. LoadHomePageButtons fills them in order, one
    ''' per button that has an image, so a fourth such button raises IndexOutOfRangeException inside
    ''' its Try.
    ''' </summary>
    Private picboxButtons(2) As PictureBox
    ''' <summary>
    ''' Parallel to picboxButtons by index. A slot stays Nothing when its button has no text.
    ''' </summary>
    Private lblButtons(2) As Label
    Private mMaxVal As Integer
    ''' <summary>
    ''' Field initializers run in declaration order, so this must stay above every path built from
    ''' it.
    ''' </summary>
    Private msFldrPath As String = AppGeneral.gsFldrTemp & "/customization/"
    Private msLngFldrPath As String = msFldrPath & "language/"
    Private msAdaptationFldr As String = msFldrPath & "Bin/graphics/Adaptation/"
    Private msRequiredFldrsPath As String = AppGeneral.gsAppPath & "/bin/Adaptation_Setup/" 'to replace old bg.gif and welcome image
    ''' <summary>
    ''' Set by getValueFrmDI5UI. It decides whether both views show a background image or a plain
    ''' color.
    ''' </summary>
    Private mbShowHomePgBGImage As Boolean
    Private mHomePgBGColor As Color
    ''' <summary>
    ''' The full path of the language XML that findDefaultLngFile builds from Pref.xml. If that
    ''' lookup fails, the field keeps its previous value.
    ''' </summary>
    Private msCustomizedDefaultLngFile As String
    Private mbFormInitializing As Boolean

    'For launch mode
    Private moPrevSender As Object
    ''' <summary>
    ''' Background for the classic view. LoadNewImages builds its own "BG.jpg" path from
    ''' msAdaptationFldr instead of using this field.
    ''' </summary>
    Private msHomeBGImg As String = msAdaptationFldr & "bg.jpg"
    'Added for classic view
    Private msPreludeImg As String = msAdaptationFldr & "ClassicView/prelude.jpg"
    Private msProdImg As String = msAdaptationFldr & "ClassicView/bannerleft.gif"
    Private msImgBttm As String = msAdaptationFldr & "ClassicView/BannerBottom.gif"
    Private msStartUpImg As String = msAdaptationFldr & "ClassicView/BannerBottom_Link.gif"
    Private msAreaImg As String = msAdaptationFldr & "ClassicView/SPLASH_area.gif"
    Private msDataImg As String = msAdaptationFldr & "ClassicView/SPLASH_Data.gif"
    Private msIndicatorImg As String = msAdaptationFldr & "ClassicView/SPLASH_Indicator.gif"
    Private msTimeImg As String = msAdaptationFldr & "ClassicView/SPLASH_Years.gif"
    Private msFlashFile_CView As String = msAdaptationFldr & "ClassicView/Flash/home.swf"

    ''' <summary>
    ''' Frame images for the newer view. LoadNewImages swaps the left and right images for
    ''' right-to-left layouts.
    ''' </summary>
    Private msTopImg As String = msAdaptationFldr & "homepage/top_.png"
    Private msBttmImg As String = msAdaptationFldr & "homepage/bottom_.png"
    Private msLeftImg As String = msAdaptationFldr & "homepage/left.png"
    Private msRighImg As String = msAdaptationFldr & "homepage/right.png"
    Private msFlashFile_NewView As String = msAdaptationFldr & "Flash/home.swf"
    ''' <summary>
    ''' Resolves to the same folder as msAdaptationFldr plus "logos/bannerleft.gif".
    ''' </summary>
    Private msProdImg_NewView As String = msFldrPath & "Bin/graphics/Adaptation/logos/bannerleft.gif"

#End Region 'End Private Variables

#Region "Private Events"

    ''' <summary>
    ''' Disables the Finish button and all toolbar buttons, and clears the global saved flag, once
    ''' when the form first loads.
    ''' </summary>
    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        AppGeneral.disableAllToolBarButtons(Me.DI5_ToolBar1)
        AppGeneral.gbDC_AppSaved = False
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so everything here is reloaded on each
    ''' activation. getValueFrmDI5UI must come before ActivateForm, because LoadClassicViewImages
    ''' and LoadNewImages read the background flag and color it stores.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        ApplyCustomizedLanguageChanges()
        getValueFrmDI5UI()
        Me.ActivateForm()
        ' Without the classic view its tab is removed and the other layout is shown; otherwise the
        ' classic tab is selected. The other tab is selected first, so that removing the selected
        ' one shows it (Mono's TabControl does not show the page that moves into the removed index).
        If AppGeneral.gbDC_ClassicVewAval = False Then
            Me.TabControl1.SelectedTab = Me.tb_GaltaRio
            Me.TabControl1.TabPages.Remove(Me.tb_ClassicView)
        Else
            Me.TabControl1.SelectedTab = Me.tb_ClassicView
        End If
        SetControlGradientEffect(Me.PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Releases the file-backed images, because an image from Image.FromFile keeps its file locked
    ''' until it is disposed.
    ''' </summary>
    Private Sub frmDC_Preview_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ClearControls()
    End Sub

#End Region 'End Private Events

#Region "Private Methods"

#Region " Form Ensure Visible "

    ''' <summary>
    ''' Sets the caption bar, the tab titles and the navigation bar text from the default language
    ''' document, then centers the preview panels for the current size.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)

        Dim oDocDefaultLng As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")

        Try

            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oDocDefaultLng, "DC_STEP_11")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            'Set Preview Captions
            Me.tb_ClassicView.Text = AppGeneral2.GetLngStringValue(oDocDefaultLng, "CLASSIC_VIEW_PREVIEW")
            Me.tb_GaltaRio.Text = AppGeneral2.GetLngStringValue(oDocDefaultLng, "GALTARIO_5_VIEW_PREVIEW")


            'Set Text of Cancel, Finish, Previous, Next Buttons of Navigation Bar
            uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDCForms
            AppGeneral.SetNavigationBarText(oDocDefaultLng, uc_DI5_NavigationBar1)

            ' "/" yields a Double, which is converted to Integer with banker's rounding. For
            ' example, a width of 801 with a center panel of 600 gives 100.5, which becomes 100.
            pnlClscCenter.Left = (pnlClassicView.Width - pnlClscCenter.Width) / 2
            pnlClscCenter.Top = (pnlClassicView.Height - pnlClscCenter.Height) / 2

            ' Centers the inner panel and the links panel together as one block. For example, a
            ' view width of 1000, links width of 200 and inner width of 600 give an inner Left of
            ' 100 and a links Left of 703, which leaves a 3 pixel gap.
            pnlNewInner.Left = (pnlNewView.Width - pnlNewLinks.Width - pnlNewInner.Width) / 2
            pnlNewLinks.Left = pnlNewInner.Left + pnlNewInner.Width + 3
            pnlNewInner.Top = (pnlNewView.Height - pnlNewInner.Height) / 2

        Catch ex As Exception

            AppGeneral.ShowErrorMessage(ex)

        Finally
            oDocDefaultLng = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the centering from ApplyUserPreferences so the layout holds while the form is
    ''' resized.
    ''' </summary>
    Private Sub frmDC_Preview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        pnlClscCenter.Left = (pnlClassicView.Width - pnlClscCenter.Width) / 2
        pnlClscCenter.Top = (pnlClassicView.Height - pnlClscCenter.Height) / 2

        pnlNewInner.Left = (pnlNewView.Width - pnlNewLinks.Width - pnlNewInner.Width) / 2
        pnlNewLinks.Left = pnlNewInner.Left + pnlNewInner.Width + 3
        pnlNewInner.Top = (pnlNewView.Height - pnlNewInner.Height) / 2
    End Sub

    ''' <summary>
    ''' Disposes the dynamic buttons before it shows the next form in garrDCForms. Unlike Previous,
    ''' this handler does not dispose the form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        DisposeHomePageButtonscontrol()
        AppGeneral.FindAndDisplayThisAppForm("DC", AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Only a Yes answer closes the wizard, by removing the main window's selected tab. A No answer
    ''' leaves everything as it is.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim iResult As DI5_MessageBox.frmMessage.Msg_Buttons

        iResult = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If iResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            DisposeHomePageButtonscontrol()
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub

    ''' <summary>
    ''' Disposing this form afterwards fires its Disposed handler, which calls ClearControls.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() _
        Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        Me.DisposeHomePageButtonscontrol()
        AppGeneral.FindAndDisplayThisAppForm("DC", AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "PREV"))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The buttons are disposed before the save. If DC_SaveValues fails, they are loaded again, so
    ''' the preview is not left without them.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Cursor = Cursors.WaitCursor
        DisposeHomePageButtonscontrol()
        Dim bResult As Boolean
        bResult = AppGeneral.DC_SaveValues()
        If bResult = True Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        Else
            LoadHomePageButtons()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Choosing this same form from the list keeps it alive. Any other choice disposes it after the
    ''' target form is shown.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        Me.DisposeHomePageButtonscontrol()
        AppGeneral.FindAndDisplayThisAppForm("DC", sFormName)
        If sFormName <> Me.Name Then
            Me.Dispose()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Images load first, then the views are colored, and the new view's links header is hidden
    ''' last, after CustomizeNewView has set its color.
    ''' </summary>
    Private Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)

        'Load images and set lists
        LoadImages()


        'Customize Form
        CustomizeClassicView()
        CustomizeNewView()
        Me.lblNewLinksHEader.Visible = False
    End Sub

    ''' <summary>
    ''' LoadNewImages ends by calling LoadHomePageButtons, so this call also rebuilds the button
    ''' strip.
    ''' </summary>
    Private Sub LoadImages()
        LoadClassicViewImages()
        LoadNewImages()
    End Sub


    ''' <summary>
    ''' Fills the classic view: the background, the center panel image, the logo, the banner, the
    ''' four option pictures with their labels, and the Flash movie.
    ''' </summary>
    Private Sub LoadClassicViewImages()

        If mbShowHomePgBGImage = True Then
            If System.IO.File.Exists(msHomeBGImg) = True Then
                ' The old bitmap is disposed before it is replaced, so the earlier file is
                ' released on each reactivation.
                If Not Me.pnlClassicView.BackgroundImage Is Nothing Then Me.pnlClassicView.BackgroundImage.Dispose()
                Me.pnlClassicView.BackgroundImage = System.Drawing.Bitmap.FromFile(msHomeBGImg)
            End If
        Else
            ' mHomePgBGColor is a Color structure, so IsNothing returns False for it and the color
            ' is always assigned.
            If Not IsNothing(mHomePgBGColor) Then
                Me.pnlClassicView.BackColor = mHomePgBGColor
            End If
        End If

        Try
            If Not Me.pnlClscCenterMiddle.BackgroundImage Is Nothing Then Me.pnlClscCenterMiddle.BackgroundImage.Dispose()

            If System.IO.File.Exists(msPreludeImg) Then
                pnlClscCenterMiddle.BackgroundImage = System.Drawing.Bitmap.FromFile(msPreludeImg)
            End If

            'added for prod image
            AppGeneral.loadImage(picLogo, msProdImg)

            ' Stretches the logo to the full height of the top band, aligned with its top edge.
            picLogo.Top = pnlClscCenterTop.Top
            picLogo.Height = pnlClscCenterTop.Height

            AppGeneral.loadImage(picBottom1, msImgBttm)
            AppGeneral.loadImage(picBottom2, msStartUpImg)

            AppGeneral.loadImage(picIndicator, msIndicatorImg)
            AppGeneral.loadImage(picTime, msTimeImg)
            AppGeneral.loadImage(picArea, msAreaImg)
            AppGeneral.loadImage(picData, msDataImg)

            ' Centers each label under its picture. For example, a picture at Left 10 with width
            ' 80 and a label 60 wide give a label Left of 10 + 10 = 20.
            lblIndicator.Left = picIndicator.Left + ((picIndicator.Width - lblIndicator.Width) / 2)
            lblTime.Left = picTime.Left + ((picTime.Width - lblTime.Width) / 2)
            lblArea.Left = picArea.Left + ((picArea.Width - lblArea.Width) / 2)
            lblData.Left = picData.Left + ((picData.Width - lblData.Width) / 2)

            ' Places each label 2 pixels below the bottom of its picture.
            lblIndicator.Top = picIndicator.Top + picIndicator.Height + 2
            lblTime.Top = picTime.Top + picTime.Height + 2
            lblArea.Top = picArea.Top + picArea.Height + 2
            lblData.Top = picData.Top + picData.Height + 2
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

        ' A separate Try means a Flash failure is reported without undoing the images loaded
        ' above.
        Try

            With AxShockwaveFlash1
                .Stop()
                .Movie = msFlashFile_CView
                .Play()
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' For right-to-left layouts, picNewA takes the right image and picNewC takes the left image,
    ''' so the frame mirrors. After the Flash movie it rebuilds the button strip and repaints.
    ''' </summary>
    Private Sub LoadNewImages()

        If mbShowHomePgBGImage = True Then
            If System.IO.File.Exists(msAdaptationFldr & "BG.jpg") = True Then
                If Not Me.pnlNewView.BackgroundImage Is Nothing Then Me.pnlNewView.BackgroundImage.Dispose()
                Me.pnlNewView.BackgroundImage = System.Drawing.Bitmap.FromFile(msAdaptationFldr & "BG.jpg")
            End If
        Else
            If Not IsNothing(mHomePgBGColor) Then
                Me.pnlNewView.BackColor = mHomePgBGColor
            End If
        End If
        AppGeneral.loadImage(Me.PictBx_ProdImg, msProdImg_NewView)
        AppGeneral.loadImage(picNewB, msBttmImg)
        AppGeneral.loadImage(picNewD, msTopImg)
        If AppGeneral.gbRTL = True Then
            AppGeneral.loadImage(picNewA, msRighImg)
            AppGeneral.loadImage(picNewC, msLeftImg)
        Else
            AppGeneral.loadImage(picNewA, msLeftImg)
            AppGeneral.loadImage(picNewC, msRighImg)
        End If
        Try
            With swf_new

                .Stop()
                .Movie = msFlashFile_NewView
                .Play()
            End With
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally

        End Try
        LoadHomePageButtons()


        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Lays the buttons out left to right in pnlHomePageButtons. iSpace is the running x position:
    ''' each picture starts at iSpace, its optional label sits 3 pixels to its right, and iSpace
    ''' moves 3 pixels past whichever came last. For example, a 40 wide image with a 50 wide label
    ''' gives the picture Left 0, the label Left 43 and a next iSpace of 96. Without a label, the
    ''' next iSpace would be 43.
    ''' </summary>
    Private Sub LoadHomePageButtons()
        'Reads buttons from Xml and arranges
        Dim sFolderName As String = String.Empty
        Dim sLngFileName As String = String.Empty
        Dim iSpace As Integer = 0
        Dim maxheight As Integer = 0
        Dim iMaxHeight As Integer
        Dim sImagePath As String = Me.msFldrPath & "/Bin/graphics/Adaptation/Buttons/"

        Dim hpButtons As New GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons.DIHomePageButtons

        Try
            ' Clears the controls from any earlier call, so repeated activations do not stack
            ' buttons.
            DisposeHomePageButtonscontrol()
            sFolderName = Me.msFldrPath & "DI5UI.xml"
            ' Builds the language XML path from the language name in Pref.xml.
            sLngFileName = Me.msLngFldrPath & GetDefaultLanguageFileName() & ".xml"
            hpButtons.LoadButtons(sFolderName, sLngFileName)

            Dim iCnt As Integer = 0, iHeight As Integer = 0, iWidth As Integer = 0
            Dim oThisHPButton As GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons.DIHomePageButtons.DIHomePageButton
            Dim oButtonImage As Image



            For Each oThisHPButton In hpButtons.Buttons.Values
                ' A slot with no image (as the shipped DI5UI.xml has them) is not set up.
                If oThisHPButton.Image = "" Then Continue For
                picboxButtons(iCnt) = New PictureBox

                ' Image.FromFile throws on a missing or unreadable file; the outer Catch then shows
                ' the error and ends the loop, so only the buttons before it are shown.
                oButtonImage = Image.FromFile(sImagePath & oThisHPButton.Image)

                iHeight = oButtonImage.Height
                maxheight = oButtonImage.Height
                iWidth = oButtonImage.Width
                picboxButtons(iCnt).Image = oButtonImage
                picboxButtons(iCnt).Height = oButtonImage.Height
                picboxButtons(iCnt).Width = oButtonImage.Width
                picboxButtons(iCnt).Top = 0
                picboxButtons(iCnt).Left = iSpace
                ' The panel grows to the tallest image seen so far.
                If iMaxHeight < iHeight Then
                    iMaxHeight = iHeight
                    Me.pnlHomePageButtons.Height = iMaxHeight
                End If

                If String.IsNullOrEmpty(oThisHPButton.Text) = True Then
                    iSpace = picboxButtons(iCnt).Left + picboxButtons(iCnt).Width + 3
                Else
                    lblButtons(iCnt) = New Label
                    lblButtons(iCnt).Text = oThisHPButton.Text
                    lblButtons(iCnt).AutoSize = True
                    ' A provisional Top. The loop after ResetHomepageButtonPanel recomputes it
                    ' against the final panel height.
                    lblButtons(iCnt).Top = iMaxHeight - lblButtons(iCnt).Height

                    lblButtons(iCnt).Left = picboxButtons(iCnt).Left + picboxButtons(iCnt).Width + 3
                    iSpace = lblButtons(iCnt).Left + lblButtons(iCnt).Width + 3
                    lblButtons(iCnt).TextAlign = ContentAlignment.BottomLeft
                End If

                Me.pnlHomePageButtons.Controls.Add(picboxButtons(iCnt))
                Me.pnlHomePageButtons.Controls.Add(lblButtons(iCnt))
                iCnt = iCnt + 1
            Next

            ' The panel position and height can change here, so bottom alignment has to wait until
            ' after this call.
            ResetHomepageButtonPanel()

            If Not IsNothing(picboxButtons) Then
                ' Aligns every picture and label to the panel's bottom edge, so buttons of
                ' different heights share one baseline.
                For Each pic As PictureBox In picboxButtons
                    If Not IsNothing(pic) Then
                        pic.Top = pnlHomePageButtons.Height - pic.Height
                    End If
                Next
            End If
            If Not IsNothing(lblButtons) Then
                For Each lbl As Label In lblButtons
                    If Not IsNothing(lbl) Then
                        lbl.Top = pnlHomePageButtons.Height - lbl.Height
                        lbl.TextAlign = ContentAlignment.BottomLeft
                    End If
                Next
            End If


        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            ResetHomepageButtonPanel()
        End Try

    End Sub

    ''' <summary>
    ''' Places the links panel halfway down the inner panel. It then reuses btmBoundary as the free
    ''' space above the inner panel, pnlNewInner.Top, to decide where the button strip goes. For
    ''' example, if the inner Top is 120, a strip 50 high gets Top 70, while a strip 150 high gets
    ''' Top 0 and is clipped to a height of 117. Any exception is ignored.
    ''' </summary>
    Private Sub ResetHomepageButtonPanel()
        'Sets various parameters (like, Top, Left, etc.) to home page buttons panel
        Try
            Dim iHeight As Object = Me.pnlHomePageButtons.Height
            Dim iTop As Integer = Me.pnlNewInner.Top
            Dim btmBoundary As Integer
            ' For example, an inner height of 400 and a links height of 300 give a btmBoundary of
            ' 100, which adds 50 to the inner Top.
            btmBoundary = Me.pnlNewInner.Height - Me.pnlNewLinks.Height
            Me.pnlNewLinks.Top = Me.pnlNewInner.Top + (btmBoundary / 2)
            btmBoundary = Me.pnlNewInner.Top

            If iHeight > btmBoundary Then
                Me.pnlHomePageButtons.Top = 0
                Me.pnlHomePageButtons.Height = btmBoundary - 3 'three for padding
            Else

                Me.pnlHomePageButtons.Top = btmBoundary - iHeight
            End If

            Me.pnlHomePageButtons.Width = Me.pnlNewInner.Width
            Me.pnlHomePageButtons.Left = Me.pnlNewInner.Left + 10
            Me.pnlHomePageButtons.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Disposes every button control and sets its slot to Nothing. This way a later
    ''' LoadHomePageButtons starts from empty arrays, and the alignment loops skip unused slots.
    ''' </summary>
    Private Sub DisposeHomePageButtonscontrol()

        Try
            If Not IsNothing(lblButtons) Then
                For iCnt As Integer = 0 To lblButtons.Length - 1
                    If Not IsNothing(lblButtons(iCnt)) Then
                        lblButtons(iCnt).Dispose()
                        lblButtons(iCnt) = Nothing
                    End If
                Next
            End If

            If Not IsNothing(picboxButtons) Then
                For iCnt As Integer = 0 To picboxButtons.Length - 1
                    If Not IsNothing(picboxButtons(iCnt)) Then

                        ' A slot can hold a PictureBox without an image when Image.FromFile threw
                        ' right after the box was created. Calling Dispose on that missing image
                        ' throws, which this inner Try absorbs so the box itself is still
                        ' disposed.
                        Try
                            picboxButtons(iCnt).Image.Dispose()
                        Catch ex As Exception

                        End Try
                        picboxButtons(iCnt).Dispose()
                        picboxButtons(iCnt) = Nothing
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads language/languagename from Pref.xml in the customization folder. If the read fails, it
    ''' shows the error and returns String.Empty.
    ''' </summary>
    Private Function GetDefaultLanguageFileName() As String

        Dim msIniFile As String = String.Empty
        Dim objIniFile As DI5_INIFile.DI5_IniFileReader
        Dim sLngName As String = String.Empty

        msIniFile = AppGeneral.gsFldrTemp & "/customization/Pref.xml"

        Try
            objIniFile = New DI5_INIFile.DI5_IniFileReader(msIniFile)
            With objIniFile
                sLngName = .GetIniValue("language", "languagename")
            End With
            objIniFile = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
            sLngName = String.Empty
        End Try

        Return sLngName

    End Function

    ''' <summary>
    ''' Colors the three bands of the classic center panel and its labels from the graphics section
    ''' of DI5UI.xml. The four headings share one key, the six options another, and the four bottom
    ''' labels a third. There is no Try here, so a value ColorTranslator.FromHtml rejects raises out
    ''' through ActivateForm into the Activated handler.
    ''' </summary>
    Private Sub CustomizeClassicView()
        Dim objIniFile As New DI5_INIFile.DI5_IniFileReader(msFldrPath & "DI5UI.xml")
        With objIniFile
            pnlClscCenterTop.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "hometopbackcolor"))
            pnlClscCenterMiddle.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homemiddlebackcolor"))
            pnlClscCenterBottom.BackColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottombackcolor"))
            lblInformationHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblDataHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblGalleryHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblHelpHd.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadforecolor"))
            lblOrganization.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblProduct.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblSearch.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblPresentation.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblContent.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblTour.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homeheadoptionforecolor"))
            lblIndicator.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblTime.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblArea.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))
            lblData.ForeColor = ColorTranslator.FromHtml(.GetIniValue("graphics", "homebottomoptionforecolor"))

        End With
        objIniFile = Nothing
    End Sub

    ''' <summary>
    ''' Fixes the links header text to black. ActivateForm hides that header right after this call.
    ''' </summary>
    Private Sub CustomizeNewView()
        Dim objIniFile As New DI5_INIFile.DI5_IniFileReader(msFldrPath & "DI5UI.xml")
        With objIniFile
            lblNewLinksHEader.ForeColor = Color.Black

        End With
        objIniFile = Nothing
    End Sub

    ''' <summary>
    ''' Reuses the label in pnlNewLinksInnerInner whose name matches, ignoring case, or creates a
    ''' new one. It then stacks the label below oRefLabel with a 4 pixel gap, or at Top 4 when there
    ''' is no reference.
    ''' </summary>
    Private Function AddLink(ByVal sLblName As String, ByVal sLblText As String, ByVal oRefLabel As Label)
        Dim lbl As Label = Nothing


        For Each obj As Control In pnlNewLinksInnerInner.Controls

            If TypeOf obj Is Label AndAlso CType(obj, Label).Name.ToLower = sLblName.ToLower Then
                lbl = obj
                Exit For
            End If
        Next

        If lbl Is Nothing Then
            lbl = New Label
            ' Hover handlers are attached only when the label is created, so reusing a label never
            ' doubles them.
            AddHandler lbl.MouseMove, AddressOf LinkMouseMove
            AddHandler lbl.MouseLeave, AddressOf LinkMouseLeave
        End If

        With lbl
            .Name = sLblName
            .Text = sLblText
            ' CInt(True) is -1 in VB, and Math.Abs turns it into 1, which is RightToLeft.Yes.
            ' False gives 0, which is RightToLeft.No.
            .RightToLeft = Math.Abs(CInt(AppGeneral.gbRTL))
            .Parent = pnlNewLinksInnerInner
            .Visible = True
            .Font = New System.Drawing.Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle)
            .Left = 4
            .Cursor = Cursors.Hand
            If oRefLabel Is Nothing Then
                .Top = 4
            Else
                .Top = oRefLabel.Top + oRefLabel.Height + 4
            End If
            ' Fills the parent's width, leaving the 4 pixel Left margin on both sides.
            .Width = .Parent.Width - (.Left * 2)
        End With


        Return lbl
    End Function

    ''' <summary>
    ''' Highlights a link while the mouse is over it. LinkMouseLeave restores white.
    ''' </summary>
    Private Sub LinkMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CType(sender, Label).BackColor = Color.LightGray
    End Sub

    Private Sub LinkMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        CType(sender, Label).BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Does the same Pref.xml lookup as GetDefaultLanguageFileName but stores the full file path in
    ''' msCustomizedDefaultLngFile for ApplyCustomizedLanguageChanges.
    ''' </summary>
    Private Sub findDefaultLngFile()
        'findDefaultLngFile : Find customized default language file in temp folder

        Dim objIniFile As DI5_INIFile.DI5_IniFileReader
        Dim PrefFileName As String = AppGeneral.gsFldrTemp & "/customization/Pref.xml"
        Dim LanguageFileName As String

        Try
            objIniFile = New DI5_INIFile.DI5_IniFileReader(PrefFileName)
            With objIniFile
                LanguageFileName = .GetIniValue("language", "languagename")
                msCustomizedDefaultLngFile = msLngFldrPath & LanguageFileName & ".xml"
            End With
            objIniFile = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing unless the customized language file exists. oDoc.Load sits outside the Try, so
    ''' a malformed file raises out to the caller. Otherwise it mirrors the panels for right-to-left
    ''' layouts and fills the classic view's label texts.
    ''' </summary>
    Friend Sub ApplyCustomizedLanguageChanges()
        'ApplyCustomizedLanguageChanges: Applies user modification to labels and other controls

        Dim oDoc As Xml.XmlDocument
        Dim oRealcaption As Xml.XmlNode

        findDefaultLngFile()
        If System.IO.File.Exists(msCustomizedDefaultLngFile) Then
            oDoc = New Xml.XmlDocument
            oDoc.Load(msCustomizedDefaultLngFile)
            AppGeneral2.ApplyFont(Me)

            Try

                pnlClassicView.Mirrored = AppGeneral.gbRTL
                pnlClscCenter.Mirrored = AppGeneral.gbRTL
                pnlClscCenterBottom.Mirrored = AppGeneral.gbRTL
                pnlClscCenterInner.Mirrored = AppGeneral.gbRTL
                pnlClscCenterMiddle.Mirrored = AppGeneral.gbRTL
                pnlClscCenterTop.Mirrored = AppGeneral.gbRTL
                pnlNewFlash.Mirrored = AppGeneral.gbRTL
                pnlNewInner.Mirrored = AppGeneral.gbRTL
                pnlNewLeft.Mirrored = AppGeneral.gbRTL
                pnlNewLinks.Mirrored = AppGeneral.gbRTL
                pnlNewLinksInner.Mirrored = AppGeneral.gbRTL
                pnlNewLinksInnerInner.Mirrored = AppGeneral.gbRTL
                pnlNewView.Mirrored = AppGeneral.gbRTL

                lblInformationHd.Text = AppGeneral2.GetLngStringValue(oDoc, "INFORMATION")
                lblDataHd.Text = AppGeneral2.GetLngStringValue(oDoc, "DATA")
                lblGalleryHd.Text = AppGeneral2.GetLngStringValue(oDoc, "GALLERY")
                lblHelpHd.Text = AppGeneral2.GetLngStringValue(oDoc, "HELP")
                ' These fonts are set after ApplyFont, so the headings keep Arial 13 bold whatever
                ' the application font is.
                lblInformationHd.Font = New Font("Arial", 13, FontStyle.Bold)
                lblDataHd.Font = New Font("Arial", 13, FontStyle.Bold)
                lblGalleryHd.Font = New Font("Arial", 13, FontStyle.Bold)
                lblHelpHd.Font = New Font("Arial", 13, FontStyle.Bold)

                lblOrganization.Text = AppGeneral2.GetLngStringValue(oDoc, "ORGANIZATION")
                lblProduct.Text = AppGeneral2.GetLngStringValue(oDoc, "PRODUCT")
                lblSearch.Text = AppGeneral2.GetLngStringValue(oDoc, "SEARCH")
                lblPresentation.Text = AppGeneral2.GetLngStringValue(oDoc, "PRESENTATION")
                lblContent.Text = AppGeneral2.GetLngStringValue(oDoc, "CONTENTS")
                lblTour.Text = AppGeneral2.GetLngStringValue(oDoc, "TOUR")
                lblIndicator.Text = AppGeneral2.GetLngStringValue(oDoc, "INDICATOR")
                lblTime.Text = AppGeneral2.GetLngStringValue(oDoc, "TIMEPERIOD")
                lblArea.Text = AppGeneral2.GetLngStringValue(oDoc, "AREA")
                lblData.Text = AppGeneral2.GetLngStringValue(oDoc, "DATA")

            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            Finally
                oDoc = Nothing
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Stores the background color and the show-image flag for the two Load*Images methods. The
    ''' flag's string is converted to Boolean implicitly: "True" and "False" or numeric text
    ''' convert, and any other text throws inside the Try, after the color has already been stored.
    ''' </summary>
    Private Sub getValueFrmDI5UI()
        Dim objIniFile As DI5_INIFile.DI5_IniFileReader
        Dim sPath As String = msFldrPath & "DI5UI.xml"
        Try
            objIniFile = New DI5_INIFile.DI5_IniFileReader(sPath)
            With objIniFile
                mHomePgBGColor = ColorTranslator.FromHtml(.GetIniValue("general", "home_page_bg_color"))
                mbShowHomePgBGImage = .GetIniValue("general", "home_page_bg_image")
            End With
            objIniFile = Nothing
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs from the Disposed handler. It disposes every file-backed image on both views so their
    ''' files are unlocked.
    ''' </summary>
    Private Sub ClearControls()
        'Release the images which were loaded previously.
        'this can be avoided using loadImage function.
        If Not Me.pnlClassicView.BackgroundImage Is Nothing Then Me.pnlClassicView.BackgroundImage.Dispose()
        If Not Me.pnlClscCenterMiddle.BackgroundImage Is Nothing Then Me.pnlClscCenterMiddle.BackgroundImage.Dispose()
        If Not Me.pnlClscCenterTop.BackgroundImage Is Nothing Then Me.pnlClscCenterTop.BackgroundImage.Dispose()
        If Not Me.picLogo.Image Is Nothing Then Me.picLogo.Image.Dispose()
        If Not Me.picBottom1.Image Is Nothing Then Me.picBottom1.Image.Dispose()
        If Not Me.picBottom2.Image Is Nothing Then Me.picBottom2.Image.Dispose()
        If Not Me.picIndicator.Image Is Nothing Then Me.picIndicator.Image.Dispose()
        If Not Me.picTime.Image Is Nothing Then Me.picTime.Image.Dispose()
        If Not Me.picArea.Image Is Nothing Then Me.picArea.Image.Dispose()
        If Not Me.picData.Image Is Nothing Then Me.picData.Image.Dispose()
        If Not Me.pnlNewView.BackgroundImage Is Nothing Then Me.pnlNewView.BackgroundImage.Dispose()
        If Not Me.picNewA.Image Is Nothing Then Me.picNewA.Image.Dispose()
        If Not Me.picNewB.Image Is Nothing Then Me.picNewB.Image.Dispose()
        If Not Me.picNewC.Image Is Nothing Then Me.picNewC.Image.Dispose()
        If Not Me.picNewD.Image Is Nothing Then Me.picNewD.Image.Dispose()
        If Not Me.PictBx_ProdImg.Image Is Nothing Then Me.PictBx_ProdImg.Image.Dispose()

    End Sub

    Private Sub pnlClassicView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlClassicView.Resize

        pnlClscCenter.Left = (pnlClassicView.Width - pnlClscCenter.Width) / 2
        pnlClscCenter.Top = (pnlClassicView.Height - pnlClscCenter.Height) / 2

    End Sub

    ''' <summary>
    ''' After re-centering, it also repositions the button strip, which depends on where the inner
    ''' panel now sits.
    ''' </summary>
    Private Sub pnlNewView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNewView.Resize

        pnlNewInner.Left = (pnlNewView.Width - pnlNewLinks.Width - pnlNewInner.Width) / 2
        pnlNewLinks.Left = pnlNewInner.Left + pnlNewInner.Width + 3
        pnlNewInner.Top = (pnlNewView.Height - pnlNewInner.Height) / 2
        Me.ResetHomepageButtonPanel()

    End Sub

#End Region

    Private Sub picNewLink_Hd_Others_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNewLink_Hd_Others.Click

    End Sub
End Class
