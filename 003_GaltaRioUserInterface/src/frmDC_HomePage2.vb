' Lets the user customize the classic home screen: four GIF images (area, data, indicator, time)
' and five colors. Each time the form is activated it translates its captions, reads the five
' colors from the Graphics section of DI5UI.xml, and loads the images from the temp customization
' folder. It then enables or clears and disables the editors, depending on gbDC_ClassicVewAval.
' Each color pick is passed to updateDI5UIFile at once, and each picked image goes to
' loadImageAndCopyToTemp with its target path. The navigation bar moves between the forms in
' garrDCForms, and Finish closes the tab only when DC_SaveValues succeeds.
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL
Imports System.Xml

Partial Public Class frmDC_HomePage2

    ''' <summary>
    ''' Built once per form instance from gsFldrTemp. Every image target is this folder followed by
    ''' one of the constants below, e.g. gsFldrTemp &amp;
    ''' "/customization/Bin/graphics/Adaptation/ClassicView/SPLASH_area.gif". This is the same
    ''' folder getValueFrmDI5UI reads DI5UI.xml from.
    ''' </summary>
    Private msFldrPath As String = gsFldrTemp & "/customization/"

    ''' <summary>
    ''' Each constant serves twice: its file name part (Path.GetFileName gives "SPLASH_area.gif") is
    ''' passed to selectImageFile, and the whole relative path, appended to msFldrPath, is where the
    ''' image is loaded from and copied to.
    ''' </summary>
    Private Const msAreaImg As String = "Bin/graphics/Adaptation/ClassicView/SPLASH_area.gif"
    Private Const msDataImg As String = "Bin/graphics/Adaptation/ClassicView/SPLASH_Data.gif"
    Private Const msIndicatorImg As String = "Bin/graphics/Adaptation/ClassicView/SPLASH_Indicator.gif"
    Private Const msTimeImg As String = "Bin/graphics/Adaptation/ClassicView/SPLASH_Years.gif"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mirroring is assigned only when gbRTL is True; otherwise the designer's settings are
        ' left as they are.
        If gbRTL Then
            pnlMain.Mirrored = gbRTL
            pnl1.Mirrored = gbRTL
            Panel1.Mirrored = gbRTL

            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If

    End Sub

    'Handles form load.
    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs once per instance, so the toolbar is disabled and gbDC_AppSaved reset only on
        ' first display, not on each activation.
        disableAllToolBarButtons(DI5_ToolBar1)
        gbDC_AppSaved = False
    End Sub
    'Handles form activate.
    'Calls ApplyUserPreferences method
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires every time the form regains focus, so captions, colors and images are
        ' reloaded each time. The enable/disable step must come after load_defaultValue: when
        ' classic view is unavailable, makeControlsDisabled overrides the images and colors that
        ' were just loaded.
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        load_defaultValue()
        If gbDC_ClassicVewAval = False Then
            makeControlsDisabled()
        Else
            makeControlsEnabled()
        End If
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    'Releases the images shown in the picture boxes.
    Private Sub frmDC_HomePage2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' A picture box may hold no image, so each is checked before Dispose to avoid a
        ' NullReferenceException.
        If Not PictureBx_Area.Image Is Nothing Then
            PictureBx_Area.Image.Dispose()
        End If
        If Not PictureBx_Data.Image Is Nothing Then
            PictureBx_Data.Image.Dispose()
        End If
        If Not PictureBx_Indicator.Image Is Nothing Then
            PictureBx_Indicator.Image.Dispose()
        End If
        If Not PictureBx_Time.Image Is Nothing Then
            PictureBx_Time.Image.Dispose()
        End If
    End Sub

#Region "Form Level Controls Events"
    'Handles navigation bar's next button click event.
    'Calls FindAndDisplayThisAppForm to display the Next Form
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up this form's Name in garrDCForms and returns the neighbour in
        ' the "NEXT" direction; the result is cast to String and passed as the form name to show.
        Call FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "NEXT"), String))

    End Sub
    'Handles navigation bar's cancel button click event.
    'Calls RemoveTabPage method of frmMain Form to remove Current Tab
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim MsgChoice As DI5_MessageBox.frmMessage.Msg_Buttons

        MsgChoice = ShowMsg(MessageStrings.Confirm_to_exit, _
                    DI5_MessageBox.frmMessage.Msg_IconType.Error, _
                     DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        ' Only a Yes answer removes the tab; any other answer leaves the form open. The tab
        ' removed is whichever is selected in gfrmMain.
        If MsgChoice = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        End If
    End Sub
    'Handles navigation bar's back button click event.
    'Calls FindAndDisplayThisAppForm to display the Previous Form
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Call FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "PREV"), String))

    End Sub
    'Handles navigation bar's finish button click event.
    'Calls DC_SaveValues function
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Me.Cursor = Cursors.WaitCursor
        ' The tab is closed only when DC_SaveValues returns True, so a failed save keeps the form
        ' open for correction.
        If DC_SaveValues() Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    'Handles navigation bar's goto button click event.
    'Calls FindAndDisplayThisAppForm to display the Selected Form
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        Call FindAndDisplayThisAppForm("DC", sFormName)

    End Sub
#End Region

#Region "General Functions"
    ' This function applies font, caption and language translations to the form
    Public Sub ApplyUserPreferences()

        ApplyFont(Me)

        Dim xmlDoc As XmlDocument
        ' If any lookup below throws, the error is shown and the labels after it keep their
        ' previous text.
        xmlDoc = GetLanguageFile("")
        Try
            ' Caption
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "DC_STEP_3")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            'Navigation bar Form List
            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

            ' Call Translation related functions here.

            Me.lblHeaderOpt_fontcol.Text = GetLngStringValue(xmlDoc, "SET_HEADER_OPTION_FONT_COLOR")
            Me.lblOpt_fontcol.Text = GetLngStringValue(xmlDoc, "SET_OPTION_FONT_COLOR")
            Me.lblSplashBgCol_top.Text = GetLngStringValue(xmlDoc, "SET_SPLASH_BG_COLOR_TOP")
            Me.lblSplashBgCol_Bttm.Text = GetLngStringValue(xmlDoc, "SET_SPLASH_BG_COLOR_BOTTOM")

            Me.lblFontColorOpt3.Text = GetLngStringValue(xmlDoc, "SET_OPTION3_FONT_COLOR")
            Me.lbl_Indicator.Text = GetLngStringValue(xmlDoc, "INDICATOR")
            Me.lblArea.Text = GetLngStringValue(xmlDoc, "AREA")
            Me.lblData.Text = GetLngStringValue(xmlDoc, "DATA")
            Me.lblTime.Text = GetLngStringValue(xmlDoc, "TIME")

        Catch excep As Exception
            ShowErrorMessage(excep)
        Finally
            xmlDoc = Nothing
        End Try

    End Sub

    Private Sub lbl_dispSplashBgCol_top_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_dispSplashBgCol_top.Click

        ' browseColor is given the current color and its result becomes the label's color. The
        ' value from GetHexColor is then passed to updateDI5UIFile under the same Graphics key
        ' that getValueFrmDI5UI reads, so the next activation shows this color.
        lbl_dispSplashBgCol_top.BackColor = browseColor(lbl_dispSplashBgCol_top.BackColor)
        updateDI5UIFile("Graphics", "hometopbackcolor", GetHexColor(lbl_dispSplashBgCol_top.BackColor))

    End Sub

    Private Sub lbl_dispSplashBgCol_Bttm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_dispSplashBgCol_Bttm.Click

        lbl_dispSplashBgCol_Bttm.BackColor = browseColor(lbl_dispSplashBgCol_Bttm.BackColor)
        updateDI5UIFile("Graphics", "homebottombackcolor", GetHexColor(lbl_dispSplashBgCol_Bttm.BackColor))

    End Sub
    Private Sub lbl_dispHederFontCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_dispHederFontCol.Click

        lbl_dispHederFontCol.BackColor = browseColor(lbl_dispHederFontCol.BackColor)
        updateDI5UIFile("Graphics", "homeheadforecolor", GetHexColor(lbl_dispHederFontCol.BackColor))

    End Sub
    Private Sub lbl_dispOptFontCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_dispOptFontCol.Click

        lbl_dispOptFontCol.BackColor = browseColor(lbl_dispOptFontCol.BackColor)
        updateDI5UIFile("Graphics", "homeheadoptionforecolor", GetHexColor(lbl_dispOptFontCol.BackColor))

    End Sub
    Private Sub lbl_Disp_Forecolor_opt3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Disp_Forecolor_opt3.Click

        lbl_Disp_Forecolor_opt3.BackColor = browseColor(lbl_Disp_Forecolor_opt3.BackColor)
        updateDI5UIFile("Graphics", "homebottomoptionforecolor", GetHexColor(lbl_Disp_Forecolor_opt3.BackColor))

    End Sub

    ''' <summary>
    ''' One handler serves all four picture boxes. sender is typed Object, so sender.name is
    ''' resolved at run time, and that name chooses both the suggested file name and the target
    ''' path.
    ''' </summary>
    Private Sub PictBx_ProdBannerImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBx_Indicator.Click, PictureBx_Area.Click, PictureBx_Time.Click, PictureBx_Data.Click
        'Select Image from Tmplates Directory

        Dim sImgFileName As String
        Dim sfiletoCopy As String
        Select Case sender.name

            Case "PictureBx_Indicator"

                sImgFileName = System.IO.Path.GetFileName(msIndicatorImg)

            Case "PictureBx_Area"

                sImgFileName = System.IO.Path.GetFileName(msAreaImg)


            Case "PictureBx_Time"

                sImgFileName = System.IO.Path.GetFileName(msTimeImg)


            Case "PictureBx_Data"

                sImgFileName = System.IO.Path.GetFileName(msDataImg)


        End Select
        sfiletoCopy = selectImageFile(ImageFileType.GIF, sImgFileName)

        ' The image is loaded and copied only when selectImageFile returns a path to an existing
        ' file; otherwise the picture box is left unchanged.
        If System.IO.File.Exists(sfiletoCopy) = True Then
            Select Case sender.name
                Case "PictureBx_Indicator"
                    loadImageAndCopyToTemp(PictureBx_Indicator, sfiletoCopy, msFldrPath & msIndicatorImg)
                Case "PictureBx_Area"
                    loadImageAndCopyToTemp(PictureBx_Area, sfiletoCopy, msFldrPath & msAreaImg)
                Case "PictureBx_Time"
                    loadImageAndCopyToTemp(PictureBx_Time, sfiletoCopy, msFldrPath & msTimeImg)
                Case "PictureBx_Data"
                    loadImageAndCopyToTemp(PictureBx_Data, sfiletoCopy, msFldrPath & msDataImg)
            End Select
        End If
    End Sub
    Private Sub makeControlsDisabled()
        Try
            ' Image and Text Fields
            deleteFileAndClearImage(PictureBx_Area, " ")
            deleteFileAndClearImage(PictureBx_Data, " ")
            deleteFileAndClearImage(PictureBx_Indicator, " ")
            deleteFileAndClearImage(PictureBx_Time, " ")

            PictureBx_Area.Enabled = False
            PictureBx_Data.Enabled = False
            PictureBx_Indicator.Enabled = False
            PictureBx_Time.Enabled = False

            'Colors
            lbl_dispHederFontCol.Enabled = False
            ' Each color label is painted white so a disabled label shows no stored color.
            lbl_dispHederFontCol.BackColor = Color.White
            lbl_Disp_Forecolor_opt3.Enabled = False
            lbl_Disp_Forecolor_opt3.BackColor = Color.White
            lbl_dispOptFontCol.Enabled = False
            lbl_dispOptFontCol.BackColor = Color.White
            lbl_dispSplashBgCol_Bttm.Enabled = False
            lbl_dispSplashBgCol_Bttm.BackColor = Color.White
            lbl_dispSplashBgCol_top.Enabled = False
            lbl_dispSplashBgCol_top.BackColor = Color.White


            ' Refresh repaints the form at once so the cleared boxes and white labels are visible
            ' without waiting for the next paint.
            Me.Refresh()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub makeControlsEnabled()
        Try

            ' Images and Colors

            PictureBx_Area.Enabled = True
            PictureBx_Data.Enabled = True
            PictureBx_Indicator.Enabled = True
            PictureBx_Time.Enabled = True
            lbl_dispHederFontCol.Enabled = True
            lbl_Disp_Forecolor_opt3.Enabled = True
            lbl_dispOptFontCol.Enabled = True
            lbl_dispSplashBgCol_Bttm.Enabled = True
            lbl_dispSplashBgCol_top.Enabled = True
            Me.Refresh()

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub
    'load Default value
    Private Sub load_defaultValue()
        Try
            ' Colors are read before the images. getValueFrmDI5UI catches its own exceptions, so a
            ' bad color value still lets the images load; an exception in one loadImage call skips
            ' the loads after it.
            getValueFrmDI5UI()

            loadImage(PictureBx_Area, msFldrPath & msAreaImg)
            loadImage(PictureBx_Time, msFldrPath & msTimeImg)
            loadImage(PictureBx_Indicator, msFldrPath & msIndicatorImg)

            loadImage(PictureBx_Data, msFldrPath & msDataImg)

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    'It will get all value from Graphics secction and set default color of the labels
    Private Sub getValueFrmDI5UI()
        Dim di5ini As DI5_INIFile.DI5_IniFileReader
        ' This path is msFldrPath followed by "DI5UI.xml", so colors and images come from the same
        ' customization folder.
        Dim msINIFilePATH As String = gsFldrTemp & "/customization/DI5UI.xml"
        Try
            ' A new reader is created on every activation, so values written earlier by
            ' updateDI5UIFile are read back here.
            di5ini = New DI5_INIFile.DI5_IniFileReader(msINIFilePATH)

            With di5ini
                ' ColorTranslator.FromHtml accepts HTML forms such as "#FF0000" or a known color
                ' name; a value it cannot parse throws, and the labels after it keep their
                ' previous colors while the error is shown.
                lbl_Disp_Forecolor_opt3.BackColor = ColorTranslator.FromHtml(.GetIniValue("Graphics", "homebottomoptionforecolor"))
                lbl_dispHederFontCol.BackColor = ColorTranslator.FromHtml(.GetIniValue("Graphics", "homeheadforecolor"))
                lbl_dispOptFontCol.BackColor = ColorTranslator.FromHtml(.GetIniValue("Graphics", "homeheadoptionforecolor"))
                lbl_dispSplashBgCol_top.BackColor = ColorTranslator.FromHtml(.GetIniValue("Graphics", "hometopbackcolor"))
                lbl_dispSplashBgCol_Bttm.BackColor = ColorTranslator.FromHtml(.GetIniValue("Graphics", "homebottombackcolor"))

            End With

            di5ini = Nothing

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

#End Region


End Class
