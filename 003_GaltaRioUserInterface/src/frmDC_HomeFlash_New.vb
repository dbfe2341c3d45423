' Lets the user build a Flash home-page slideshow from up to five groups of seven JPEG images
' each. The images are stored under fixed names a1.jpg through e7.jpg in the customization Flash
' Images folder of the temp area. Each time the form activates, it reloads the Flash movie and all
' 35 picture boxes from those files. Clicking a box copies a chosen JPEG into that slot, and a
' group's clear button deletes the group and shifts later groups up one letter. The files on disk,
' not the picture boxes, are the shared state: slideshow.xml is rebuilt from whichever files exist
' on Next, Previous, Finish and group removal.
Imports System.IO
Imports System.Xml

Public Class frmDC_HomeFlash_New

    ''' <summary>
    ''' Every path below is built by appending to a field declared before it, so the declaration
    ''' order matters. Field initialisers run top to bottom, which means msFldrPath must come before
    ''' msFlashFldr, and msFlashFldr before msFlashImageFldr.
    ''' </summary>
    Dim msFldrPath As String = AppGeneral.gsFldrTemp & "/customization/"
    Dim msFlashFldr As String = msFldrPath & "Bin/graphics/Adaptation/Flash/"
    ''' <summary>
    ''' Folder holding every slot image. UpdateFlashXMLFile lists images by bare file name only and
    ''' points the slideshow at an images/ folder relative to the Flash folder.
    ''' </summary>
    Dim msFlashImageFldr As String = msFlashFldr & "Images/"

    Dim msFlashFile As String = msFlashFldr & "home.swf"
    ''' <summary>
    ''' Text file that updateFlashTxtFile deletes and rewrites with a single "v=" line.
    ''' </summary>
    Dim msFlashTxtFile As String = msFlashFldr & "var.txt"
    ''' <summary>
    ''' XML file that UpdateFlashXMLFile deletes and rewrites from scratch each time it runs.
    ''' </summary>
    Dim msXMLFlashFile As String = msFlashFldr & "/slideshow.xml"

    Dim msFlashBGIMG As String = msFlashImageFldr & "bg.jpg"

    ''' <summary>
    ''' Slot naming: the letter a to e is the group, matching tabs 1 to 5 and removeGroup's 1 to 5
    ''' mapping, and the digit is the position within the group. For example, msFlashImg_c4 is the
    ''' fourth image of the third group.
    ''' </summary>
    Dim msFlashImg_a1 As String = msFlashImageFldr & "a1.jpg"
    Dim msFlashImg_a2 As String = msFlashImageFldr & "a2.jpg"
    Dim msFlashImg_a3 As String = msFlashImageFldr & "a3.jpg"
    Dim msFlashImg_a4 As String = msFlashImageFldr & "a4.jpg"
    Dim msFlashImg_a5 As String = msFlashImageFldr & "a5.jpg"
    Dim msFlashImg_a6 As String = msFlashImageFldr & "a6.jpg"
    Dim msFlashImg_a7 As String = msFlashImageFldr & "a7.jpg"

    Dim msFlashImg_b1 As String = msFlashImageFldr & "b1.jpg"
    Dim msFlashImg_b2 As String = msFlashImageFldr & "b2.jpg"
    Dim msFlashImg_b3 As String = msFlashImageFldr & "b3.jpg"
    Dim msFlashImg_b4 As String = msFlashImageFldr & "b4.jpg"
    Dim msFlashImg_b5 As String = msFlashImageFldr & "b5.jpg"
    Dim msFlashImg_b6 As String = msFlashImageFldr & "b6.jpg"
    Dim msFlashImg_b7 As String = msFlashImageFldr & "b7.jpg"

    Dim msFlashImg_c1 As String = msFlashImageFldr & "c1.jpg"
    Dim msFlashImg_c2 As String = msFlashImageFldr & "c2.jpg"
    Dim msFlashImg_c3 As String = msFlashImageFldr & "c3.jpg"
    Dim msFlashImg_c4 As String = msFlashImageFldr & "c4.jpg"
    Dim msFlashImg_c5 As String = msFlashImageFldr & "c5.jpg"
    Dim msFlashImg_c6 As String = msFlashImageFldr & "c6.jpg"
    Dim msFlashImg_c7 As String = msFlashImageFldr & "c7.jpg"

    Dim msFlashImg_d1 As String = msFlashImageFldr & "d1.jpg"
    Dim msFlashImg_d2 As String = msFlashImageFldr & "d2.jpg"
    Dim msFlashImg_d3 As String = msFlashImageFldr & "d3.jpg"
    Dim msFlashImg_d4 As String = msFlashImageFldr & "d4.jpg"
    Dim msFlashImg_d5 As String = msFlashImageFldr & "d5.jpg"
    Dim msFlashImg_d6 As String = msFlashImageFldr & "d6.jpg"
    Dim msFlashImg_d7 As String = msFlashImageFldr & "d7.jpg"

    Dim msFlashImg_e1 As String = msFlashImageFldr & "e1.jpg"
    Dim msFlashImg_e2 As String = msFlashImageFldr & "e2.jpg"
    Dim msFlashImg_e3 As String = msFlashImageFldr & "e3.jpg"
    Dim msFlashImg_e4 As String = msFlashImageFldr & "e4.jpg"
    Dim msFlashImg_e5 As String = msFlashImageFldr & "e5.jpg"
    Dim msFlashImg_e6 As String = msFlashImageFldr & "e6.jpg"
    Dim msFlashImg_e7 As String = msFlashImageFldr & "e7.jpg"

    ''' <summary>
    ''' Holds the last "v=n" text written by updateFlashTxtFile; it stays Nothing until that method
    ''' runs.
    ''' </summary>
    Dim msTotalGroupAvailable As String

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If AppGeneral.gbRTL = True Then
            ' Mirroring is set only when right-to-left is on, so left-to-right layouts keep their
            ' designer defaults.
            PnlMain.Mirrored = AppGeneral.gbRTL
            TabControl1.Mirrored = AppGeneral.gbRTL
            tb_group1.Mirrored = AppGeneral.gbRTL
            tb_Group2.Mirrored = AppGeneral.gbRTL
            tb_Group3.Mirrored = AppGeneral.gbRTL
            tb_Group4.Mirrored = AppGeneral.gbRTL
            tb_Group5.Mirrored = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        End If

    End Sub

