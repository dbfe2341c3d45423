Public Class frmDG_NewGallery
    Dim msSrcFldr As String
    Dim msDestFldr As String
    Dim mMaxVal As Integer


    ''' <summary>
    ''' Selects the extension filter for copyDirectoryFldr. Any other value leaves the extension
    ''' unset.
    ''' </summary>
    Public Enum fileType
        Excel
        MHT
    End Enum

    ''' <summary>
    ''' Built when the form instance is created, so it uses gsFldrTemp as it stands at that moment.
    ''' The trailing backslash means later concatenations produce doubled separators, which Windows
    ''' path handling accepts.
    ''' </summary>
    Dim msTempGalleryFldr As String = gsFldrTemp & "/Gallery/"


    Dim xlApp As Object
    Dim msLogoFilePath As String
    Public Sub New()
        MyBase.new()

        'This call ins required for the Windows Form Designer
        InitializeComponent()
        If AppGeneral.gbRTL Then
            SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        End If
        'Add any initialisation after the InitializeComponent() call

    End Sub

    Private Sub frmDG_NewGallery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        disableAllToolBarButtons(DI5_ToolBar1) ' To Turn OFF the tool bar buttons by default.

    End Sub

    'Sub call when the form gets focus
    Private Sub frm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This runs on every activation, so language strings and tooltips are re-applied each time
        ' the form is shown.
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        'Apply langauge settings
        ApplyUserPreferences()
        'Set PnlToolBarBottom color gradient effect
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)


        Me.Cursor = Cursors.Default
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("DG", CStr(GetNavigationForm(AppGeneral.garrDGForms, Me.Name, "NEXT")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim Result As DI5_MessageBox.frmMessage.Msg_Buttons

        Result = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                            DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        If Result = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab) 'Select case done in the function for any app
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DG", CStr(GetNavigationForm(AppGeneral.garrDGForms, Me.Name, "PREV")))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Only the two folders are required. Title and logo are optional.
        If txtDestination.Text <> "" And txtSrc.Text <> "" Then
            save_values()
            ' The tab is closed even if steps inside save_values failed, because those errors are
            ' shown there and not rethrown.
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab) 'Select case done in the function for any app
        Else
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Error, _
                                DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DG", sFormName)
    End Sub

    Public Sub ApplyUserPreferences()
        Dim xmldoc As Xml.XmlDocument

        'Set the controls Fonts
        ApplyFont(Me)

        xmldoc = GetLanguageFile("")

        Try 'Set form title bar
            'captionBar
            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xmldoc, "DG_STEP_1")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            'NavigationBar
            uc_DI5_NavigationBar1.diprop_SetForms = garrDGForms
            SetNavigationBarText(xmldoc, uc_DI5_NavigationBar1)
            'Control label
            Me.lblGallery.Text = GetLngStringValue(xmldoc, "GALLERY_FOLDER")
            Me.lblDestination.Text = GetLngStringValue(xmldoc, "DESTINATION_FOLDER")
            Me.lblTitle.Text = GetLngStringValue(xmldoc, "TITLE")

            Me.lblLogo.Text = GetLngStringValue(xmldoc, "LOGO_FILE")

            'Set tool Tip for Buttons
            Static oToolTip As New System.Windows.Forms.ToolTip()
            oToolTip.SetToolTip(Me.cmdDestination, GetLngStringValue(xmldoc, "BROWSE"))
            oToolTip.SetToolTip(Me.cmdLogo, GetLngStringValue(xmldoc, "BROWSE"))
            oToolTip.SetToolTip(Me.cmdsrc, GetLngStringValue(xmldoc, "BROWSE"))

            Me.cmdsrc.Size = New System.Drawing.Size(25, 21)
            Me.cmdLogo.Size = New System.Drawing.Size(25, 21)
            Me.cmdDestination.Size = New System.Drawing.Size(25, 21)
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            xmldoc = Nothing
        End Try
    End Sub

    Private Sub txtDestination_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDestination.KeyPress, txt_Logo.KeyPress, txtSrc.KeyPress
        e.Handled = True 'disables the keypress event on txtDatavalue textbox so as to make it readonly
    End Sub

    Private Sub cmdsrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsrc.Click, cmdDestination.Click
        Dim srcFldr As String
        srcFldr = getFldrName("")
        If srcFldr Is Nothing Then
            Exit Sub
        End If
        ' Late-bound lookup of the sender's Name. The cases must match the designer Name values of
        ' the two buttons.
        Select Case sender.name
            Case "cmdsrc"
                ' The trailing backslash is stored with the path. The text box shows the same
                ' value.
                msSrcFldr = srcFldr & "/"
                txtSrc.Text = msSrcFldr
                'Copy Excel file from SRC-> TEMP
                copyDirectoryFldr(msSrcFldr, Me.msTempGalleryFldr, fileType.Excel, True)

            Case "cmdDestination"
                msDestFldr = srcFldr & "/"
                txtDestination.Text = msDestFldr
        End Select
    End Sub
    Private Sub cmdLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogo.Click
        ' This is the main form's shared dialog. FileName is cleared so an earlier selection is
        ' not offered again.
        With gfrmMain.opentplFile
            .FileName = ""
            .Multiselect = False
            .Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png"
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                txt_Logo.Text = .FileName
                msLogoFilePath = .FileName
            End If
        End With
    End Sub
    Private Sub makeHTMlFile()

        Dim output As IO.StreamWriter
        Dim outputFilePath As String


        outputFilePath = msDestFldr & "/index.html"

        Try

            If IO.File.Exists(outputFilePath) Then
                IO.File.Delete(outputFilePath)
            End If

            ' Encoding.UTF8 writes a byte order mark at the start of the file.
            output = New IO.StreamWriter(outputFilePath, False, System.Text.Encoding.UTF8)


            output.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">")
            output.Write("<html><head> <link href=""style.css"" rel=""stylesheet"" type=""text/css""> <title>")
            ' An empty title becomes "Gallery". The text box is updated too, so the form shows the
            ' title that was used.
            If txt_title.Text.Length = 0 Then
                txt_title.Text = "Gallery"
            End If
            output.Write(txt_title.Text)
            output.Write("</title></head>")
            output.WriteLine("<body class=""bodytext"">")



            output.WriteLine("<table cellpadding=""1"" border=""0"" class=""bodytext"">")
            output.WriteLine("<tr>")

            If IO.File.Exists(Me.msLogoFilePath) Then
                output.WriteLine("<td><img src=""images/" + IO.Path.GetFileName(Me.msLogoFilePath) + """></td>")
            Else
                output.WriteLine("<td><img src=""images/""></td>")
            End If

            output.WriteLine("</tr>")
            output.WriteLine("<tr>")
            output.WriteLine("<td class=""titletext"">" + txt_title.Text + "</td>")
            output.WriteLine("</tr>")
            output.WriteLine("</table>")

            output.WriteLine("<table cellpadding=""1"" border=""0"" class=""bodytext"">")

            writeMHT_TO_HTML(Me.msDestFldr & "/mht files/", output, True)

            output.WriteLine("</table>")
            output.WriteLine("</body>")
            output.WriteLine("</html>")

            output.Close()
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            output = Nothing
        End Try

    End Sub

#Region "Write Mht files to HTML file"
    'write all mht files to html as links in expandable boxes
    Private Sub writeMHT_TO_HTML(ByVal sSrcDirPath As String, ByVal output As IO.StreamWriter, Optional ByVal bCopyToTrg As Boolean = False)
        Me.Cursor = Cursors.WaitCursor
        Dim iTotCount As Integer 'Files and Folders
        Dim oSrcDir As IO.DirectoryInfo


        Dim oMHT As IO.FileInfo
        Dim sMHTPath As Object
        Dim oFileInfo As IO.FileInfo

        oSrcDir = New IO.DirectoryInfo(sSrcDirPath)
        'This will write "main files written at root level within folder structure.
        writetopLevelFldr_HTML(output, "")
        If oSrcDir.GetFiles.Length > 0 Then

            writeTopLvlFlsHeader_HTMl(output)

            For Each oFileInfo In oSrcDir.GetFiles '
                ' The link target is rebuilt with a ".MHT" extension from the file's full local
                ' path. Links are absolute paths on this machine, not paths relative to
                ' index.html.
                sMHTPath = IO.Path.GetDirectoryName(oFileInfo.FullName) & "/" & IO.Path.GetFileNameWithoutExtension(oFileInfo.Name) & ".MHT"
                oMHT = New IO.FileInfo(sMHTPath)
                writetopLevelFles_HTML(output, oMHT)
            Next

            'This will write "main files end" at root level within folder structure.
            writeTopLvlFlsFooter_HTMl(output)
        End If

        iTotCount = countSubDirAndFiles(oSrcDir)
        SetProgressbar(0, iTotCount)
        goStatusBar.progressBar.Value = 0

        ' Each folder opens a nested table before its files and closes it after its own
        ' subfolders. This keeps the folder nesting in the page.
        writeAllMHTFiles_TO_HTML(oSrcDir, output)

        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default ' Back to the Normal again
    End Sub
    Private Sub writeAllMHTFiles_TO_HTML(ByVal mainSrcDir As IO.DirectoryInfo, ByVal output As IO.StreamWriter)

        Dim oSubDir As IO.DirectoryInfo
        'Get ALL the subdirectories within the mainSrcDir dir 
        Dim subSrcDirectories As IO.DirectoryInfo() = mainSrcDir.GetDirectories()
        Dim subTrgDirectories As IO.DirectoryInfo
        Dim sTrgSubDirPath As String
        Dim oStartSubDir As IO.DirectoryInfo
        Dim oMHT As IO.FileInfo


        Dim oFileInfo As IO.FileInfo
        Dim sMHTPath As Object


        goStatusBar.progressBar.Value += 1

        For Each oStartSubDir In subSrcDirectories
            '1.First set folder
            '2. Next insert all files from modified date in set folder
            '3. Now check whether there is subfolder or not.
            '   3.A If there is sub folder was there in Set folder than create the sub folder in destination folder and call function "PasteFiles"

            'First set folder
            writeSubFldrHeader_Html(output)
            writeSubFldr_Html(output, oStartSubDir.Name)

            'Write subfiles for each subfolder
            If oStartSubDir.GetFiles.Length > 0 Then
                writeSubFilesHeader_Html(output)

                For Each oFileInfo In oStartSubDir.GetFiles '
                    sMHTPath = IO.Path.GetDirectoryName(oFileInfo.FullName) & "/" & IO.Path.GetFileNameWithoutExtension(oFileInfo.Name) & ".MHT"
                    oMHT = New IO.FileInfo(sMHTPath)
                    writeSubfiles_Html(output, oMHT)

                    goStatusBar.progressBar.Value += 1

                Next


                writeSubFilesFooter_Html(output)

            End If
            'For each connected sub folder
            oSubDir = New IO.DirectoryInfo(oStartSubDir.FullName)

            ' The recursive call sits between this folder's header and footer, so child folders
            ' render inside the parent's table.
            If oSubDir.GetDirectories.Length > 0 Then
                'Service a subfolder within the given directory
                writeAllMHTFiles_TO_HTML(oSubDir, output)

            End If

            writeSubFldrFooter_Html(output)

        Next
    End Sub
    Private Sub writetopLevelFldr_HTML(ByVal output As IO.StreamWriter, ByVal sDirName As String)
        'this will write each top level files
        output.WriteLine("<tr>")
        output.WriteLine("<td></td>")
        output.WriteLine("<td></td>")
        output.WriteLine("<td class=""TopLevelItems"">" & sDirName & "</td>")
        output.Write("</tr>")

    End Sub
    Public Sub writeTopLvlFlsHeader_HTMl(ByVal output As IO.StreamWriter)
        'This will write "main files start" at root level within folder structure.
        output.WriteLine("<tr>")
        output.WriteLine("<td></td>")
        output.WriteLine("<td colspan=2>")
        output.WriteLine("<table cellpadding=""1"" border=""0"" class=""bodytext"">")

    End Sub
    Public Sub writeTopLvlFlsFooter_HTMl(ByVal output As IO.StreamWriter)
        'This will write "main files end" at root level within folder structure.

        output.WriteLine("</table>")
        output.WriteLine("</td>")
        output.WriteLine("</tr>")

    End Sub
    Private Sub writetopLevelFles_HTML(ByVal output As IO.StreamWriter, ByVal f As IO.FileInfo)
        'this will write each top level files
        output.WriteLine("<tr>")
        output.WriteLine("<td>&nbsp;&nbsp;</td>")
        output.WriteLine("<td><img src=""images/links.gif""></td>")
        output.WriteLine("<td><a href=""" & f.FullName & """ class=""link_item""  target=""_blank"">" & f.Name & " </a></td>")
        output.WriteLine("</tr>")
    End Sub
    Private Sub writeSubFldrHeader_Html(ByVal output As IO.StreamWriter)
        output.WriteLine("<tr>")
        output.WriteLine("<td></td>")
        output.WriteLine("<td colspan=2>")
        output.WriteLine("<table cellpadding=""1"" border=""0"" class=bodytext ID=""Table1"">")
    End Sub
    Private Sub writeSubFldrFooter_Html(ByVal output As IO.StreamWriter)
        output.WriteLine("</table>")
        output.WriteLine("</td>")
        output.WriteLine("</tr>")
    End Sub

    Private Sub writeSubFldr_Html(ByVal output As IO.StreamWriter, ByVal sDirName As String)
        output.WriteLine("<tr>")
        output.WriteLine("<td>&nbsp;&nbsp;</td>")
        output.WriteLine("<td><img src=""images/items.gif""></td>")
        output.WriteLine("<td Class=""InnerLevel"">" & sDirName & "</td>")
        output.WriteLine("</tr>")
    End Sub
    Private Sub writeSubFilesHeader_Html(ByVal output As IO.StreamWriter)
        output.WriteLine("<tr>")
        output.WriteLine("<td></td>")
        output.WriteLine("<td colspan=2>")
        output.WriteLine("<table cellpadding=""1"" border=""0"" class=bodytext ID=""Table2"">")
    End Sub

    Private Sub writeSubFilesFooter_Html(ByVal output As IO.StreamWriter)
        output.WriteLine("</table>")
        output.WriteLine("</td>")
        output.WriteLine("</tr>")
    End Sub
    Private Sub writeSubfiles_Html(ByVal output As IO.StreamWriter, ByVal f As IO.FileInfo)

        output.WriteLine("<tr>")
        output.WriteLine("<td>&nbsp;&nbsp;</td>")
        output.WriteLine("<td><img src=""images/links.gif""></td>")
        output.WriteLine("<td><a href=""" & f.FullName & """ class=""link_item""  target=""_blank"">" & f.Name & "</a></td>")
        output.WriteLine("</tr>")
    End Sub
#End Region
    Private Sub save_values()
        Dim output As IO.StreamWriter
        Dim iLoop As Object
        Try
            ' The Excel instance is late-bound and held in xlApp because fileConversion opens
            ' every workbook through it. It must exist before ConvertTOMHT runs, and Excel must be
            ' installed.
            xlApp = CreateObject("Excel.Application")
            ' output is Nothing here. It is only used when bCopyToTrg is True, and ConvertTOMHT
            ' always passes False.
            ConvertTOMHT(msTempGalleryFldr, output)
            'Release the Exel object now, as reolinkto HTMl file will take time and any one can change the temp excel file

            For iLoop = 1 To xlApp.Workbooks.Count
                xlApp.Workbooks(iLoop).Close(True)
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            'It minimise it still in the program.
            xlApp.Quit()
            ' Dropping the reference and waiting for finalizers lets the runtime release the COM
            ' proxies that keep the Excel process alive.
            xlApp = Nothing
            GC.WaitForPendingFinalizers()
            GarbageCollector()
        End Try

        'Copy MHt file from temp to destination folder
        Try
            ' Windows paths are case-insensitive, so "mht files" and "MHT FILES" name the same
            ' folder. Attributes are reset to Normal first, because Directory.Delete fails on
            ' read-only files.
            If IO.Directory.Exists(msDestFldr & "/mht files/") Then
                SetDirectoryAndFilesAttribute(New IO.DirectoryInfo(msDestFldr & "/mht files"), IO.FileAttributes.Normal)
                IO.Directory.Delete(msDestFldr & "/mht files/", True)
            End If
            ' The filter compares lowercased extensions, so the ".MHT" files made by
            ' fileConversion match ".mht". The target folder is deleted and recreated before
            ' copying.
            copyDirectoryFldr(Me.msTempGalleryFldr, msDestFldr & "/mht files/", fileType.MHT)

            'Need to set the file attribute to normal
            Dim orgFileInfo As New IO.DirectoryInfo(msDestFldr & "/mht files/")
            orgFileInfo.Attributes = IO.FileAttributes.Normal

            ' The index must be written after the MHT copy, because writeMHT_TO_HTML lists the
            ' files found in the destination "mht files" folder.
            makeHTMlFile()
            'Copy From template -> gallery -
            copyDirectoryFldr(gsFldrTemplates & "/gallery/", msDestFldr & "/", CType(3, fileType), False)

            ' The logo is copied after the template copy, which creates destination\images when
            ' the template has that subfolder. If it does not, File.Copy throws and the error is
            ' shown here. The index links the logo by file name only, matching the name used here.
            If IO.File.Exists(msLogoFilePath) Then
                Try
                    Dim sImagePath As String
                    sImagePath = msDestFldr & "/images/" & IO.Path.GetFileName(Me.msLogoFilePath)
                    If IO.File.Exists(sImagePath) Then IO.File.Delete(sImagePath)
                    IO.File.Copy(msLogoFilePath, sImagePath, True)

                    'Need to set the file attribute to normal
                    IO.File.SetAttributes(sImagePath, IO.FileAttributes.Normal)
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try

            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Dim HTMLFile As String
        HTMLFile = msDestFldr & "/index.html"
        'Show to the user.
        If IO.File.Exists(HTMLFile) Then
            Try
                Dim myProcess As Process
                Dim psi As ProcessStartInfo
                psi = New ProcessStartInfo(HTMLFile)
                psi.WindowStyle = ProcessWindowStyle.Normal
                myProcess = Process.Start(psi)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled. Callers must check for that before using the
    ''' path.
    ''' </summary>
    Private Function getFldrName(Optional ByVal sRootPath As String = "") As String

        With gfrmMain.FldrBrwDlg
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Refresh()
                Return .SelectedPath
            End If
        End With
        Return Nothing
    End Function
    Private Sub ConvertTOMHT(ByVal sSrcDirPath As String, ByVal output As IO.StreamWriter, Optional ByVal bCopyToTrg As Boolean = False)
        Me.Cursor = Cursors.WaitCursor 'Show the wait Cursor

        Dim oSrcDir As IO.DirectoryInfo
        Dim oFileInfo As IO.FileInfo
        Dim iTotCount As Integer 'Files and Folders

        oSrcDir = New IO.DirectoryInfo(sSrcDirPath) 'Source Directory for main Folder

        'Convert files in root level before insert in sub folders file an folder structure   
        For Each oFileInfo In oSrcDir.GetFiles '
            ' Root-level files are converted only when the extension is ".xls",
            ' case-insensitive. Subfolder files go through ConvertAllFilesToMHT without this check.
            If oFileInfo.Extension.ToLower = ".xls" Then
                fileConversion(sSrcDirPath & "/" & oFileInfo.Name)
            End If
        Next
        iTotCount = countSubDirAndFiles(oSrcDir)
        SetProgressbar(0, iTotCount)
        goStatusBar.progressBar.Value = 0

        ' Passing False makes every subfolder file go through fileConversion. The output writer is
        ' never touched on this path.
        ConvertAllFilesToMHT(oSrcDir, output, False)
        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default ' Back to the Normal again
    End Sub
    Private Sub ConvertAllFilesToMHT(ByVal mainSrcDir As IO.DirectoryInfo, ByVal output As IO.StreamWriter, Optional ByVal bCopyToTrg As Boolean = False)
        Dim oSubDir As IO.DirectoryInfo
        'Get ALL the subdirectories within the mainSrcDir dir 
        Dim subSrcDirectories As IO.DirectoryInfo() = mainSrcDir.GetDirectories()
        Dim subTrgDirectories As IO.DirectoryInfo
        Dim sTrgSubDirPath As String
        Dim oStartSubDir As IO.DirectoryInfo
        Dim oMHT As IO.FileInfo


        Dim oFileInfo As IO.FileInfo
        Dim sMHTPath As Object


        ' Progress is counted in the same units as countSubDirAndFiles: one step per directory
        ' visited and one per subfolder file.
        goStatusBar.progressBar.Value += 1
        'First convert this directory (Only MHT) before Creating this folder in destination folder
        '1. Insert all files in first local directory
        '2. Create destination folder and call function as it is
        '3. For each following subdirecory call function "Insert files and folders" in the text box as it is


        For Each oStartSubDir In subSrcDirectories
            '1.First set folder
            '2. Next insert all files from modified date in set folder
            '3. Now check whether there is subfolder or not.
            '   3.A If there is sub folder was there in Set folder than create the sub folder in destination folder and call function "PasteFiles"

            If oStartSubDir.GetFiles.Length > 0 Then

                For Each oFileInfo In oStartSubDir.GetFiles '
                    'Convert sub files for each subfolder
                    If bCopyToTrg Then
                        'Write Name to Html file for MHT files
                        sMHTPath = IO.Path.GetDirectoryName(oFileInfo.FullName) & "/" & IO.Path.GetFileNameWithoutExtension(oFileInfo.Name) & ".MHT"
                        oMHT = New IO.FileInfo(sMHTPath)
                        writeSubfiles_Html(output, oMHT)
                    Else
                        ' No extension check is needed here. The temp folder is filled by
                        ' copyDirectoryFldr with the .xls filter, so subfolder files are the
                        ' copied spreadsheets.
                        fileConversion(oFileInfo.FullName)
                    End If

                    goStatusBar.progressBar.Value += 1

                Next
            End If
            'Now Call itself
            oSubDir = New IO.DirectoryInfo(oStartSubDir.FullName)

            If oSubDir.GetDirectories.Length > 0 Then
                'Service a subfolder within the given directory
                ConvertAllFilesToMHT(oSubDir, output, False)

            End If
        Next
    End Sub

    Private Sub fileConversion(ByVal sfilename As String)
        Dim objExcel As Excel.Workbook
        Dim iLoop As Object
        Dim mhFile As Object
        ' The web archive is written next to its spreadsheet in the temp folder, with the same
        ' base name and a ".MHT" extension.
        mhFile = IO.Path.GetDirectoryName(sfilename) & "/" & IO.Path.GetFileNameWithoutExtension(sfilename) & ".MHT"
        Try
            objExcel = xlApp.Workbooks.Open(sfilename)
            objExcel.SaveAs(mhFile, Excel.XlFileFormat.xlWebArchive) ' 45 -> mhTml
            'Release the Exel object now, as re colors are wrong.

            For iLoop = 1 To xlApp.Workbooks.Count
                ' All open workbooks are closed after each file, so at most one conversion is open
                ' at a time.
                xlApp.Workbooks(iLoop).Close(True) ' Close the Current open workbook
            Next
        Catch ex As Runtime.InteropServices.COMException
            'Ignore as we are saving copy of the file as MHT which is rename from .xls
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objExcel = Nothing
            GC.WaitForPendingFinalizers()
            GarbageCollector()
        End Try

    End Sub
    ''' <summary>
    ''' When bFilterWExtention is True, the whole target folder is deleted and recreated first. Root
    ''' files are copied here and subfolders by copyDirectoryAndFiles.
    ''' </summary>
    Private Sub copyDirectoryFldr(ByVal sSrcDirPath As String, ByVal sTrgDirPath As String, ByVal sfileType As fileType, Optional ByVal bFilterWExtention As Boolean = True)
        Me.Cursor = Cursors.WaitCursor 'Show the wait Cursor

        Dim oSrcDir As IO.DirectoryInfo
        Dim oTrgDirectories As IO.DirectoryInfo
        Dim oFileInfo As IO.FileInfo
        Dim FileExtension As String

        Select Case sfileType
            Case fileType.Excel
                FileExtension = ".xls"
            Case fileType.MHT
                FileExtension = ".mht"
        End Select

        Dim iTotCount As Integer = 0 'Files and Folders

        'Clear the target directory
        If bFilterWExtention Then
            If IO.Directory.Exists(sTrgDirPath) Then IO.Directory.Delete(sTrgDirPath, True)
            IO.Directory.CreateDirectory(sTrgDirPath)

            oTrgDirectories = New IO.DirectoryInfo(sTrgDirPath)
            'Need to set the file attribute to normal
            oTrgDirectories.Attributes = IO.FileAttributes.Normal
        End If


        oSrcDir = New IO.DirectoryInfo(sSrcDirPath) 'Source Directory for main Folder

        'Convert files in root level before insert in sub folders file an folder structure   
        For Each oFileInfo In oSrcDir.GetFiles '
            If oFileInfo.Extension.ToLower = FileExtension And bFilterWExtention Then
                ' With extension 
                IO.File.Copy(oFileInfo.FullName, sTrgDirPath & "/" & oFileInfo.Name, True)
                'Need to set the file attribute to normal
                IO.File.SetAttributes(sTrgDirPath & "/" & oFileInfo.Name, IO.FileAttributes.Normal)

            ElseIf bFilterWExtention = False Then
                'Without extension
                IO.File.Copy(oFileInfo.FullName, sTrgDirPath & "/" & oFileInfo.Name, True)
                'Need to set the file attribute to normal
                IO.File.SetAttributes(sTrgDirPath & "/" & oFileInfo.Name, IO.FileAttributes.Normal)
            End If
        Next

        'Copy sub directories and their subdirectories   
        iTotCount = countSubDirAndFiles(oSrcDir)
        SetProgressbar(0, iTotCount)
        goStatusBar.progressBar.Value = 0
        copyDirectoryAndFiles(oSrcDir, sTrgDirPath, sfileType, bFilterWExtention)
        oSrcDir = Nothing
        goStatusBar.progressBar.Visible = False
        Me.Cursor = Cursors.Default ' Back to the Normal again
    End Sub
    Private Function copyDirectoryAndFiles(ByVal mainSrcDir As IO.DirectoryInfo, ByVal trgPath As String, ByVal sfileType As fileType, Optional ByVal bFilterWExtention As Boolean = True)
        Dim oSubDir As IO.DirectoryInfo
        'Get ALL the subdirectories within the mainSrcDir dir 
        Dim subSrcDirectories As IO.DirectoryInfo() = mainSrcDir.GetDirectories()
        Dim subTrgDirectories As IO.DirectoryInfo
        Dim sTrgSubDirPath As String
        Dim FileExtension As String

        Select Case sfileType
            Case fileType.Excel
                FileExtension = ".xls"
            Case fileType.MHT
                FileExtension = ".mht"
        End Select

        goStatusBar.progressBar.Value += 1

        For Each oSubDir In subSrcDirectories
            sTrgSubDirPath = trgPath & "/" & oSubDir.Name
            ' CreateDirectory does nothing when the folder already exists, so copying into a
            ' populated destination merges rather than fails.
            IO.Directory.CreateDirectory(sTrgSubDirPath)
            subTrgDirectories = New IO.DirectoryInfo(sTrgSubDirPath)
            'Need to set the file attribute to normal
            subTrgDirectories.Attributes = IO.FileAttributes.Normal

            For Each oFileInfofile As IO.FileInfo In oSubDir.GetFiles '
                Dim sFilePath As Object

                'Modified on 1 Nov 07 so that the folder is not deleted after the gallery is generated
                'Changes done to set file attribute to normal
                If oFileInfofile.Extension.ToLower = FileExtension And bFilterWExtention Then
                    sFilePath = sTrgSubDirPath & "/" & oFileInfofile.Name
                    IO.File.Copy(oFileInfofile.FullName, sFilePath, True)
                    'Need to set the file attribute to normal
                    IO.File.SetAttributes(sFilePath, IO.FileAttributes.Normal)

                ElseIf bFilterWExtention = False Then
                    sFilePath = sTrgSubDirPath & "/" & oFileInfofile.Name
                    IO.File.Copy(oFileInfofile.FullName, sFilePath, True)
                    'Need to set the file attribute to normal
                    IO.File.SetAttributes(sFilePath, IO.FileAttributes.Normal)


                End If

                goStatusBar.progressBar.Value += 1

            Next

            'Now Call itself
            subTrgDirectories = New IO.DirectoryInfo(oSubDir.FullName)

            ' Recursion happens only for subfolders that have subfolders. Each level copies its
            ' children's files in the loop above.
            If subTrgDirectories.GetDirectories.Length > 0 Then
                'Service a subfolder within the given directory
                copyDirectoryAndFiles(subTrgDirectories, sTrgSubDirPath, sfileType, bFilterWExtention)
            End If

        Next
    End Function
    Private Function countSubDirAndFiles(ByVal mainSrcDir As IO.DirectoryInfo) As Integer
        ' Each recursive call returns its own total, which is added into this one. Each call
        ' adds 1 for its folder, and each subfolder adds 1 plus
        ' its own file count. Root-level files are not counted. Example: a first call on a root
        ' with subfolders holding 3 and 0 files, and nothing deeper, returns 1 + (1+3) + (1+0) =
        ' 6.
        Dim iTotCount As Integer = 0
        'Get ALL the subdirectories within the mainSrcDir dir 
        Dim oSubDir As IO.DirectoryInfo
        Dim subSrcDirectories As IO.DirectoryInfo() = mainSrcDir.GetDirectories()

        iTotCount += 1
        For Each oSubDir In subSrcDirectories
            iTotCount += 1
            iTotCount += oSubDir.GetFiles.Length
            Dim subTrgDirectories As New IO.DirectoryInfo(oSubDir.FullName)
            If subTrgDirectories.GetDirectories.Length > 0 Then
                'Service a subfolder within the given directory
                iTotCount += countSubDirAndFiles(subTrgDirectories)
            End If
        Next
        Return iTotCount
    End Function

End Class
