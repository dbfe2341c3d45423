' Lets the user preview a Flash movie and choose JPEG images for one background slot and a 7-by-5
' grid of slots (groups 1 to 7, letters a to e), each stored under a fixed file name in a
' customization folder under AppGeneral.gsFldrTemp. Every activation reloads the language strings,
' restarts the movie and reloads every picture box from those files, then either enables the
' editing controls or, when gbDC_ClassicVewAval is False, clears and disables them. Clicking a
' picture box maps its name to its target file, asks selectImageFile for a source and copies it
' in. The clear-all buttons delete one group's files, shift the files of higher groups down one
' number, rewrite var.txt as "v=N" and reload the form. Navigation bar events move between the DC
' forms, or close the tab; Finish closes it only after DC_SaveValues returns True.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms

Imports System.Xml
Imports System.IO

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Enums


' @Created: Thursday, January 27, 2011
' ***************************************************************************************************************
' This forms displays flash images to USER 
' User can set different images proir starting the Home page flash
'
' ***************************************************************************************************************

Partial Public Class frmDC_HomeFlash
    Inherits GaltaRio.UserInterface.RTLForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Root of every path below; field initializers run as the instance is constructed, so all
    ''' paths are fixed from the value gsFldrTemp has at that moment.
    ''' </summary>
    Private msFldrPath As String = AppGeneral.gsFldrTemp & "/customization/"
    Private msFlashFldr As String = msFldrPath & "Bin/graphics/Adaptation/ClassicView/Flash/"
    Private msFlashImageFldr As String = msFlashFldr & "Images/"
    ''' <summary>
    ''' Movie assigned to the Flash control by load_defaultValue on every activation and after each
    ''' group removal.
    ''' </summary>
    Private msFlashFile As String = msFlashFldr & "home.swf"
    ''' <summary>
    ''' Rewritten by updateFlashTxtFile with exactly one "v=N" string and no line ending.
    ''' </summary>
    Private msFlashTxtFile As String = msFlashFldr & "var.txt"
    ''' <summary>
    ''' Target of the background slot; choosing a background also copies the same source to
    ''' msFlashPreludeIMG.
    ''' </summary>
    Private msFlashBGIMG As String = msFlashImageFldr & "bg.jpg"
    ''' <summary>
    ''' Sits two folders above the Flash folder and is written only when the background image is
    ''' chosen.
    ''' </summary>
    Private msFlashPreludeIMG As String = msFldrPath & "Bin/graphics/Adaptation/ClassicView/prelude.jpg"

    ''' <summary>
    ''' Slot a of each group; updateFlashTxtFile counts groups by checking only a2 to a7, so group 1
    ''' is always counted.
    ''' </summary>
    Private msFlashImg_a1 As String = msFlashImageFldr & "a1.jpg"
    Private msFlashImg_a2 As String = msFlashImageFldr & "a2.jpg"
    Private msFlashImg_a3 As String = msFlashImageFldr & "a3.jpg"
    Private msFlashImg_a4 As String = msFlashImageFldr & "a4.jpg"
    Private msFlashImg_a5 As String = msFlashImageFldr & "a5.jpg"
    Private msFlashImg_a6 As String = msFlashImageFldr & "a6.jpg"
    Private msFlashImg_a7 As String = msFlashImageFldr & "a7.jpg"

    ''' <summary>
    ''' Every slot file is named letter plus group number plus ".jpg"; removeGroup rebuilds these
    ''' names from msFlashImageFldr by concatenation rather than reading these fields, so both must
    ''' keep the same pattern.
    ''' </summary>
    Private msFlashImg_b1 As String = msFlashImageFldr & "b1.jpg"
    Private msFlashImg_b2 As String = msFlashImageFldr & "b2.jpg"
    Private msFlashImg_b3 As String = msFlashImageFldr & "b3.jpg"
    Private msFlashImg_b4 As String = msFlashImageFldr & "b4.jpg"
    Private msFlashImg_b5 As String = msFlashImageFldr & "b5.jpg"
    Private msFlashImg_b6 As String = msFlashImageFldr & "b6.jpg"
    Private msFlashImg_b7 As String = msFlashImageFldr & "b7.jpg"


    Private msFlashImg_c1 As String = msFlashImageFldr & "c1.jpg"
    Private msFlashImg_c2 As String = msFlashImageFldr & "c2.jpg"
    Private msFlashImg_c3 As String = msFlashImageFldr & "c3.jpg"
    Private msFlashImg_c4 As String = msFlashImageFldr & "c4.jpg"
    Private msFlashImg_c5 As String = msFlashImageFldr & "c5.jpg"
    Private msFlashImg_c6 As String = msFlashImageFldr & "c6.jpg"
    Private msFlashImg_c7 As String = msFlashImageFldr & "c7.jpg"

    Private msFlashImg_d1 As String = msFlashImageFldr & "d1.jpg"
    Private msFlashImg_d2 As String = msFlashImageFldr & "d2.jpg"
    Private msFlashImg_d3 As String = msFlashImageFldr & "d3.jpg"
    Private msFlashImg_d4 As String = msFlashImageFldr & "d4.jpg"
    Private msFlashImg_d5 As String = msFlashImageFldr & "d5.jpg"
    Private msFlashImg_d6 As String = msFlashImageFldr & "d6.jpg"
    Private msFlashImg_d7 As String = msFlashImageFldr & "d7.jpg"

    Private msFlashImg_e1 As String = msFlashImageFldr & "e1.jpg"
    Private msFlashImg_e2 As String = msFlashImageFldr & "e2.jpg"
    Private msFlashImg_e3 As String = msFlashImageFldr & "e3.jpg"
    Private msFlashImg_e4 As String = msFlashImageFldr & "e4.jpg"
    Private msFlashImg_e5 As String = msFlashImageFldr & "e5.jpg"
    Private msFlashImg_e6 As String = msFlashImageFldr & "e6.jpg"
    Private msFlashImg_e7 As String = msFlashImageFldr & "e7.jpg"


    ''' <summary>
    ''' Holds the last "v=N" string built by updateFlashTxtFile; it is Nothing until that method
    ''' first runs, and keeps its earlier value if deleting or opening var.txt fails.
    ''' </summary>
    Private msTotalGroupAvailable As String

    ''' <summary>
    ''' InitializeComponent must run first because it creates the controls that the mirroring block
    ''' below touches.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Only when gbRTL is True are the panel, tab control and all eight tab pages mirrored and
        ' the navigation and caption bars told to lay out right to left; otherwise the designer
        ' layout stays.
        If gbRTL = True Then
            PnlMain.Mirrored = gbRTL
            TabControl1.Mirrored = gbRTL
            tb_General.Mirrored = gbRTL
            tb_group1.Mirrored = gbRTL
            tb_Group2.Mirrored = gbRTL
            tb_Group3.Mirrored = gbRTL
            tb_Group4.Mirrored = gbRTL
            tb_Group5.Mirrored = gbRTL
            tb_Group6.Mirrored = gbRTL
            tb_Group7.Mirrored = gbRTL

            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ' **********************************************************************************
    '  Procedure:              frm_Activated()
    '  Parameters:             sender, e
    '  Return:                 None
    '  Modified on             15 Jan 2011
    ' **********************************************************************************
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Activated fires every time the form regains focus, so this whole sequence repeats on
        ' each return to the tab, not only on first display.
        Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        ' Images are loaded before the enable or disable step, so on the disabled path
        ' makecontrolsDisabled clears the images that were just loaded.
        load_defaultValue()
        ' A False flag takes the disabled path: every slot box is cleared and disabled, the
        ' background box and clear-all buttons are disabled and the Flash control is hidden.
        If gbDC_ClassicVewAval = False Then
            makecontrolsDisabled()
        Else
            makeControlsEnabled()

        End If


        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        ' Every button on DI5_ToolBar1 is disabled again on each activation, whatever another form
        ' left enabled.
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        Cursor = Cursors.Default
        ' Each activation resets the shared saved flag to False.
        gbDC_AppSaved = False
    End Sub

    ''' <summary>
    ''' Releases the Image held by each of the 36 picture boxes (the background plus 35 grid slots);
    ''' the null checks skip slots that never had an image or were cleared.
    ''' </summary>
    Private Sub frmDC_HomeFlash_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            If Not Me.PictBx_flashBgImg.Image Is Nothing Then
                Me.PictBx_flashBgImg.Image.Dispose()
            End If
            If Not Me.PictBx_a1.Image Is Nothing Then
                Me.PictBx_a1.Image.Dispose()
            End If
            If Not Me.PictBx_b1.Image Is Nothing Then
                Me.PictBx_b1.Image.Dispose()
            End If
            If Not Me.PictBx_c1.Image Is Nothing Then
                Me.PictBx_c1.Image.Dispose()
            End If
            If Not Me.PictBx_d1.Image Is Nothing Then
                Me.PictBx_d1.Image.Dispose()
            End If
            If Not Me.PictBx_e1.Image Is Nothing Then
                Me.PictBx_e1.Image.Dispose()
            End If
            If Not Me.PictBx_a2.Image Is Nothing Then
                Me.PictBx_a2.Image.Dispose()
            End If
            If Not Me.PictBx_b2.Image Is Nothing Then
                Me.PictBx_b2.Image.Dispose()
            End If
            If Not Me.PictBx_c2.Image Is Nothing Then
                Me.PictBx_c2.Image.Dispose()
            End If
            If Not Me.PictBx_d2.Image Is Nothing Then
                Me.PictBx_d2.Image.Dispose()
            End If
            If Not Me.PictBx_e2.Image Is Nothing Then
                Me.PictBx_e2.Image.Dispose()
            End If
            If Not Me.PictBx_a3.Image Is Nothing Then
                Me.PictBx_a3.Image.Dispose()
            End If
            If Not Me.PictBx_b3.Image Is Nothing Then
                Me.PictBx_b3.Image.Dispose()
            End If
            If Not Me.PictBx_c3.Image Is Nothing Then
                Me.PictBx_c3.Image.Dispose()
            End If
            If Not Me.PictBx_d3.Image Is Nothing Then
                Me.PictBx_d3.Image.Dispose()
            End If
            If Not Me.PictBx_e3.Image Is Nothing Then
                Me.PictBx_e3.Image.Dispose()
            End If
            If Not Me.PictBx_a4.Image Is Nothing Then
                Me.PictBx_a4.Image.Dispose()
            End If
            If Not Me.PictBx_b4.Image Is Nothing Then
                Me.PictBx_b4.Image.Dispose()
            End If
            If Not Me.PictBx_c4.Image Is Nothing Then
                Me.PictBx_c4.Image.Dispose()
            End If
            If Not Me.PictBx_d4.Image Is Nothing Then
                Me.PictBx_d4.Image.Dispose()
            End If
            If Not Me.PictBx_e4.Image Is Nothing Then
                Me.PictBx_e4.Image.Dispose()
            End If
            If Not Me.PictBx_a5.Image Is Nothing Then
                Me.PictBx_a5.Image.Dispose()
            End If
            If Not Me.PictBx_b5.Image Is Nothing Then
                Me.PictBx_b5.Image.Dispose()
            End If
            If Not Me.PictBx_c5.Image Is Nothing Then
                Me.PictBx_c5.Image.Dispose()
            End If
            If Not Me.PictBx_d5.Image Is Nothing Then
                Me.PictBx_d5.Image.Dispose()
            End If
            If Not Me.PictBx_e5.Image Is Nothing Then
                Me.PictBx_e5.Image.Dispose()
            End If
            If Not Me.PictBx_a6.Image Is Nothing Then
                Me.PictBx_a6.Image.Dispose()
            End If
            If Not Me.PictBx_b6.Image Is Nothing Then
                Me.PictBx_b6.Image.Dispose()
            End If
            If Not Me.PictBx_c6.Image Is Nothing Then
                Me.PictBx_c6.Image.Dispose()
            End If
            If Not Me.PictBx_d6.Image Is Nothing Then
                Me.PictBx_d6.Image.Dispose()
            End If
            If Not Me.PictBx_e6.Image Is Nothing Then
                Me.PictBx_e6.Image.Dispose()
            End If
            If Not Me.PictBx_a7.Image Is Nothing Then
                Me.PictBx_a7.Image.Dispose()
            End If
            If Not Me.PictBx_b7.Image Is Nothing Then
                Me.PictBx_b7.Image.Dispose()
            End If
            If Not Me.PictBx_c7.Image Is Nothing Then
                Me.PictBx_c7.Image.Dispose()
            End If
            If Not Me.PictBx_d7.Image Is Nothing Then
                Me.PictBx_d7.Image.Dispose()
            End If
            If Not Me.PictBx_e7.Image Is Nothing Then
                Me.PictBx_e7.Image.Dispose()
            End If

        Catch ex As Exception
            ' Errors during disposal are shown to the user and not rethrown, so disposal of the
            ' form still completes.
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm looks up this form's name in garrDCForms and returns the name of the
        ' next entry, which FindAndDisplayThisAppForm then shows under the "DC" group.
        FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "NEXT"), String))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' The dialog offers Yes, No and Cancel, but only Yes closes the current tab; No and Cancel
        ' both leave the form open.
        Dim eResult As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoCancel, True, Nothing)
        If (eResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes) Then gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
    End Sub

    ''' <summary>
    ''' Same lookup as Next, but with "PREV" to step back one entry in garrDCForms.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DC", CType(GetNavigationForm(garrDCForms, Me.Name, "PREV"), String))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Cursor = Cursors.WaitCursor

        ' The tab closes only when DC_SaveValues returns True; on False the form stays open so the
        ' user can correct it, and the cursor is reset either way.
        If DC_SaveValues() = True Then gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' The form name comes straight from the navigation bar's selection list, which
        ' ApplyUserPreferences fills from garrDCForms.
        FindAndDisplayThisAppForm("DC", sFormName)
    End Sub

    ' **********************************************************************************
    '  Procedure:              ApplyUserPreferences
    '  Description:            Find the language specific strings and apply them
    '  Return:                 None
    '  Modified on             15 Jan 2011
    ' **********************************************************************************
    Sub ApplyUserPreferences()
        'Font
        ApplyFont(Me)

        ' The language document is loaded once and reused for every caption, label and tooltip
        ' lookup below.
        Dim oLanguageDoc As XmlDocument = GetLanguageFile("")

        Try

            'Populate the lables from Language file
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oLanguageDoc, "DC_STEP_4")
            ' The right-hand caption is always emptied, replacing whatever the designer or an
            ' earlier activation left there.
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            'Populate the Navigation bar from the array specific to this app
            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            ' The form list is assigned before the bar's text is set, so the bar holds the same
            ' garrDCForms array that the navigation handlers pass to GetNavigationForm.
            SetNavigationBarText(oLanguageDoc, Me.uc_DI5_NavigationBar1)


            'Flash file
            lblFlashFile.Text = GetLngStringValue(oLanguageDoc, "FLASH_FILE")
            lbl_FlashBgImage.Text = GetLngStringValue(oLanguageDoc, "FLASH_BACKGROUND_IMAGE")

            ' Tab captions are the localized word followed directly by a digit with no separator
            ' added, so any space must be part of the "GROUP" string itself.
            Dim sGroup As String = GetLngStringValue(oLanguageDoc, "GROUP")

            tb_group1.Text = sGroup & "1"
            tb_Group2.Text = sGroup & "2"
            tb_Group3.Text = sGroup & "3"
            tb_Group4.Text = sGroup & "4"
            tb_Group5.Text = sGroup & "5"
            tb_Group6.Text = sGroup & "6"
            tb_Group7.Text = sGroup & "7"

            tb_General.Text = GetLngStringValue(oLanguageDoc, "GENERAL")


            ' The seven clear-all buttons share one tooltip text; the lookup is simply repeated
            ' for each button.
            ToolTip1.SetToolTip(cmdClearAll_G1, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G2, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G3, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G4, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G5, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G6, GetLngStringValue(oLanguageDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G7, GetLngStringValue(oLanguageDoc, "CLEARALL"))
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' Runs whether or not a lookup failed, dropping the reference to the language
            ' document.
            oLanguageDoc = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Single handler for all 36 picture boxes; it dispatches on sender.name through late binding,
    ''' which depends on Option Strict being off for this file.
    ''' </summary>
    Private Sub PictBx_flashBgImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBx_flashBgImg.Click, PictBx_e3.Click, PictBx_e2.Click, PictBx_e1.Click, PictBx_d7.Click, PictBx_d6.Click, PictBx_d5.Click, PictBx_d4.Click, PictBx_d3.Click, PictBx_d2.Click, PictBx_d1.Click, PictBx_e4.Click, PictBx_e5.Click, PictBx_e6.Click, PictBx_e7.Click, PictBx_c7.Click, PictBx_c6.Click, PictBx_c5.Click, PictBx_c4.Click, PictBx_c3.Click, PictBx_c2.Click, PictBx_c1.Click, PictBx_b7.Click, PictBx_b6.Click, PictBx_b5.Click, PictBx_b4.Click, PictBx_b3.Click, PictBx_b2.Click, PictBx_b1.Click, PictBx_a7.Click, PictBx_a6.Click, PictBx_a5.Click, PictBx_a4.Click, PictBx_a3.Click, PictBx_a2.Click, PictBx_a1.Click
        Dim sTempFile As String = Nothing
        ' The first pass derives only the bare file name, for example "c4.jpg" for PictBx_c4, and
        ' passes it to selectImageFile; a sender name not listed leaves sTempFile as Nothing.
        Select Case sender.name
            Case "PictBx_flashBgImg"
                sTempFile = Path.GetFileName(msFlashBGIMG)
            Case "PictBx_a1"
                sTempFile = Path.GetFileName(msFlashImg_a1)
            Case "PictBx_b1"
                sTempFile = Path.GetFileName(msFlashImg_b1)
            Case "PictBx_c1"
                sTempFile = Path.GetFileName(msFlashImg_c1)
            Case "PictBx_d1"
                sTempFile = Path.GetFileName(msFlashImg_d1)
            Case "PictBx_e1"
                sTempFile = Path.GetFileName(msFlashImg_e1)
            Case "PictBx_a2"
                sTempFile = Path.GetFileName(msFlashImg_a2)
            Case "PictBx_b2"
                sTempFile = Path.GetFileName(msFlashImg_b2)
            Case "PictBx_c2"
                sTempFile = Path.GetFileName(msFlashImg_c2)
            Case "PictBx_d2"
                sTempFile = Path.GetFileName(msFlashImg_d2)
            Case "PictBx_e2"
                sTempFile = Path.GetFileName(msFlashImg_e2)
            Case "PictBx_a3"
                sTempFile = Path.GetFileName(msFlashImg_a3)
            Case "PictBx_b3"
                sTempFile = Path.GetFileName(msFlashImg_b3)
            Case "PictBx_c3"
                sTempFile = Path.GetFileName(msFlashImg_c3)
            Case "PictBx_d3"
                sTempFile = Path.GetFileName(msFlashImg_d3)
            Case "PictBx_e3"
                sTempFile = Path.GetFileName(msFlashImg_e3)
            Case "PictBx_a4"
                sTempFile = Path.GetFileName(msFlashImg_a4)
            Case "PictBx_b4"
                sTempFile = Path.GetFileName(msFlashImg_b4)
            Case "PictBx_c4"
                sTempFile = Path.GetFileName(msFlashImg_c4)
            Case "PictBx_d4"
                sTempFile = Path.GetFileName(msFlashImg_d4)
            Case "PictBx_e4"
                sTempFile = Path.GetFileName(msFlashImg_e4)
            Case "PictBx_a5"
                sTempFile = Path.GetFileName(msFlashImg_a5)
            Case "PictBx_b5"
                sTempFile = Path.GetFileName(msFlashImg_b5)
            Case "PictBx_c5"
                sTempFile = Path.GetFileName(msFlashImg_c5)
            Case "PictBx_d5"
                sTempFile = Path.GetFileName(msFlashImg_d5)
            Case "PictBx_e5"
                sTempFile = Path.GetFileName(msFlashImg_e5)
            Case "PictBx_a6"
                sTempFile = Path.GetFileName(msFlashImg_a6)
            Case "PictBx_b6"
                sTempFile = Path.GetFileName(msFlashImg_b6)
            Case "PictBx_c6"
                sTempFile = Path.GetFileName(msFlashImg_c6)
            Case "PictBx_d6"
                sTempFile = Path.GetFileName(msFlashImg_d6)
            Case "PictBx_e6"
                sTempFile = Path.GetFileName(msFlashImg_e6)
            Case "PictBx_a7"
                sTempFile = Path.GetFileName(msFlashImg_a7)
            Case "PictBx_b7"
                sTempFile = Path.GetFileName(msFlashImg_b7)
            Case "PictBx_c7"
                sTempFile = Path.GetFileName(msFlashImg_c7)
            Case "PictBx_d7"
                sTempFile = Path.GetFileName(msFlashImg_d7)
            Case "PictBx_e7"
                sTempFile = Path.GetFileName(msFlashImg_e7)
        End Select

        ' The returned path is accepted only if File.Exists finds it, so a cancelled dialog or a
        ' path to a missing file changes nothing.
        Dim sImagefile As String = selectImageFile(ImageFileType.JPG, sTempFile)

        If File.Exists(sImagefile) Then
            Select Case sender.name
                Case "PictBx_flashBgImg"
                    ' The background is copied into the Flash folder and, with overwrite, to the
                    ' prelude location; setting Normal attributes clears read-only and similar
                    ' flags so later copies over that file can succeed.
                    loadImageAndCopyToTemp(PictBx_flashBgImg, sImagefile, msFlashBGIMG)
                    File.Copy(sImagefile, msFlashPreludeIMG, True)
                    File.SetAttributes(msFlashPreludeIMG, FileAttributes.Normal)
                ' Each grid box writes to its own fixed slot file, so choosing a slot out of order
                ' is allowed; the group count in var.txt is recalculated only when a clear-all
                ' button runs updateFlashTxtFile.
                Case "PictBx_a1"
                    loadImageAndCopyToTemp(PictBx_a1, sImagefile, msFlashImg_a1)
                Case "PictBx_b1"
                    loadImageAndCopyToTemp(PictBx_b1, sImagefile, msFlashImg_b1)
                Case "PictBx_c1"
                    loadImageAndCopyToTemp(PictBx_c1, sImagefile, msFlashImg_c1)
                Case "PictBx_d1"
                    loadImageAndCopyToTemp(PictBx_d1, sImagefile, msFlashImg_d1)
                Case "PictBx_e1"
                    loadImageAndCopyToTemp(PictBx_e1, sImagefile, msFlashImg_e1)
                Case "PictBx_a2"
                    loadImageAndCopyToTemp(PictBx_a2, sImagefile, msFlashImg_a2)
                Case "PictBx_b2"
                    loadImageAndCopyToTemp(PictBx_b2, sImagefile, msFlashImg_b2)
                Case "PictBx_c2"
                    loadImageAndCopyToTemp(PictBx_c2, sImagefile, msFlashImg_c2)
                Case "PictBx_d2"
                    loadImageAndCopyToTemp(PictBx_d2, sImagefile, msFlashImg_d2)
                Case "PictBx_e2"
                    loadImageAndCopyToTemp(PictBx_e2, sImagefile, msFlashImg_e2)
                Case "PictBx_a3"
                    loadImageAndCopyToTemp(PictBx_a3, sImagefile, msFlashImg_a3)
                Case "PictBx_b3"
                    loadImageAndCopyToTemp(PictBx_b3, sImagefile, msFlashImg_b3)
                Case "PictBx_c3"
                    loadImageAndCopyToTemp(PictBx_c3, sImagefile, msFlashImg_c3)
                Case "PictBx_d3"
                    loadImageAndCopyToTemp(PictBx_d3, sImagefile, msFlashImg_d3)
                Case "PictBx_e3"
                    loadImageAndCopyToTemp(PictBx_e3, sImagefile, msFlashImg_e3)
                Case "PictBx_a4"
                    loadImageAndCopyToTemp(PictBx_a4, sImagefile, msFlashImg_a4)
                Case "PictBx_b4"
                    loadImageAndCopyToTemp(PictBx_b4, sImagefile, msFlashImg_b4)
                Case "PictBx_c4"
                    loadImageAndCopyToTemp(PictBx_c4, sImagefile, msFlashImg_c4)
                Case "PictBx_d4"
                    loadImageAndCopyToTemp(PictBx_d4, sImagefile, msFlashImg_d4)
                Case "PictBx_e4"
                    loadImageAndCopyToTemp(PictBx_e4, sImagefile, msFlashImg_e4)
                Case "PictBx_a5"
                    loadImageAndCopyToTemp(PictBx_a5, sImagefile, msFlashImg_a5)
                Case "PictBx_b5"
                    loadImageAndCopyToTemp(PictBx_b5, sImagefile, msFlashImg_b5)
                Case "PictBx_c5"
                    loadImageAndCopyToTemp(PictBx_c5, sImagefile, msFlashImg_c5)
                Case "PictBx_d5"
                    loadImageAndCopyToTemp(PictBx_d5, sImagefile, msFlashImg_d5)
                Case "PictBx_e5"
                    loadImageAndCopyToTemp(PictBx_e5, sImagefile, msFlashImg_e5)
                Case "PictBx_a6"
                    loadImageAndCopyToTemp(PictBx_a6, sImagefile, msFlashImg_a6)
                Case "PictBx_b6"
                    loadImageAndCopyToTemp(PictBx_b6, sImagefile, msFlashImg_b6)
                Case "PictBx_c6"
                    loadImageAndCopyToTemp(PictBx_c6, sImagefile, msFlashImg_c6)
                Case "PictBx_d6"
                    loadImageAndCopyToTemp(PictBx_d6, sImagefile, msFlashImg_d6)
                Case "PictBx_e6"
                    loadImageAndCopyToTemp(PictBx_e6, sImagefile, msFlashImg_e6)
                Case "PictBx_a7"
                    loadImageAndCopyToTemp(PictBx_a7, sImagefile, msFlashImg_a7)
                Case "PictBx_b7"
                    loadImageAndCopyToTemp(PictBx_b7, sImagefile, msFlashImg_b7)
                Case "PictBx_c7"
                    loadImageAndCopyToTemp(PictBx_c7, sImagefile, msFlashImg_c7)
                Case "PictBx_d7"
                    loadImageAndCopyToTemp(PictBx_d7, sImagefile, msFlashImg_d7)
                Case "PictBx_e7"
                    loadImageAndCopyToTemp(PictBx_e7, sImagefile, msFlashImg_e7)
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Shared handler for the seven clear-all buttons; the count is refreshed first so the check
    ''' below sees the files as they exist now.
    ''' </summary>
    Private Sub cmdClearAll_G1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClearAll_G1.Click, cmdClearAll_G2.Click, cmdClearAll_G3.Click, cmdClearAll_G4.Click, cmdClearAll_G5.Click, cmdClearAll_G6.Click, cmdClearAll_G7.Click
        updateFlashTxtFile()
        ' When the recount gives "v=1", meaning none of a2 to a7 exists, nothing is removed; the
        ' comparison ignores case through ToLower.
        If msTotalGroupAvailable.ToLower <> "v=1" Then
            Select Case sender.name
                Case "cmdClearAll_G1"
                    removeGroup(1)
                Case "cmdClearAll_G2"
                    removeGroup(2)
                Case "cmdClearAll_G3"
                    removeGroup(3)
                Case "cmdClearAll_G4"
                    removeGroup(4)
                Case "cmdClearAll_G5"
                    removeGroup(5)
                Case "cmdClearAll_G6"
                    removeGroup(6)
                Case "cmdClearAll_G7"
                    removeGroup(7)
            End Select

        End If

    End Sub


    ''' <summary>
    ''' Copies with overwrite; a failure is reported through ShowErrorMessage instead of propagating
    ''' to the caller.
    ''' </summary>
    Private Function copyFile(ByVal sFileNameWPath As String, ByVal targetfile As String) As Boolean
        Try
            File.Copy(sFileNameWPath, targetfile, True)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

        Return True
    End Function
    Private Sub load_defaultValue()
        Try
            ' The inner Try keeps a Flash control failure from stopping the image loads below,
            ' which still run after the error is shown.
            Try

                With AxShockwaveFlash1
                    ' Stopping, reassigning Movie and playing again restarts the movie from the
                    ' start each time this runs.
                    .Stop()
                    .Movie = msFlashFile
                    .Play()
                End With
            Catch Aex As Exception
                AppGeneral.ShowErrorMessage(Aex)
            End Try

            'flash background image 
            AppGeneral.loadImage(PictBx_flashBgImg, msFlashBGIMG)

            ' Called from here both on activation and after removeGroup, so the picture boxes
            ' always show the files as they currently sit on disk.
            loadImagesInGroups()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub


    ''' <summary>
    ''' One Try surrounds all 35 calls, so an exception from any slot stops the loading of every
    ''' slot after it in this group-by-group order.
    ''' </summary>
    Private Sub loadImagesInGroups()
        Try
            AppGeneral.loadImage(PictBx_a1, msFlashImg_a1)
            AppGeneral.loadImage(PictBx_b1, msFlashImg_b1)
            AppGeneral.loadImage(PictBx_c1, msFlashImg_c1)
            AppGeneral.loadImage(PictBx_d1, msFlashImg_d1)
            AppGeneral.loadImage(PictBx_e1, msFlashImg_e1)


            AppGeneral.loadImage(PictBx_a2, msFlashImg_a2)
            AppGeneral.loadImage(PictBx_b2, msFlashImg_b2)
            AppGeneral.loadImage(PictBx_c2, msFlashImg_c2)
            AppGeneral.loadImage(PictBx_d2, msFlashImg_d2)
            AppGeneral.loadImage(PictBx_e2, msFlashImg_e2)


            AppGeneral.loadImage(PictBx_a3, msFlashImg_a3)
            AppGeneral.loadImage(PictBx_b3, msFlashImg_b3)
            AppGeneral.loadImage(PictBx_c3, msFlashImg_c3)
            AppGeneral.loadImage(PictBx_d3, msFlashImg_d3)
            AppGeneral.loadImage(PictBx_e3, msFlashImg_e3)


            AppGeneral.loadImage(PictBx_a4, msFlashImg_a4)
            AppGeneral.loadImage(PictBx_b4, msFlashImg_b4)
            AppGeneral.loadImage(PictBx_c4, msFlashImg_c4)
            AppGeneral.loadImage(PictBx_d4, msFlashImg_d4)
            AppGeneral.loadImage(PictBx_e4, msFlashImg_e4)

            AppGeneral.loadImage(PictBx_a5, msFlashImg_a5)
            AppGeneral.loadImage(PictBx_b5, msFlashImg_b5)
            AppGeneral.loadImage(PictBx_c5, msFlashImg_c5)
            AppGeneral.loadImage(PictBx_d5, msFlashImg_d5)
            AppGeneral.loadImage(PictBx_e5, msFlashImg_e5)

            AppGeneral.loadImage(PictBx_a6, msFlashImg_a6)
            AppGeneral.loadImage(PictBx_b6, msFlashImg_b6)
            AppGeneral.loadImage(PictBx_c6, msFlashImg_c6)
            AppGeneral.loadImage(PictBx_d6, msFlashImg_d6)
            AppGeneral.loadImage(PictBx_e6, msFlashImg_e6)


            AppGeneral.loadImage(PictBx_a7, msFlashImg_a7)
            AppGeneral.loadImage(PictBx_b7, msFlashImg_b7)
            AppGeneral.loadImage(PictBx_c7, msFlashImg_c7)
            AppGeneral.loadImage(PictBx_d7, msFlashImg_d7)
            AppGeneral.loadImage(PictBx_e7, msFlashImg_e7)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    Private Sub updateFlashTxtFile()
        ' Counting starts at 7 and subtracts one for each missing a-slot file from group 7 down to
        ' group 2, so the result is always between 1 and 7. Example: only a1, a2 and a5 exist, so
        ' a7, a6, a4 and a3 are missing and 7 - 4 gives "v=3".
        Dim dGroupsAvailable As Integer = 7

        If File.Exists(msFlashImg_a7) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If
        If File.Exists(msFlashImg_a6) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If

        If File.Exists(msFlashImg_a5) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If
        If File.Exists(msFlashImg_a4) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If

        If File.Exists(msFlashImg_a3) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If
        If File.Exists(msFlashImg_a2) = False Then
            dGroupsAvailable = dGroupsAvailable - 1
        End If

        Dim swFlashTxt As StreamWriter = Nothing
        Try
            ' The file is deleted and then opened in append mode, so after a successful delete it
            ' holds only the new string.
            File.Delete(msFlashTxtFile)
            swFlashTxt = New StreamWriter(msFlashTxtFile, True)
            Dim sDefaultVarString As String = "v=" & dGroupsAvailable
            ' The field is set before Write, so it reflects the computed count even if the write
            ' itself fails.
            msTotalGroupAvailable = sDefaultVarString
            swFlashTxt.Write(sDefaultVarString)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            ' Closing in Finally flushes the string to disk and releases the file whether or not
            ' the write raised an error.
            If swFlashTxt IsNot Nothing Then swFlashTxt.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Removes one group and closes the gap. Example with groups 1 to 5 filled and num = 3: files
    ''' a3 to e3 are deleted, then a4 to e4 move to a3 to e3 and a5 to e5 move to a4 to e4, after
    ''' which the recount writes "v=4".
    ''' </summary>
    Private Sub removeGroup(ByVal num As Integer)
        Dim i As Integer = num

        ' Controls are found by name at run time and held as Object, so the calls below use late
        ' binding on Image and similar members.
        Dim aCtrl As Object = Me.findPictureBxName("PictBx_a" & i)
        Dim bCtrl As Object = Me.findPictureBxName("PictBx_b" & i)
        Dim cCtrl As Object = Me.findPictureBxName("PictBx_c" & i)
        Dim dCtrl As Object = Me.findPictureBxName("PictBx_d" & i)
        Dim eCtrl As Object = Me.findPictureBxName("PictBx_e" & i)

        ' The removed group's five files are deleted and its boxes cleared first, which frees the
        ' lower numbered names before anything is moved into them.
        deleteFileAndClearImage(aCtrl, msFlashImageFldr & "a" & i & ".jpg")
        deleteFileAndClearImage(bCtrl, msFlashImageFldr & "b" & i & ".jpg")
        deleteFileAndClearImage(cCtrl, msFlashImageFldr & "c" & i & ".jpg")
        deleteFileAndClearImage(dCtrl, msFlashImageFldr & "d" & i & ".jpg")
        deleteFileAndClearImage(eCtrl, msFlashImageFldr & "e" & i & ".jpg")

        ' Groups are shifted in ascending order so that each target name, such as a3 when moving
        ' a4, has already been vacated; File.Move fails when its destination already exists.
        i = num + 1
        While (i <= 7)
            aCtrl = Me.findPictureBxName("PictBx_a" & i)
            bCtrl = Me.findPictureBxName("PictBx_b" & i)
            cCtrl = Me.findPictureBxName("PictBx_c" & i)
            dCtrl = Me.findPictureBxName("PictBx_d" & i)
            eCtrl = Me.findPictureBxName("PictBx_e" & i)

            clearPictureBxAndRenameFile(aCtrl, msFlashImageFldr & "a" & i & ".jpg", msFlashImageFldr & "a" & i - 1 & ".jpg")
            clearPictureBxAndRenameFile(bCtrl, msFlashImageFldr & "b" & i & ".jpg", msFlashImageFldr & "b" & i - 1 & ".jpg")
            clearPictureBxAndRenameFile(cCtrl, msFlashImageFldr & "c" & i & ".jpg", msFlashImageFldr & "c" & i - 1 & ".jpg")
            clearPictureBxAndRenameFile(dCtrl, msFlashImageFldr & "d" & i & ".jpg", msFlashImageFldr & "d" & i - 1 & ".jpg")
            clearPictureBxAndRenameFile(eCtrl, msFlashImageFldr & "e" & i & ".jpg", msFlashImageFldr & "e" & i - 1 & ".jpg")
            i = i + 1
        End While

        ' The count is recomputed after the renames, because the highest group number now present
        ' has dropped by one.
        updateFlashTxtFile()
        ' Reloading the movie and every picture box makes the boxes show the renamed files in
        ' their new slots.
        load_defaultValue()
    End Sub

    Private Sub clearPictureBxAndRenameFile(ByVal oCtrl As Object, ByVal sfilename As String, ByVal trgFilename As String)
        ' The box's image is disposed and detached before the move so the box no longer holds it;
        ' when a box has no image, its file is left where it is, even if it exists.
        If oCtrl.Image Is Nothing = False Then
            oCtrl.Image.Dispose()
            oCtrl.Image = Nothing
            If File.Exists(sfilename) Then
                File.Move(sfilename, trgFilename)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first control with the given name found among TabControl1's direct children or
    ''' one level below them; controls nested deeper are not found, and the result is Nothing when
    ''' no name matches.
    ''' </summary>
    Private Function findPictureBxName(ByVal ctrlName As String) As Object

        For Each oObj As Object In Me.TabControl1.Controls
            If oObj.name = ctrlName Then
                Return oObj
            Else
                ' This inner loop searches the contents of each tab page, which is where a slot's
                ' picture box must sit for removeGroup and the enable and disable methods to find
                ' it.
                For Each oObj1 As Object In oObj.controls
                    If oObj1.name = ctrlName Then
                        Return oObj1
                    End If
                Next
            End If

        Next

        Return Nothing
    End Function
    Private Sub makeControlsEnabled()
        Try

            ' Walks groups 1 to 7 and looks up the five boxes in each; if a lookup returns
            ' Nothing, setting enabled throws, the error is shown, and boxes later in the loop
            ' stay as they were.
            Dim i As Integer = 1
            While (i <= 7)
                Dim aCtrl As Object = Me.findPictureBxName("PictBx_a" & i)
                Dim bCtrl As Object = Me.findPictureBxName("PictBx_b" & i)
                Dim cCtrl As Object = Me.findPictureBxName("PictBx_c" & i)
                Dim dCtrl As Object = Me.findPictureBxName("PictBx_d" & i)
                Dim eCtrl As Object = Me.findPictureBxName("PictBx_e" & i)

                aCtrl.enabled = True
                bCtrl.enabled = True
                cCtrl.enabled = True
                dCtrl.enabled = True
                eCtrl.enabled = True
                i = i + 1
            End While

            ' The background box, all seven clear-all buttons and the Flash preview are enabled
            ' and shown only after all 35 grid boxes succeed.
            PictBx_flashBgImg.Enabled = True
            cmdClearAll_G1.Enabled = True
            cmdClearAll_G2.Enabled = True
            cmdClearAll_G3.Enabled = True
            cmdClearAll_G4.Enabled = True
            cmdClearAll_G5.Enabled = True
            cmdClearAll_G6.Enabled = True
            cmdClearAll_G7.Enabled = True
            ' The Flash control is made visible again here because the disabled path hides it.
            AxShockwaveFlash1.Visible = True
            Me.Refresh()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    Private Sub makecontrolsDisabled()
        Try

            ' Mirrors makeControlsEnabled; a failed lookup stops the loop in the same way and
            ' leaves the remaining controls unchanged.
            Dim i As Integer = 1
            While (i <= 7)
                Dim aCtrl As Object = Me.findPictureBxName("PictBx_a" & i)
                Dim bCtrl As Object = Me.findPictureBxName("PictBx_b" & i)
                Dim cCtrl As Object = Me.findPictureBxName("PictBx_c" & i)
                Dim dCtrl As Object = Me.findPictureBxName("PictBx_d" & i)
                Dim eCtrl As Object = Me.findPictureBxName("PictBx_e" & i)

                ' Each box is passed to deleteFileAndClearImage with a single-space name rather
                ' than its slot file path, and is then disabled.
                deleteFileAndClearImage(aCtrl, " ")
                deleteFileAndClearImage(bCtrl, " ")
                deleteFileAndClearImage(cCtrl, " ")
                deleteFileAndClearImage(dCtrl, " ")
                deleteFileAndClearImage(eCtrl, " ")

                aCtrl.enabled = False
                bCtrl.enabled = False
                cCtrl.enabled = False
                dCtrl.enabled = False
                eCtrl.enabled = False

                i = i + 1
            End While
            ' The background box goes through the same single-space call before it and the
            ' clear-all buttons are disabled.
            deleteFileAndClearImage(PictBx_flashBgImg, " ")
            PictBx_flashBgImg.Enabled = False
            cmdClearAll_G1.Enabled = False
            cmdClearAll_G2.Enabled = False
            cmdClearAll_G3.Enabled = False
            cmdClearAll_G4.Enabled = False
            cmdClearAll_G5.Enabled = False
            cmdClearAll_G6.Enabled = False
            cmdClearAll_G7.Enabled = False
            ' The Flash preview is hidden rather than stopped, so the movie that load_defaultValue
            ' started is simply not shown.
            AxShockwaveFlash1.Visible = False
            Me.Refresh()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try


    End Sub


End Class