#Region "Form Event"

    ''' <summary>
    ''' Activated fires every time the form regains focus, not just once. Each activation therefore
    ''' reapplies language texts, restarts the movie, reloads all 35 images and resets gbDC_AppSaved
    ''' to False.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        'Set language dependent values
        ApplyUserPreferences()
        load_defaultValue()
        DE_Module.SetControlGradientEffect(PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1)
        ' The shared toolbar is disabled because this step is driven only through the navigation
        ' bar and the picture boxes.
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)

        AppGeneral.gbDC_AppSaved = False
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Releases the image held by each of the 35 picture boxes when the form is disposed. Every
    ''' release sits in one Try, so an exception from one Dispose skips all the boxes after it and
    ''' shows the error instead.
    ''' </summary>
    Private Sub frmDC_HomeFlash_New_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Try
            If PictBx_a1.Image IsNot Nothing Then
                PictBx_a1.Image.Dispose()
            End If
            If PictBx_b1.Image IsNot Nothing Then
                PictBx_b1.Image.Dispose()
            End If
            If PictBx_c1.Image IsNot Nothing Then
                PictBx_c1.Image.Dispose()
            End If
            If PictBx_d1.Image IsNot Nothing Then
                PictBx_d1.Image.Dispose()
            End If
            If PictBx_e1.Image IsNot Nothing Then
                PictBx_e1.Image.Dispose()
            End If

            If PictBx_a2.Image IsNot Nothing Then
                PictBx_a2.Image.Dispose()
            End If
            If PictBx_b2.Image IsNot Nothing Then
                PictBx_b2.Image.Dispose()
            End If
            If PictBx_c2.Image IsNot Nothing Then
                PictBx_c2.Image.Dispose()
            End If
            If PictBx_d2.Image IsNot Nothing Then
                PictBx_d2.Image.Dispose()
            End If
            If PictBx_e2.Image IsNot Nothing Then
                PictBx_e2.Image.Dispose()
            End If

            If PictBx_a3.Image IsNot Nothing Then
                PictBx_a3.Image.Dispose()
            End If
            If PictBx_b3.Image IsNot Nothing Then
                PictBx_b3.Image.Dispose()
            End If
            If PictBx_c3.Image IsNot Nothing Then
                PictBx_c3.Image.Dispose()
            End If
            If PictBx_d3.Image IsNot Nothing Then
                PictBx_d3.Image.Dispose()
            End If
            If PictBx_e3.Image IsNot Nothing Then
                PictBx_e3.Image.Dispose()
            End If

            If PictBx_a4.Image IsNot Nothing Then
                PictBx_a4.Image.Dispose()
            End If
            If PictBx_b4.Image IsNot Nothing Then
                PictBx_b4.Image.Dispose()
            End If
            If PictBx_c4.Image IsNot Nothing Then
                PictBx_c4.Image.Dispose()
            End If
            If PictBx_d4.Image IsNot Nothing Then
                PictBx_d4.Image.Dispose()
            End If
            If PictBx_e4.Image IsNot Nothing Then
                PictBx_e4.Image.Dispose()
            End If

            If PictBx_a5.Image IsNot Nothing Then
                PictBx_a5.Image.Dispose()
            End If
            If PictBx_b5.Image IsNot Nothing Then
                PictBx_b5.Image.Dispose()
            End If
            If PictBx_c5.Image IsNot Nothing Then
                PictBx_c5.Image.Dispose()
            End If
            If PictBx_d5.Image IsNot Nothing Then
                PictBx_d5.Image.Dispose()
            End If
            If PictBx_e5.Image IsNot Nothing Then
                PictBx_e5.Image.Dispose()
            End If

            If PictBx_a6.Image IsNot Nothing Then
                PictBx_a6.Image.Dispose()
            End If
            If PictBx_b6.Image IsNot Nothing Then
                PictBx_b6.Image.Dispose()
            End If
            If PictBx_c6.Image IsNot Nothing Then
                PictBx_c6.Image.Dispose()
            End If
            If PictBx_d6.Image IsNot Nothing Then
                PictBx_d6.Image.Dispose()
            End If
            If PictBx_e6.Image IsNot Nothing Then
                PictBx_e6.Image.Dispose()
            End If

            If PictBx_a7.Image IsNot Nothing Then
                PictBx_a7.Image.Dispose()
            End If
            If PictBx_b7.Image IsNot Nothing Then
                PictBx_b7.Image.Dispose()
            End If
            If PictBx_c7.Image IsNot Nothing Then
                PictBx_c7.Image.Dispose()
            End If
            If PictBx_d7.Image IsNot Nothing Then
                PictBx_d7.Image.Dispose()
            End If
            If PictBx_e7.Image IsNot Nothing Then
                PictBx_e7.Image.Dispose()
            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

#End Region

#Region "Navigation Toolbar"

    ''' <summary>
    ''' Rewrites slideshow.xml before leaving so that it reflects the image files currently on disk;
    ''' Previous does the same.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        UpdateFlashXMLFile()

        AppGeneral.FindAndDisplayThisAppForm("DC", AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "NEXT"))

    End Sub
    ''' <summary>
    ''' Cancel neither rewrites the XML nor saves; the tab is closed only when the user answers Yes.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        Dim msgBtn As DI5_MessageBox.frmMessage.Msg_Buttons

        'Ask once again to user to exit
        msgBtn = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesCancel)

        If msgBtn = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        UpdateFlashXMLFile()

        AppGeneral.FindAndDisplayThisAppForm("DC", AppGeneral.GetNavigationForm(AppGeneral.garrDCForms, Me.Name, "PREV"))

    End Sub
    ''' <summary>
    ''' Finish rewrites the XML and then saves. The tab is removed only when DC_SaveValues returns
    ''' True; otherwise the form stays open with the default cursor restored.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Me.Cursor = Cursors.WaitCursor

        UpdateFlashXMLFile()

        If AppGeneral.DC_SaveValues() = True Then
            'Remove currently selected tabpage
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Jumping directly to a step through the form selector goes straight to
    ''' FindAndDisplayThisAppForm without rewriting slideshow.xml, unlike Next and Previous.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        AppGeneral.FindAndDisplayThisAppForm("DC", sFormName)

    End Sub

