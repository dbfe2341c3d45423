' Sets up the first step of a customization wizard, covering the product icon, shortcut icon,
' name, version, home-page background and banner. On load it rebuilds a working copy of an
' adaptation folder under the temp customization folder. On every activation it refills the
' controls from that copy's DI5UI.xml and its image files. Each edit is written straight back into
' the copy through updateDI5UIFile, image copies and product.txt, and is mirrored into shared
' gsDC_/gbDC_ globals. copyNewAdaptation must finish before any path here is read, because every
' path is built on msFldrPath.
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Functions
Imports GaltaRio.Lib.DI_LibDAL.Utility

Partial Public Class frmDC_ProductInfo
    ''' <summary>
    ''' Total step count for the copy progress bar, accumulated by countSubDirAndFiles. It starts at
    ''' 0 for each form instance and is not reset in this code.
    ''' </summary>
    Private mMaxVal As Integer = 0
    ''' <summary>
    ''' Root of the working copy. The field initializers below concatenate onto it and run in
    ''' declaration order, so this field must stay declared above them.
    ''' </summary>
    Private msFldrPath As String = gsFldrTemp & "/customization/"
    ''' <summary>
    ''' These relative paths are only meaningful once prefixed with msFldrPath at the point of use.
    ''' </summary>
    Private Const msHomeBGImg As String = "Bin/graphics/Adaptation/bg.jpg"
    Private Const msProductIcon As String = "Bin/graphics/Adaptation/DI.ico"
    Private Const msProductBanner As String = "Bin/graphics/Adaptation/logos/Product_banner.png"
    ''' <summary>
    ''' The name carries a timestamp taken when the form is constructed, so each instance writes a
    ''' differently named .ico into the Shortcut folder.
    ''' </summary>
    Private msProdShrtIcon As String = "Bin/graphics/Adaptation/Shortcut/Dev" & ExportData.GetDateTimeStamp & ".ICO"
    Private msLngFldrPath As String = msFldrPath & "language/"
    Private msTopImg1 As String = msFldrPath & "Bin/graphics/Adaptation/homepage/top.png"
    Private msTopImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/top_.png"
    Private msBttmImg1 As String = msFldrPath & "Bin/graphics/Adaptation/homepage/bottom.png"
    Private msBttmImg As String = msFldrPath & "Bin/graphics/Adaptation/homepage/bottom_.png"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If gbRTL Then
            ' Mirrors layout for right-to-left languages; the two user controls expose their own
            ' RTL property and are set separately.
            AppGeneral2.SetRTL(Me, True)

            'Set the Right to Left property for the Navigation Bar and CaptionBar
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL

        End If
    End Sub

#Region " Private Sub Routines "

    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Must run first: it deletes and recreates the customization folder that every later step
        ' in this handler reads or writes.
        copyNewAdaptation()

        ' Renames top.png/bottom.png to top_.png/bottom_.png only when the underscored file is
        ' absent, so an existing renamed image is never overwritten.
        If File.Exists(msBttmImg1) And Not File.Exists(msBttmImg) Then
            File.Move(msBttmImg1, msBttmImg)
        End If

        If File.Exists(msTopImg1) And Not File.Exists(msTopImg) Then
            File.Move(msTopImg1, msTopImg)
        End If

        'if user creating a new customization. Copy english xml file which would be used in this customization
        If (gsCurrentDC_Operation = "NEW") AndAlso (File.Exists(gsFldrLanguages & "DI_English [en].xml") = True) Then
            ' Copies into the language folder of the freshly rebuilt copy. Attributes are reset to
            ' Normal, as for every copied file, so later writes are not refused on a read-only
            ' file.
            File.Copy(gsFldrLanguages & "DI_English [en].xml", msLngFldrPath & "DI_English [en].xml")
            File.SetAttributes(msLngFldrPath & "DI_English [en].xml", FileAttributes.Normal)
        End If

        disableAllToolBarButtons(DI5_ToolBar1)

        ' Marks the customization as not yet saved when this step opens.
        gbDC_AppSaved = False

    End Sub

    Private Sub frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Runs on every activation, not just the first, so labels and values are re-read whenever
        ' the user returns from another wizard step. Filling the text boxes here also fires their
        ' TextChanged handlers, which rewrite DI5UI.xml and product.txt.
        Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        load_defaultValue()
        SetControlGradientEffect(PnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' PictureBox does not dispose its Image, so each loaded image is released here to free its
    ''' resources.
    ''' </summary>
    Private Sub frmDC_ProductInfo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'dispose images

        If PictBx_ProductIcon.Image IsNot Nothing Then
            PictBx_ProductIcon.Image.Dispose()
        End If

        If PictBx_ProdShrtIcon.Image IsNot Nothing Then
            PictBx_ProdShrtIcon.Image.Dispose()
        End If

        If PictBx_HomeBGImg.Image IsNot Nothing Then
            PictBx_HomeBGImg.Image.Dispose()
        End If

        If PictBx_ProdBannerImg.Image IsNot Nothing Then
            PictBx_ProdBannerImg.Image.Dispose()
        End If

    End Sub
#End Region

#Region " Navigation Bar Events "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' The next form is looked up by this form's Name in garrDCForms, so the Name must match an
        ' entry in that list.
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim MsgReply As DI5_MessageBox.frmMessage.Msg_Buttons
        Dim sMsgText As String

        sMsgText = MessageStrings.Confirm_to_exit

        ' Display the message
        MsgReply = AppGeneral.ShowMsg(sMsgText, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        ' The tab is closed only on Yes; any other reply leaves the wizard open.
        If MsgReply = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Change mouse cursor to Hourglass
        Cursor = Cursors.WaitCursor
        ' The tab closes only when DC_SaveValues reports success, so a failed save keeps the user
        ' on the form.
        If DC_SaveValues() Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        ' Restore mouse cursor
        Cursor = Cursors.Default

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DC", sFormName)
    End Sub
#End Region

    Public Sub ApplyUserPreferences()
        Dim xmlDoc As Xml.XmlDocument
        ApplyFont(Me)
        ' Every caption below is looked up by key in this language document; a failure on any key
        ' reports the error and leaves the remaining labels unchanged.
        xmlDoc = GetLanguageFile("")
        Try
            ' Set Caption Bar Text
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmlDoc, "DC_STEP_1")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            ' The navigation bar needs the DC form list before its text is set.
            uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(xmlDoc, uc_DI5_NavigationBar1)
            lblProductICon.Text = GetLngStringValue(xmlDoc, "PRODUCT_ICON")
            lblProductShrtICon.Text = GetLngStringValue(xmlDoc, "PRODUCT_SHORTCUT_ICON")
            lblProductName.Text = GetLngStringValue(xmlDoc, "PRODUCT_NAME")
            lblProductVer.Text = GetLngStringValue(xmlDoc, "PRODUCT_VERSION")
            lblSetBGImg.Text = GetLngStringValue(xmlDoc, "SET_HOMEBG_IMAGE")

            lblSetBGColor.Text = GetLngStringValue(xmlDoc, "SET_HOMEBG_COLOR")
            lblProdBannerImg.Text = GetLngStringValue(xmlDoc, "PRODUCT_BANNER_IMAGE")
            chkClassicVewAval.Text = GetLngStringValue(xmlDoc, "CLASSIC_VIEW_AVAILABLE")


        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            xmlDoc = Nothing
        End Try
    End Sub
    Private Sub chkBx_BGImg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBx_BGImg.CheckedChanged

        If chkBx_BGImg.Checked = True Then
            PictBx_HomeBGImg.Enabled = True
            ' The stored value is the literal "true"/"false", which getValueFrmDI5UI converts back
            ' to Boolean. Disabling the picture box also blocks clicks that would pick a new
            ' background.
            updateDI5UIFile("general", "home_page_bg_image", "true")
        Else
            PictBx_HomeBGImg.Enabled = False
            updateDI5UIFile("general", "home_page_bg_image", "false")
        End If

    End Sub
    Private Sub chkClassicVewAval_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkClassicVewAval.CheckedChanged
        If chkClassicVewAval.Checked = False Then
            gbDC_ClassicVewAval = False
            ' The key is spelled "classsicview_available" here and in getValueFrmDI5UI; both must
            ' keep the same spelling or the setting will not round-trip.
            updateDI5UIFile("general", "classsicview_available", "false")
        Else
            gbDC_ClassicVewAval = True
            updateDI5UIFile("general", "classsicview_available", "true")
        End If
    End Sub
    Private Sub lbl_HomeBGColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_HomeBGColor.Click
        lbl_HomeBGColor.BackColor = browseColor(lbl_HomeBGColor.BackColor)
        ' Stored as a hex string and read back through ColorTranslator.FromHtml in
        ' getValueFrmDI5UI.
        updateDI5UIFile("general", "home_page_bg_color", GetHexColor(lbl_HomeBGColor.BackColor))
    End Sub

    ''' <summary>
    ''' One handler serves three picture boxes and dispatches on the lower-cased sender name.
    ''' sFileName is only the suggested name passed to the file dialog.
    ''' </summary>
    Private Sub PictBx_ProductIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictBx_ProductIcon.Click, PictBx_ProdBannerImg.Click, PictBx_ProdShrtIcon.Click
        Dim sFile As String

        Try
            Dim sFileName As String 'app file

            Select Case sender.name.ToString.ToLower
                Case "pictbx_producticon"
                    sFileName = "DI.ico"
                Case "pictbx_prodshrticon"
                    sFileName = ""
                Case "pictbx_prodbannerimg"
                    sFileName = "Product_banner.png"
            End Select

            ' The banner dialog filters for PNG; the product and shortcut icons use the icon
            ' filter.
            If sender.name = "PictBx_ProdBannerImg" Then
                sFile = selectImageFile(AppGeneral.ImageFileType.PNG, sFileName)
            Else
                sFile = selectImageFile(AppGeneral.ImageFileType.Icon, sFileName)
            End If

            ' A cancelled dialog or a missing path ends the handler without touching existing
            ' images.
            If File.Exists(sFile) = False Then Exit Sub

            Dim sKey1 As String = sender.name.ToString.ToLower

            Select Case sKey1
                Case "pictbx_producticon"
                    loadImageAndCopyToTemp(PictBx_ProductIcon, sFile, msFldrPath & msProductIcon)

                Case "pictbx_prodshrticon"
                    ' The shortcut icon is validated before anything is deleted, so a bad pick
                    ' leaves the current shortcut in place.
                    Dim isValidImage As Boolean = True

                    Dim pbxTemp As New PictureBox()
                    Try
                        ' The image is loaded only as a format test and disposed at once, so the
                        ' file is not held open.
                        pbxTemp.Image = Image.FromFile(sFile)
                        If Not (pbxTemp.Image Is Nothing) Then
                            pbxTemp.Image.Dispose()
                        End If
                    Catch ex As Exception
                        ShowMsg(MessageStrings.Invalid_file_format, 1, 3, True, Nothing)
                        isValidImage = False
                    Finally
                        pbxTemp.Dispose()
                    End Try

                    If isValidImage = True Then
                        Try
                            ' The displayed shortcut image is released before the folder's files
                            ' are deleted, so the picture box no longer holds the image that is
                            ' being removed.
                            If PictBx_ProdShrtIcon.Image IsNot Nothing Then
                                PictBx_ProdShrtIcon.Image.Dispose()
                            End If

                            'delete all files from this folder
                            Dim dirInfo As DirectoryInfo
                            Dim fInfo As FileInfo

                            ' The folder is emptied so that, after the copy below, it holds a
                            ' single .ico for load_defaultValue to pick up as the first .ico it
                            ' finds.
                            dirInfo = New DirectoryInfo(msFldrPath & "Bin/graphics/Adaptation/Shortcut/")
                            If dirInfo.GetFiles.Length > 0 Then
                                For Each fInfo In dirInfo.GetFiles
                                    IO.File.Delete(fInfo.FullName)
                                Next
                            End If

                        Catch exb As Exception
                            ' Errors raised by System.Drawing are treated as an unreadable image;
                            ' all others are shown as general errors.
                            If exb.Source.ToString = "System.Drawing" Then
                                ShowMsg(MessageStrings.Invalid_file_format, 1, 3, True, Nothing)
                            Else
                                ShowErrorMessage(exb)
                            End If
                        End Try

                        ' This copy runs even when the deletion above failed and its error was
                        ' already shown.
                        loadImageAndCopyToTemp(PictBx_ProdShrtIcon, sFile, msFldrPath & msProdShrtIcon)
                    End If
                Case "pictbx_prodbannerimg"
                    loadImageAndCopyToTemp(PictBx_ProdBannerImg, sFile, msFldrPath & msProductBanner)

            End Select



        Catch ex As Exception
            ' As above, a System.Drawing source means the chosen file could not be read as an
            ' image.
            If ex.Source.ToString = "System.Drawing" Then
                ShowMsg(MessageStrings.Invalid_file_format, 1, 3, True, Nothing)
            Else
                ShowErrorMessage(ex)
            End If
        End Try
    End Sub

    Private Sub txtProductName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProductName.TextChanged
        ' Both name and version feed product.txt, so either change rewrites the whole file.
        updateDI5UIFile("application", "app_name", txtProductName.Text)
        updateProductInfoFile()
    End Sub

    Private Sub txtProductVer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProductVer.TextChanged
        updateDI5UIFile("application", "app_version", txtProductVer.Text)
        updateProductInfoFile()
    End Sub

    Private Sub PictBx_HomeBGImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictBx_HomeBGImg.Click
        Dim sFile As String = selectImageFile(AppGeneral.ImageFileType.JPG, "bg.jpg")
        If File.Exists(sFile) = False Then Exit Sub

        ' The background is always saved under the fixed name bg.jpg, replacing the earlier
        ' choice.
        loadImageAndCopyToTemp(PictBx_HomeBGImg, sFile, msFldrPath & msHomeBGImg)
    End Sub

    Private Sub copyNewAdaptation()

        Dim sSourcePath As String = ""
        Dim sDestinationPath As String
        Dim infoSourceDir As DirectoryInfo
        Dim infoTargetDir As DirectoryInfo

        ' A new customization starts from gsFldrAdaptation; an edit starts from
        ' gsFldrEditAdaptation.
        If gsCurrentDC_Operation = "NEW" Then
            sSourcePath = gsFldrAdaptation
            gsDC_NewCustomization = "New Adaptation"
        Else
            sSourcePath = gsFldrEditAdaptation & "/"
        End If

        sDestinationPath = gsFldrTemp & "/customization"

        'if folder exists. remove all the read-only files and subdirectories. Delete this folder at the end.
        If Directory.Exists(sDestinationPath) Then
            ' Attributes are reset to Normal first because Directory.Delete throws on read-only
            ' files.
            Call SetDirectoryAndFilesAttribute(New DirectoryInfo(sDestinationPath), FileAttributes.Normal)
            Directory.Delete(sDestinationPath, True)
        End If

        'create directory
        Directory.CreateDirectory(sDestinationPath)
        infoTargetDir = New DirectoryInfo(sDestinationPath)
        infoTargetDir.Attributes = FileAttributes.Normal
        infoSourceDir = New DirectoryInfo(sSourcePath)

        'copy all files
        Dim info As FileInfo
        ' Top-level files are copied here without progress steps; countSubDirAndFiles also counts
        ' only files inside subdirectories.
        For Each info In infoSourceDir.GetFiles()
            File.Copy(info.FullName, sDestinationPath & "/" & info.Name)
            File.SetAttributes(sDestinationPath & "/" & info.Name, FileAttributes.Normal)
        Next

        Cursor = Cursors.WaitCursor

        'count total number of subdirectories and files
        countSubDirAndFiles(infoSourceDir)
        SetProgressbar(0, mMaxVal)
        goStatusBar.progressBar.Value = 0

        copyDirectoryAndFiles(infoSourceDir, sDestinationPath)
        infoSourceDir = Nothing

        goStatusBar.progressBar.Visible = False
        Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Adds one progress step per call and one per copied file, then creates each subdirectory,
    ''' copies its files and recurses only when it has children. Nothing is returned.
    ''' </summary>
    Private Function copyDirectoryAndFiles(ByVal mainSrcDir As DirectoryInfo, ByVal trgPath As String)
        'recursively call subdirectories and copy all files
        Dim info As FileInfo
        Dim subsubDir As DirectoryInfo
        Dim subDirs() As DirectoryInfo = mainSrcDir.GetDirectories()
        Dim subDir As DirectoryInfo
        Dim sDestinationPath As String
        Dim TargetDir As DirectoryInfo
        Dim trgfullPath As String

        goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1

        For Each subDir In subDirs
            sDestinationPath = trgPath & "/" & subDir.Name
            'create directory in dest folder
            Directory.CreateDirectory(sDestinationPath)
            TargetDir = New DirectoryInfo(sDestinationPath)
            TargetDir.Attributes = FileAttributes.Normal

            'copy files in the subdir to folder
            For Each info In subDir.GetFiles
                trgfullPath = sDestinationPath & "/" & info.Name
                File.Copy(info.FullName, trgfullPath)
                File.SetAttributes(trgfullPath, FileAttributes.Normal)
                goStatusBar.progressBar.Value = goStatusBar.progressBar.Value + 1
            Next

            ' A recursive call is made only for subdirectories that themselves contain
            ' directories; their files have already been copied in the loop above.
            subsubDir = New DirectoryInfo(subDir.FullName)
            If subsubDir.GetDirectories.Length > 0 Then copyDirectoryAndFiles(subsubDir, sDestinationPath)
        Next
    End Function

    ''' <summary>
    ''' Mirrors the traversal of copyDirectoryAndFiles, adding one per call, one per subdirectory
    ''' and that subdirectory's file count into mMaxVal.
    ''' </summary>
    Private Function countSubDirAndFiles(ByVal mainSrcDir As DirectoryInfo)
        Dim subsubdir As DirectoryInfo
        Dim subDirs() As DirectoryInfo = mainSrcDir.GetDirectories()
        Dim subDir As DirectoryInfo

        mMaxVal = mMaxVal + 1

        'recursively get total number of subdirectories (helps us to increment value of progerss bar)

        For Each subDir In subDirs
            mMaxVal = mMaxVal + 1
            mMaxVal = mMaxVal + subDir.GetFiles.Length

            subsubdir = New DirectoryInfo(subDir.FullName)
            If subsubdir.GetDirectories.Length > 0 Then countSubDirAndFiles(subsubdir)
        Next
    End Function

    Private Sub updateProductInfoFile()
        Dim sw As StreamWriter
        Dim sVer As String

        Try
            ' Deleting first and then opening in append mode leaves only this single write in the
            ' file, e.g. "MyApp 2.1" for name "MyApp" and version "2.1".
            File.Delete(msFldrPath & "product.txt")

            sw = New StreamWriter(msFldrPath & "product.txt", True)

            sVer = txtProductName.Text & " " & txtProductVer.Text
            sw.Write(sVer)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try

        ' The globals are updated even if writing the file failed.
        gsDC_ProductName = txtProductName.Text
        gsDC_ProductVersion = txtProductVer.Text
    End Sub

    Private Sub load_defaultValue()
        Dim dirInfo As DirectoryInfo
        Dim fInfo As FileInfo

        Try
            ' Text fields are filled first; the image loads that follow do not depend on them.
            getValueFrmDI5UI()

            loadImage(PictBx_ProductIcon, msFldrPath & msProductIcon)
            loadImage(PictBx_HomeBGImg, msFldrPath & msHomeBGImg)
            loadImage(PictBx_ProdBannerImg, msFldrPath & msProductBanner)

            dirInfo = New DirectoryInfo(msFldrPath & "Bin/graphics/Adaptation/Shortcut/")
            ' Only the first .ico is shown; if it fails to load, the search stops rather than
            ' trying other files.
            If dirInfo.GetFiles.Length > 0 Then
                For Each fInfo In dirInfo.GetFiles
                    If fInfo.Extension.ToLower = ".ico" Then
                        Try
                            loadImage(PictBx_ProdShrtIcon, fInfo.FullName)
                            Exit For
                        Catch ex As Exception
                            'Exit for loop on error
                            Exit For
                        End Try
                    End If
                Next
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


    End Sub

    Private Sub getValueFrmDI5UI()
        Dim IniFile As DI5_INIFile.DI5_IniFileReader
        Dim sFileName As String = msFldrPath & "DI5UI.xml"

        Try

            ' DI5UI.xml is read through an INI-style reader by section and key, the same pairs
            ' updateDI5UIFile writes.
            IniFile = New DI5_INIFile.DI5_IniFileReader(sFileName)
            With IniFile
                txtProductName.Text = .GetIniValue("application", "app_name")
                txtProductVer.Text = .GetIniValue("application", "app_version")
                ' The stored "true"/"false" strings are converted implicitly to Boolean. A value
                ' that cannot convert jumps to the catch, skipping the remaining fields.
                gbDC_ClassicVewAval = .GetIniValue("general", "classsicview_available")

                If gbDC_ClassicVewAval = False Then
                    chkClassicVewAval.Checked = False
                Else
                    chkClassicVewAval.Checked = True
                End If

                ' Assigning these controls triggers their change handlers, which write the same
                ' values straight back to DI5UI.xml.
                lbl_HomeBGColor.BackColor = ColorTranslator.FromHtml(.GetIniValue("general", "home_page_bg_color"))
                chkBx_BGImg.Checked = .GetIniValue("general", "home_page_bg_image")

                If chkBx_BGImg.Checked = False Then
                    PictBx_HomeBGImg.Enabled = False
                Else
                    PictBx_HomeBGImg.Enabled = True
                End If
            End With
            IniFile = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        ' Runs even after a read error, so the globals reflect whatever the text boxes currently
        ' hold.
        gsDC_ProductName = txtProductName.Text
        gsDC_ProductVersion = txtProductVer.Text

    End Sub

End Class