#End Region

#Region "Language depedant & User perference"

    Public Sub ApplyUserPreferences()
        Dim xmlDoc As XmlDocument

        AppGeneral2.ApplyFont(Me)
        ' The language document is fetched before the Try, so a failure inside GetLanguageFile is
        ' not reported by the handler below.
        xmlDoc = AppGeneral2.GetLanguageFile("")

        Try

            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc, "DC_STEP_6") 'Home Page Flash
            ' The right-hand caption is cleared so that no text from another step remains.
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            'SET NAVIGATION BAR VALUES
            uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDCForms
            AppGeneral.SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)

            lblFlashFile.Text = AppGeneral2.GetLngStringValue(xmlDoc, "FLASH_FILE")

            ToolTip1.SetToolTip(cmdClearAll_G1, AppGeneral2.GetLngStringValue(xmlDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G2, AppGeneral2.GetLngStringValue(xmlDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G3, AppGeneral2.GetLngStringValue(xmlDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G4, AppGeneral2.GetLngStringValue(xmlDoc, "CLEARALL"))
            ToolTip1.SetToolTip(cmdClearAll_G5, AppGeneral2.GetLngStringValue(xmlDoc, "CLEARALL"))
            ' Tab titles are the language string for GROUP with the digit appended directly, so
            ' any spacing must come from the language file.
            Dim sGrp As String = AppGeneral2.GetLngStringValue(xmlDoc, "GROUP")
            tb_group1.Text = sGrp & "1"
            tb_Group2.Text = sGrp & "2"
            tb_Group3.Text = sGrp & "3"
            tb_Group4.Text = sGrp & "4"
            tb_Group5.Text = sGrp & "5"

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            xmlDoc = Nothing

        End Try

    End Sub

#End Region

#Region "Button Event - Flash BGImage"

    ''' <summary>
    ''' A single handler serves all 35 picture boxes and dispatches on sender.name through late
    ''' binding. The first Select gives the bare target file name for the file chooser, and the
    ''' second copies the chosen file into that slot. For example, clicking PictBx_c4 passes
    ''' "c4.jpg" to selectImageFile, then copies the chosen file to Images/c4.jpg and shows it in
    ''' PictBx_c4.
    ''' </summary>
    Private Sub PictBx_flashBgImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictBx_a1.Click, PictBx_b1.Click, PictBx_c1.Click, PictBx_d1.Click, PictBx_e1.Click, PictBx_a2.Click, PictBx_b2.Click, PictBx_c2.Click, PictBx_d2.Click, PictBx_e2.Click, PictBx_a3.Click, PictBx_b3.Click, PictBx_c3.Click, PictBx_d3.Click, PictBx_e3.Click, PictBx_a4.Click, PictBx_b4.Click, PictBx_c4.Click, PictBx_d4.Click, PictBx_e4.Click, PictBx_a5.Click, PictBx_b5.Click, PictBx_c5.Click, PictBx_d5.Click, PictBx_e5.Click, PictBx_a6.Click, PictBx_b6.Click, PictBx_c6.Click, PictBx_d6.Click, PictBx_e6.Click, PictBx_a7.Click, PictBx_b7.Click, PictBx_c7.Click, PictBx_d7.Click, PictBx_e7.Click

        Dim srcFile As String
        Dim bIsFile As Boolean

        Dim sTargetFile_forCopy As String = Nothing

        Select Case sender.name

#Region "select-file"

            Case "PictBx_a1" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a1)
            Case "PictBx_b1" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b1)
            Case "PictBx_c1" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c1)
            Case "PictBx_d1" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d1)
            Case "PictBx_e1" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e1)

            Case "PictBx_a2" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a2)
            Case "PictBx_b2" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b2)
            Case "PictBx_c2" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c2)
            Case "PictBx_d2" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d2)
            Case "PictBx_e2" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e2)

            Case "PictBx_a3" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a3)
            Case "PictBx_b3" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b3)
            Case "PictBx_c3" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c3)
            Case "PictBx_d3" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d3)
            Case "PictBx_e3" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e3)

            Case "PictBx_a4" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a4)
            Case "PictBx_b4" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b4)
            Case "PictBx_c4" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c4)
            Case "PictBx_d4" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d4)
            Case "PictBx_e4" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e4)

            Case "PictBx_a5" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a5)
            Case "PictBx_b5" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b5)
            Case "PictBx_c5" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c5)
            Case "PictBx_d5" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d5)
            Case "PictBx_e5" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e5)

            Case "PictBx_a6" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a6)
            Case "PictBx_b6" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b6)
            Case "PictBx_c6" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c6)
            Case "PictBx_d6" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d6)
            Case "PictBx_e6" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e6)

            Case "PictBx_a7" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_a7)
            Case "PictBx_b7" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_b7)
            Case "PictBx_c7" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_c7)
            Case "PictBx_d7" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_d7)
            Case "PictBx_e7" : sTargetFile_forCopy = Path.GetFileName(msFlashImg_e7)

#End Region

        End Select

        ' selectImageFile returns the path the user picked; the target name is passed along with
        ' it.
        srcFile = AppGeneral.selectImageFile(AppGeneral.ImageFileType.JPG, sTargetFile_forCopy)

        ' File.Exists returns False for Nothing, empty or missing paths, so a cancelled dialog
        ' leaves the slot and its file unchanged.
        bIsFile = System.IO.File.Exists(srcFile)

        If bIsFile Then

#Region "based on Filecopy function"

            Select Case sender.name

                Case "PictBx_a1" : AppGeneral.loadImageAndCopyToTemp(PictBx_a1, srcFile, msFlashImg_a1)

                Case "PictBx_b1" : AppGeneral.loadImageAndCopyToTemp(PictBx_b1, srcFile, msFlashImg_b1)
                Case "PictBx_c1" : AppGeneral.loadImageAndCopyToTemp(PictBx_c1, srcFile, msFlashImg_c1)
                Case "PictBx_d1" : AppGeneral.loadImageAndCopyToTemp(PictBx_d1, srcFile, msFlashImg_d1)
                Case "PictBx_e1" : AppGeneral.loadImageAndCopyToTemp(PictBx_e1, srcFile, msFlashImg_e1)

                Case "PictBx_a2" : AppGeneral.loadImageAndCopyToTemp(PictBx_a2, srcFile, msFlashImg_a2)
                Case "PictBx_b2" : AppGeneral.loadImageAndCopyToTemp(PictBx_b2, srcFile, msFlashImg_b2)
                Case "PictBx_c2" : AppGeneral.loadImageAndCopyToTemp(PictBx_c2, srcFile, msFlashImg_c2)
                Case "PictBx_d2" : AppGeneral.loadImageAndCopyToTemp(PictBx_d2, srcFile, msFlashImg_d2)
                Case "PictBx_e2" : AppGeneral.loadImageAndCopyToTemp(PictBx_e2, srcFile, msFlashImg_e2)

                Case "PictBx_a3" : AppGeneral.loadImageAndCopyToTemp(PictBx_a3, srcFile, msFlashImg_a3)
                Case "PictBx_b3" : AppGeneral.loadImageAndCopyToTemp(PictBx_b3, srcFile, msFlashImg_b3)
                Case "PictBx_c3" : AppGeneral.loadImageAndCopyToTemp(PictBx_c3, srcFile, msFlashImg_c3)
                Case "PictBx_d3" : AppGeneral.loadImageAndCopyToTemp(PictBx_d3, srcFile, msFlashImg_d3)
                Case "PictBx_e3" : AppGeneral.loadImageAndCopyToTemp(PictBx_e3, srcFile, msFlashImg_e3)

                Case "PictBx_a4" : AppGeneral.loadImageAndCopyToTemp(PictBx_a4, srcFile, msFlashImg_a4)
                Case "PictBx_b4" : AppGeneral.loadImageAndCopyToTemp(PictBx_b4, srcFile, msFlashImg_b4)
                Case "PictBx_c4" : AppGeneral.loadImageAndCopyToTemp(PictBx_c4, srcFile, msFlashImg_c4)
                Case "PictBx_d4" : AppGeneral.loadImageAndCopyToTemp(PictBx_d4, srcFile, msFlashImg_d4)
                Case "PictBx_e4" : AppGeneral.loadImageAndCopyToTemp(PictBx_e4, srcFile, msFlashImg_e4)

                Case "PictBx_a5" : AppGeneral.loadImageAndCopyToTemp(PictBx_a5, srcFile, msFlashImg_a5)
                Case "PictBx_b5" : AppGeneral.loadImageAndCopyToTemp(PictBx_b5, srcFile, msFlashImg_b5)
                Case "PictBx_c5" : AppGeneral.loadImageAndCopyToTemp(PictBx_c5, srcFile, msFlashImg_c5)
                Case "PictBx_d5" : AppGeneral.loadImageAndCopyToTemp(PictBx_d5, srcFile, msFlashImg_d5)
                Case "PictBx_e5" : AppGeneral.loadImageAndCopyToTemp(PictBx_e5, srcFile, msFlashImg_e5)

                Case "PictBx_a6" : AppGeneral.loadImageAndCopyToTemp(PictBx_a6, srcFile, msFlashImg_a6)
                Case "PictBx_b6" : AppGeneral.loadImageAndCopyToTemp(PictBx_b6, srcFile, msFlashImg_b6)
                Case "PictBx_c6" : AppGeneral.loadImageAndCopyToTemp(PictBx_c6, srcFile, msFlashImg_c6)
                Case "PictBx_d6" : AppGeneral.loadImageAndCopyToTemp(PictBx_d6, srcFile, msFlashImg_d6)
                Case "PictBx_e6" : AppGeneral.loadImageAndCopyToTemp(PictBx_e6, srcFile, msFlashImg_e6)

                Case "PictBx_a7" : AppGeneral.loadImageAndCopyToTemp(PictBx_a7, srcFile, msFlashImg_a7)
                Case "PictBx_b7" : AppGeneral.loadImageAndCopyToTemp(PictBx_b7, srcFile, msFlashImg_b7)
                Case "PictBx_c7" : AppGeneral.loadImageAndCopyToTemp(PictBx_c7, srcFile, msFlashImg_c7)
                Case "PictBx_d7" : AppGeneral.loadImageAndCopyToTemp(PictBx_d7, srcFile, msFlashImg_d7)
                Case "PictBx_e7" : AppGeneral.loadImageAndCopyToTemp(PictBx_e7, srcFile, msFlashImg_e7)

            End Select

#End Region

        End If

    End Sub

#End Region

#Region "Button Event - Flash Group Image"

    ''' <summary>
    ''' One handler serves all five clear buttons and maps each button name to its group number, 1
    ''' to 5, for removeGroup.
    ''' </summary>
    Private Sub cmdClearAll_G1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearAll_G1.Click, cmdClearAll_G2.Click, cmdClearAll_G3.Click, cmdClearAll_G4.Click, cmdClearAll_G5.Click
        Select Case sender.name
            Case "cmdClearAll_G1" : removeGroup(1)
            Case "cmdClearAll_G2" : removeGroup(2)
            Case "cmdClearAll_G3" : removeGroup(3)
            Case "cmdClearAll_G4" : removeGroup(4)
            Case "cmdClearAll_G5" : removeGroup(5)
        End Select

    End Sub

#End Region

#Region "Load Defaults Value"

    ''' <summary>
    ''' Copies with overwrite enabled. The result is True whether or not the copy succeeded; a
    ''' failure surfaces only through ShowErrorMessage.
    ''' </summary>
    Private Function copyFile(ByVal sFileNameWPath As String, ByVal targetfile As String) As Boolean
        Try
            File.Copy(sFileNameWPath, targetfile, True)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The Flash part has its own inner Try, so a failure to load the movie is reported but the
    ''' picture boxes still load afterwards.
    ''' </summary>
    Private Sub load_defaultValue()
        'Load the Flash Img for each groups and other images

        Try
            Try
                'Load the flash movie
                With AxShockwaveFlash1
                    ' Stopping before assigning Movie and then calling Play restarts playback from
                    ' the current home.swf on every activation and after every group removal.
                    .Stop()
                    .Movie = msFlashFile
                    .Play()
                End With
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

            loadImagesInGroups()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads each slot's file into its picture box, in group order a through e. All 35 calls share
    ''' one Try, so an exception on one slot leaves every later slot unloaded.
    ''' </summary>
    Private Sub loadImagesInGroups()
        Try
            AppGeneral.loadImage(PictBx_a1, msFlashImg_a1)
            AppGeneral.loadImage(PictBx_a2, msFlashImg_a2)
            AppGeneral.loadImage(PictBx_a3, msFlashImg_a3)
            AppGeneral.loadImage(PictBx_a4, msFlashImg_a4)
            AppGeneral.loadImage(PictBx_a5, msFlashImg_a5)
            AppGeneral.loadImage(PictBx_a6, msFlashImg_a6)
            AppGeneral.loadImage(PictBx_a7, msFlashImg_a7)
            AppGeneral.loadImage(PictBx_b1, msFlashImg_b1)
            AppGeneral.loadImage(PictBx_b2, msFlashImg_b2)
            AppGeneral.loadImage(PictBx_b3, msFlashImg_b3)
            AppGeneral.loadImage(PictBx_b4, msFlashImg_b4)
            AppGeneral.loadImage(PictBx_b5, msFlashImg_b5)
            AppGeneral.loadImage(PictBx_b6, msFlashImg_b6)
            AppGeneral.loadImage(PictBx_b7, msFlashImg_b7)
            AppGeneral.loadImage(PictBx_c1, msFlashImg_c1)
            AppGeneral.loadImage(PictBx_c2, msFlashImg_c2)
            AppGeneral.loadImage(PictBx_c3, msFlashImg_c3)
            AppGeneral.loadImage(PictBx_c4, msFlashImg_c4)
            AppGeneral.loadImage(PictBx_c5, msFlashImg_c5)
            AppGeneral.loadImage(PictBx_c6, msFlashImg_c6)
            AppGeneral.loadImage(PictBx_c7, msFlashImg_c7)
            AppGeneral.loadImage(PictBx_d1, msFlashImg_d1)
            AppGeneral.loadImage(PictBx_d2, msFlashImg_d2)
            AppGeneral.loadImage(PictBx_d3, msFlashImg_d3)
            AppGeneral.loadImage(PictBx_d4, msFlashImg_d4)
            AppGeneral.loadImage(PictBx_d5, msFlashImg_d5)
            AppGeneral.loadImage(PictBx_d6, msFlashImg_d6)
            AppGeneral.loadImage(PictBx_d7, msFlashImg_d7)
            AppGeneral.loadImage(PictBx_e1, msFlashImg_e1)
            AppGeneral.loadImage(PictBx_e2, msFlashImg_e2)
            AppGeneral.loadImage(PictBx_e3, msFlashImg_e3)
            AppGeneral.loadImage(PictBx_e4, msFlashImg_e4)
            AppGeneral.loadImage(PictBx_e5, msFlashImg_e5)
            AppGeneral.loadImage(PictBx_e6, msFlashImg_e6)
            AppGeneral.loadImage(PictBx_e7, msFlashImg_e7)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    'This function will update the flash txt file with total group
    '========================================================
    Private Sub updateFlashTxtFile()

        'checks which group has data
        Dim iTotGrp As Integer = 7

        ' Starts from 7 and subtracts one for each of a7 down to a2 that is missing; a1 is never
        ' checked, so the result is at least 1. For example, with only a1, a2 and a3 present, four
        ' files are missing and the count is 3. Gaps also count: with only a1 and a3 present, the
        ' result is 2.
        If Not File.Exists(msFlashImg_a7) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_a6) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_a5) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_a4) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_a3) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_a2) Then iTotGrp = iTotGrp - 1

        'file closed in finally block
        Dim oWriter As StreamWriter = Nothing
        Try
            ' The old file is deleted first because the writer opens in append mode; without the
            ' delete, each call would add another "v=" to the end. File.Delete does not throw when
            ' the file is absent.
            File.Delete(msFlashTxtFile)
            oWriter = New StreamWriter(msFlashTxtFile, True)
            Dim sText As String = "v=" & iTotGrp
            ' The same text is kept in msTotalGroupAvailable, so it matches what was last written
            ' to var.txt.
            msTotalGroupAvailable = sText

            oWriter.Write(sText)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If oWriter IsNot Nothing Then oWriter.Close()
        End Try

    End Sub

#End Region

#Region "Remove or Add Group"

    Private Sub UpdateFlashXMLFile()
        Try
            If File.Exists(msXMLFlashFile) Then

                ' Attributes are reset to Normal first because File.Delete fails on a read-only
                ' file. Any error here is shown, and execution then continues to the writer, which
                ' overwrites the file anyway.
                File.SetAttributes(msXMLFlashFile, FileAttributes.Normal)
                File.Delete(msXMLFlashFile)

            End If
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

        'file closed in finally block
        Dim oWriter As StreamWriter
        ' The writer is opened outside the Try below, so a failure to create the file propagates
        ' to the caller instead of being shown here. A new customization has no Flash folder yet.
        Directory.CreateDirectory(msFlashFldr)
        oWriter = New StreamWriter(msXMLFlashFile)

        Try
            ' A commented-out empty template of the slideshow structure is written first, inside
            ' <!-- -->, ahead of the real content.
            oWriter.WriteLine("<!--")

            'comments
            oWriter.WriteLine("<slideshow>")
            oWriter.WriteLine("<settings>")
            oWriter.WriteLine("<image_folder/>")
            oWriter.WriteLine("<time/>")
            oWriter.WriteLine("<fade/>")
            oWriter.WriteLine("<repeat/>")
            oWriter.WriteLine("<captions/>")
            oWriter.WriteLine("</settings>")
            oWriter.WriteLine("<images>")
            oWriter.WriteLine("<image>")
            oWriter.WriteLine("<file/>")
            oWriter.WriteLine("<caption>")
            oWriter.WriteLine("<![CDATA[  ]]>")
            oWriter.WriteLine("</caption>")
            oWriter.WriteLine("</image>")
            oWriter.WriteLine("</images>")
            oWriter.WriteLine("</slideshow>")
            oWriter.WriteLine("-->")
            'End comments

            oWriter.WriteLine("<slideshow>")

            ' Fixed slideshow settings are written: image_folder images/, time 3, fade 2, repeat
            ' true, captions true.
            oWriter.WriteLine("  <settings>")
            oWriter.WriteLine("<image_folder>images/</image_folder>")
            oWriter.WriteLine("<time>3</time>")
            oWriter.WriteLine("<fade>2</fade>")
            oWriter.WriteLine("<repeat>true</repeat>")
            oWriter.WriteLine("<captions>true</captions>")
            oWriter.WriteLine("</settings>")

            ' Get each Image of flash and add to xml file
            Dim ArrAlph() As String = {"a", "b", "c", "d", "e"}
            Dim i As Integer
            For i = 0 To (ArrAlph.Length - 1)

                oWriter.WriteLine("<images>")
                Dim iCnt As Integer
                For iCnt = 1 To 7

                    If File.Exists(msFlashImageFldr & "/" & ArrAlph(i) & iCnt & ".jpg") Then
                        ' Each image gets the same fixed caption text; captions are not taken from
                        ' the user.
                        oWriter.WriteLine("<image>" & "<file>" & ArrAlph(i) & iCnt & ".jpg" & "</file>" & "<caption><![CDATA[Original Damaged Photo - Scanned]]></caption>" & "</image>")
                    End If

                Next iCnt
                oWriter.WriteLine("</images>")

            Next i

            oWriter.WriteLine("</slideshow>")

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' Closing in Finally flushes whatever was written, even if writing stopped partway
            ' through.
            oWriter.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every image of group num (1 is a, 5 is e), then renames each later group's files one
    ''' letter down so the groups stay contiguous. After that it rebuilds slideshow.xml and reloads
    ''' the movie and all boxes.
    ''' </summary>
    Private Sub removeGroup(ByVal num As Integer)
        Dim oPictureBx As Object
        Dim i, k As Integer
        Dim sGrp As String

        'Check how many groups are present, if only one is left then exit sub
        'as the first group can not be removed

        Dim iTotGrp As Integer = 5
        ' Groups are counted by whether their first image exists. Only a count of exactly 1 stops
        ' the removal, so the last remaining group is kept; a count of 0 still lets the removal
        ' run.
        If Not File.Exists(msFlashImg_a1) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_b1) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_c1) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_d1) Then iTotGrp = iTotGrp - 1
        If Not File.Exists(msFlashImg_e1) Then iTotGrp = iTotGrp - 1
        If iTotGrp = 1 Then Exit Sub

        'to keep a track of name which has been deleted
        Dim iManagedNum As Integer = num

        Dim sPicName As String
        sPicName = "PictBx_"
        sGrp = ""
        Select Case num
            Case 1 : sGrp = "a"
            Case 2 : sGrp = "b"
            Case 3 : sGrp = "c"
            Case 4 : sGrp = "d"
            Case 5 : sGrp = "e"
        End Select
        ' Builds the picture-box name prefix for the group being removed, for example "PictBx_b"
        ' when num is 2.
        sPicName = sPicName & sGrp

        'get the Deleted row pictureBox name
        'Clear the image and delete the delected group image
        For k = 1 To 7
            ' Clears the picture box and deletes the file for each of the seven positions of the
            ' removed group.
            oPictureBx = findPictureBxName(sPicName & k)
            AppGeneral.deleteFileAndClearImage((oPictureBx), msFlashImageFldr & sGrp & k & ".jpg")
        Next

        'Get the PictureBxName of next row onwards
        'Rename and clear the PictureBx
        Dim ArrAlph() As String = {"a", "b", "c", "d", "e"}
        ' num is 1-based while ArrAlph is 0-based, so ArrAlph(num) is the group right after the
        ' removed one. For example, removing group 2 deletes b1 to b7, then moves c to b, d to c
        ' and e to d. The ascending order matters: each target name is already free because its
        ' files were deleted or moved away in the step before. Removing group 5 skips this loop
        ' entirely.
        For i = num To (ArrAlph.Length - 1)
            For k = 1 To 7
                'Get the PictureBxName
                oPictureBx = findPictureBxName("PictBx_" & ArrAlph(i) & k)

                'Clear PctureBx and Rename image file
                clearPictureBxAndRenameFile((oPictureBx), msFlashImageFldr & ArrAlph(i) & k & ".jpg", msFlashImageFldr & ArrAlph(i - 1) & k & ".jpg")
            Next
        Next

        ' The XML is rebuilt from the renamed files, and load_defaultValue then reloads all 35
        ' boxes from disk so they show the shifted images.
        UpdateFlashXMLFile()

        load_defaultValue()

    End Sub

#End Region

#Region "Remove  PictureBox"

    ''' <summary>
    ''' The file is moved only when the picture box currently holds an image. A slot whose box is
    ''' empty keeps its file under the old name.
    ''' </summary>
    Private Sub clearPictureBxAndRenameFile(ByVal oCtrl As Object, ByVal sfilename As String, ByVal trgFilename As String)

        If Not (oCtrl.Image Is Nothing) Then
            oCtrl.Image.Dispose()
            ' The image is disposed and then detached, so the box no longer holds the image before
            ' its file is moved or reloaded.
            oCtrl.Image = DirectCast(Nothing, Image)
            If File.Exists(sfilename) Then
                ' File.Move throws if the target already exists; removeGroup's ordering ensures
                ' each target has been vacated first.
                File.Move(sfilename, trgFilename)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Searches TabControl1's direct children, which are the tab pages, and their direct children
    ''' for a control with this exact name, returning the first match. Controls nested deeper than
    ''' two levels are not found, and Nothing is returned when no control matches.
    ''' </summary>
    Private Function findPictureBxName(ByVal ctrlName As String) As Object

        For Each origctrl As Object In TabControl1.Controls
            If origctrl.name = ctrlName Then
                Return origctrl
            End If

            For Each ctrl As Object In origctrl.controls
                If ctrl.name = ctrlName Then
                    Return ctrl
                End If
            Next

        Next

        Return Nothing

    End Function

#End Region

End Class
