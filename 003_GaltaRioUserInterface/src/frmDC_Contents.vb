' Manages one step of a multi-form wizard that edits a customization folder under the
' application's temp folder. The step handles content files by category and a set of home page
' buttons. Each browse button copies the chosen files into its category folder and lists them, and
' each delete button removes the selected list item and its file. Home page buttons are read from
' DI5UI.xml into HomePageButtonCollection on every activation, edited through the text boxes and
' the grid, and written back with their grid order whenever the navigation bar leaves the step.
' The grid's images keep their files open, so DisposeHomePageButtonImages runs before the grid is
' rebuilt, an image file is copied over, or the step is left.
#Region " Imports "
Imports System.IO
Imports GaltaRio.Lib.DI_LibBAL.HomePage.UI.Buttons
Imports Infragistics.Win.UltraWinGrid
#End Region

''' <summary>
''' Wizard step form. Every content and button image folder is built from the temp folder value read
''' when the instance is created, so changing that value later does not move them.
''' </summary>
Public Class frmDC_Contents

    '----------------------------------------------------------
    ' Constants
    '----------------------------------------------------------
#Region " Constants "
    Private Const ButtonDelimiter As String = "||"
    Private Const HomePageButtonSection As String = "home_page_buttons"
    Private Const HomePageButtonKey1 As String = "home_page_buttonl"
    Private Const HomePageButtonKey2 As String = "home_page_button2"
    Private Const HomePageButtonKey3 As String = "home_page_button3"
    Private Const HomePageButtonCount As String = "home_page_button_count"

    ''' <summary>
    ''' Holds the collection key for each grid row. It stays constant because rows are looked up by
    ''' it, and FormatUltraGrid hides it.
    ''' </summary>
    Private Const KeyColumn As String = "Key"
    ''' <summary>
    ''' Not constant: ApplyUserPreferences replaces this name and the next two with localized
    ''' strings. They then serve as both DataTable column names and grid column keys, so the grid
    ''' must be built after that call, as frm_Activated does. The three strings must also differ
    ''' from each other and from Key, or the column adds in GetDataTableForButtons fail.
    ''' </summary>
    Private TextColumn As String = "Text"
    Private ImageColumn As String = "Image"
    Private UrlColumn As String = "URL"
#End Region

    '----------------------------------------------------------
    ' Member Variables
    '----------------------------------------------------------
#Region " Member Variables "
    ' Button Variables
    Private TempImagePathForButton As String = String.Empty
    ''' <summary>
    ''' Key of the collection entry that the Add/Update button writes to. cmdNewHomeButton_Click
    ''' sets it to a free entry and updateButton sets it to the selected row.
    ''' ClearValuesForNewHomePageButton empties it, after which Add/Update changes nothing.
    ''' </summary>
    Private TempKeyForButton As String = String.Empty
    ''' <summary>
    ''' This placeholder and the next two are replaced with localized strings in
    ''' ApplyUserPreferences before they are shown.
    ''' </summary>
    Private AddText As String = "#Add"
    Private UpdateText As String = "#Update"
    Private AvailableButtonText As String = "#Available Home Page Button "
    ''' <summary>
    ''' Rebuilt from DI5UI.xml on every activation. It stays Nothing until the first activation,
    ''' which SaveHomePageButtonInPrefFile checks for.
    ''' </summary>
    Private HomePageButtonCollection As DIHomePageButtons
#End Region

#Region " Member "
    ''' <summary>
    ''' Field initializers run in declaration order, so msFldrPath must stay above every path built
    ''' from it. Each path ends in a slash so a bare file name can be appended; a temp folder T
    ''' gives T/customization/Data/ for the data files.
    ''' </summary>
    Private msFldrPath As String = AppGeneral.gsFldrTemp & "/" & "customization" & "/"
    Private msLngFldrPath As String = msFldrPath & "language" & "/"
    ''' <summary>
    ''' Target folder for home page button images. frm_Load creates it, and LoadImage and
    ''' CopyImageFile prepend it to the image file name stored in each entry.
    ''' </summary>
    Private msButtonImageFldrPath As String = msFldrPath & "/" & "Bin" & _
                    "/" & "graphics" & "/" & "Adaptation" & "/" & "Buttons" & "/"
    Private msDataFldrPath As String = msFldrPath & "Data" & "/"
    Private msMapsFldrPath As String = msFldrPath & "Maps" & "/"
    Private msTourFldrPath As String = msFldrPath & "Content" & "/" & "Tour" & "/"
    Private msHelpFldrPath As String = msFldrPath & "Content" & "/" & "Help" & "/"
    Private msSoundFldrPath As String = msFldrPath & "Bin" & "/" & "sounds" & "/"
    Private msProductFldrPath As String = msFldrPath & "Content" & "/" & "Information" & _
                                       "/" & "Product" & "/"
    Private msOrganizationFldrPath As String = msFldrPath & "Content" & "/" & "Information" & "/" & "Organization" & "/"
    Private msLinkFldrPath As String = msFldrPath & "Content" & "/" & "Information" & "/" & "Link" & "/"
    Private msPresentationFldrPath As String = msFldrPath & "Gallery" & "/" & "Presentations" & "/"
#End Region

    ''' <summary>
    ''' Mirrors the layout panels, lists and bars for right-to-left languages once
    ''' InitializeComponent has created them. When the flag is off, the designer settings stay as
    ''' they are.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
            InitializeComponent()
            If AppGeneral.gbRTL Then
                pnlMain.Mirrored = AppGeneral.gbRTL
                TabControl1.Mirrored = AppGeneral.gbRTL
                RtlPanel1.Mirrored = AppGeneral.gbRTL
                RtlPanel2.Mirrored = AppGeneral.gbRTL
                RtlPanel3.Mirrored = AppGeneral.gbRTL
                RtlPanel4.Mirrored = AppGeneral.gbRTL
                RtlPanel5.Mirrored = AppGeneral.gbRTL
                RtlPanel6.Mirrored = AppGeneral.gbRTL
                RtlPanel7.Mirrored = AppGeneral.gbRTL
                Pnl_tb1.Mirrored = AppGeneral.gbRTL
                pnl_tb9.Mirrored = AppGeneral.gbRTL
                lstVew_Database.Mirrored = AppGeneral.gbRTL
                lstVew_Help.Mirrored = AppGeneral.gbRTL
                lstVew_link.Mirrored = AppGeneral.gbRTL
                lstVew_Map.Mirrored = AppGeneral.gbRTL
                lstVew_Org.Mirrored = AppGeneral.gbRTL
                lstVew_PresName.Mirrored = AppGeneral.gbRTL
                lstVew_Product.Mirrored = AppGeneral.gbRTL
                lstVew_Sound.Mirrored = AppGeneral.gbRTL
                lstVew_Tour.Mirrored = AppGeneral.gbRTL
                uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
                uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            End If
    End Sub

#Region " Form "
    ''' <summary>
    ''' Fills the sound list on every load. The other category lists are filled only when an
    ''' existing adaptation is being opened, showing the files already in each folder.
    ''' </summary>
    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Display Language Files
        AppGeneral.displayLangFiles(lstVew_Sound, msSoundFldrPath, True, "")
        If gsCurrentDC_Operation = "OPEN" And gsFldrEditAdaptation IsNot Nothing Then

            AppGeneral.displayLangFiles(lstVew_Database, msDataFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_Map, msMapsFldrPath, True, ".shp")
            AppGeneral.displayLangFiles(lstVew_Tour, msTourFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_Help, msHelpFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_Sound, msSoundFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_Product, msProductFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_Org, msOrganizationFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_link, msLinkFldrPath, True, "")
            AppGeneral.displayLangFiles(lstVew_PresName, msPresentationFldrPath, True, "")

        End If

        'Disable ToolBar Buttons
        AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
        ' Marks the adaptation as not saved once this step is shown.
        gbDC_AppSaved = False

        Try
            ' The image folder is created up front so that copying a button image into it later
            ' does not fail on a missing directory.
            If Not Directory.Exists(msButtonImageFldrPath) Then
                Directory.CreateDirectory(msButtonImageFldrPath)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every activation, not only the first. Localized column names are set first because
    ''' the grid's DataTable uses them. The button collection is then reloaded from file, the edit
    ''' controls are reset, and the grid is rebuilt.
    ''' </summary>
    Private Sub frm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Cursor = Cursors.WaitCursor
        ApplyUserPreferences()
        getValueForHomePageButtons()
        ResetControlsForNewHomePageButton()
        loadHomePageButtonGrid()
        SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Images are released and the button collection is saved before another step's form is shown,
    ''' so the image files are not held open and edits reach DI5UI.xml.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        DisposeHomePageButtonImages()
        SaveHomePageButtonInPrefFile()
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' On confirmation the images are released and the tab is closed without saving the button
    ''' collection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            System.Threading.Thread.Sleep(1000)
            DisposeHomePageButtonImages()
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Saves the buttons and releases the images before the previous step's form is shown.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        SaveHomePageButtonInPrefFile()
        DisposeHomePageButtonImages()
        FindAndDisplayThisAppForm("DC", GetNavigationForm(garrDCForms, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Closes the tab only when DC_SaveValues reports success. Otherwise the form stays open, with
    ''' the buttons already written to DI5UI.xml.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Me.Cursor = Cursors.WaitCursor
        DisposeHomePageButtonImages()
        SaveHomePageButtonInPrefFile()
        If DC_SaveValues() = True Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Jumping to another step through the form list releases the images and saves the buttons, the
    ''' same as Next.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        DisposeHomePageButtonImages()
        SaveHomePageButtonInPrefFile()
        FindAndDisplayThisAppForm("DC", sFormName)
    End Sub

    ''' <summary>
    ''' Loads the language document once and takes every caption, tab title, column header and
    ''' tooltip from it by key. Any failure shows an error and leaves the captions not yet reached
    ''' as they were.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        'apply the font setting
        ApplyFont(Me)
        'apply label setting
        Dim oDoc As Xml.XmlDocument = GetLanguageFile("")
        Try
            Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oDoc, "DC_STEP_10")
            Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
            Me.uc_DI5_NavigationBar1.diprop_SetForms = garrDCForms
            SetNavigationBarText(oDoc, Me.uc_DI5_NavigationBar1)

            'Changing Tab Text
            Me.tb_database.Text = GetLngStringValue(oDoc, "DATABASE")
            Me.tb_maps.Text = GetLngStringValue(oDoc, "MAP")
            Me.tb_help.Text = GetLngStringValue(oDoc, "HELP")
            Me.tb_link.Text = GetLngStringValue(oDoc, "LINK")
            Me.tb_organisation.Text = GetLngStringValue(oDoc, "ORGANIZATION")
            Me.tb_product.Text = GetLngStringValue(oDoc, "PRODUCT")
            Me.tb_sound.Text = GetLngStringValue(oDoc, "SOUND")
            Me.Tb_tour.Text = GetLngStringValue(oDoc, "TOUR")
            Me.tb_gallery.Text = GetLngStringValue(oDoc, "GALLERY")

            'Changing colmn names:
            Me.lstVew_Database.Columns(0).Text = GetLngStringValue(oDoc, "DATABASE")
            Me.lstVew_Map.Columns(0).Text = GetLngStringValue(oDoc, "MAP")
            Me.lstVew_Help.Columns(0).Text = GetLngStringValue(oDoc, "HELP")
            Me.lstVew_link.Columns(0).Text = GetLngStringValue(oDoc, "LINK")
            Me.lstVew_Org.Columns(0).Text = GetLngStringValue(oDoc, "ORGANIZATION")
            Me.lstVew_Product.Columns(0).Text = GetLngStringValue(oDoc, "PRODUCT")
            Me.lstVew_Sound.Columns(0).Text = GetLngStringValue(oDoc, "SOUND")
            Me.lstVew_Tour.Columns(0).Text = GetLngStringValue(oDoc, "TOUR")
            Me.lstVew_PresName.Columns(0).Text = GetLngStringValue(oDoc, "GALLERY")

            'Change size of button
            cmdDatabase.Size = New Drawing.Size(25, 21)
            cmdMap.Size = New Drawing.Size(25, 21)
            cmdHelp.Size = New Drawing.Size(25, 21)
            cmdlink.Size = New Drawing.Size(25, 21)
            cmdOrgnisation.Size = New Drawing.Size(25, 21)
            cmdProduct.Size = New Drawing.Size(25, 21)
            cmdSound.Size = New Drawing.Size(25, 21)
            cmdTour.Size = New Drawing.Size(25, 21)
            cmdPresFile.Size = New Drawing.Size(25, 21)

            ToolTip1.SetToolTip(cmdDatabase, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdMap, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdHelp, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdlink, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdOrgnisation, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdProduct, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdSound, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdTour, GetLngStringValue(oDoc, "BROWSE"))
            ToolTip1.SetToolTip(cmdPresFile, GetLngStringValue(oDoc, "BROWSE"))

            ToolTip1.SetToolTip(cmdDel_database, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Map, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Help, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Link, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Org, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Product, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Sound, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Tour, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(cmdDel_Gallery, GetLngStringValue(oDoc, "DELETE"))

            'Home page button
            cmdUrlBrowse.Size = New Drawing.Size(25, 21)
            ToolTip1.SetToolTip(cmdUrlBrowse, GetLngStringValue(oDoc, "BROWSE_IMAGE"))
            ToolTip1.SetToolTip(cmdNewHomeButton, GetLngStringValue(oDoc, "NEW"))
            ToolTip1.SetToolTip(cmdDeleteButton, GetLngStringValue(oDoc, "DELETE"))
            ToolTip1.SetToolTip(picUp, GetLngStringValue(oDoc, "MOVEUP"))
            ToolTip1.SetToolTip(picDown, GetLngStringValue(oDoc, "MOVEDOWN"))

            cmdNewHomeButton.Text = GetLngStringValue(oDoc, "NEW")
            cmdDeleteButton.Text = GetLngStringValue(oDoc, "DELETE")
            lblImage.Text = GetLngStringValue(oDoc, "BROWSE_IMAGE")
            lblUrl.Text = GetLngStringValue(oDoc, "URL")
            ' These three replace the placeholder texts used for the Add/Update tooltip and the
            ' grid caption.
            AddText = GetLngStringValue(oDoc, "ADD")
            UpdateText = GetLngStringValue(oDoc, "UPDATE")
            AvailableButtonText = GetLngStringValue(oDoc, "HOME_PAGE_BUTTONS")
            Me.tb_buttons.Text = AvailableButtonText

            ' Renames the grid's text, image and URL columns. The new names take effect the next
            ' time GetDataTableForButtons builds the table.
            TextColumn = GetLngStringValue(oDoc, "LABEL")
            ImageColumn = GetLngStringValue(oDoc, "IMAGES")
            UrlColumn = GetLngStringValue(oDoc, "url")

            lblText.Text = TextColumn
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oDoc = Nothing
        End Try
    End Sub

#End Region

#Region "Tour, Help, Sound, Product, Organization , Link"

    ''' <summary>
    ''' One handler serves all nine browse buttons and tells them apart by lowercase control name.
    ''' It picks a file filter for that category, then sends the chosen files to copyFiles with the
    ''' matching list and folder, or to copyMapFiles for shapefiles.
    ''' </summary>
    Private Sub cmdTour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTour.Click, cmdHelp.Click, cmdSound.Click, cmdProduct.Click, cmdOrgnisation.Click, cmdlink.Click, cmdDatabase.Click, cmdMap.Click, cmdPresFile.Click

        Dim sSelectedFilter As String
        Dim sSenderBtnName As String = sender.Name.ToString.ToLower

        If sSenderBtnName = "cmddatabase" Then
            sSelectedFilter = "Microsoft Access(*.mdb)|*.mdb"
        ElseIf sSenderBtnName = "cmdmap" Then
            sSelectedFilter = "Shape Files(*.shp)|*.shp"
        ElseIf sSenderBtnName = "cmdhelp" Then
            sSelectedFilter = "Adodbe PDF(*.pdf)|*.pdf"
        ElseIf sSenderBtnName = "cmdtour" Then
            sSelectedFilter = "Presentation Files(*.ppt)|*.ppt|Tour Files(*.pps)|*.pps"
        ElseIf sSenderBtnName = "cmdlink" Then
            sSelectedFilter = "Html Files(*.htm)|*.htm|Html Files(*.html)|*.html"
        ElseIf sSenderBtnName = "cmdorgnisation" Then
            sSelectedFilter = "Html Files(*.htm)|*.htm|Html Files(*.html)|*.html"
        ElseIf sSenderBtnName = "cmdproduct" Then
            sSelectedFilter = "Html Files(*.htm)|*.htm|Html Files(*.html)|*.html"
        ElseIf sSenderBtnName = "cmdsound" Then
            sSelectedFilter = "Sound Files(*.wav)|*.wav"
        ElseIf sSenderBtnName = "cmdpresfile" Then
            sSelectedFilter = "Presentation Files(*.xls)|*.xls"
        End If

        'Show Open Dialog and Get Filename
        Try
            ' The open-file dialog belongs to the main form and is shared, so its filter, file
            ' name and multiselect setting are reset on every use.
            Dim oOpenDialog As OpenFileDialog = gfrmMain.opentplFile

            oOpenDialog.Filter = sSelectedFilter
            oOpenDialog.FileName = ""
            ' Multiselect lets several files be copied in one pass; FileNames then holds each
            ' chosen path.
            oOpenDialog.Multiselect = True

            If oOpenDialog.ShowDialog = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                Refresh()

                Dim sSelectedBtnName As String = sender.Name.ToString.ToLower
                If sSelectedBtnName = "cmdhelp" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Help, oOpenDialog.FileNames, msHelpFldrPath)
                ElseIf sSelectedBtnName = "cmdtour" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Tour, oOpenDialog.FileNames, msTourFldrPath)
                ElseIf sSelectedBtnName = "cmdlink" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_link, oOpenDialog.FileNames, msLinkFldrPath)
                ElseIf sSelectedBtnName = "cmdorgnisation" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Org, oOpenDialog.FileNames, msOrganizationFldrPath)
                ElseIf sSelectedBtnName = "cmdproduct" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Product, oOpenDialog.FileNames, msProductFldrPath)
                ElseIf sSelectedBtnName = "cmdsound" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Sound, oOpenDialog.FileNames, msSoundFldrPath)
                ElseIf sSelectedBtnName = "cmddatabase" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_Database, oOpenDialog.FileNames, msDataFldrPath)
                ElseIf sSelectedBtnName = "cmdpresfile" Then
                    'Copy selected file into folder
                    copyFiles(lstVew_PresName, oOpenDialog.FileNames, msPresentationFldrPath)
                ElseIf sSelectedBtnName = "cmdmap" Then
                    'Copy selected file into folder
                    copyMapFiles(oOpenDialog.FileNames, msMapsFldrPath)
                End If
            End If
            oOpenDialog = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by all nine delete buttons, which are matched by exact control name, case-sensitive
    ''' here unlike in the browse handler. Maps go to delMapFile so that the shapefile's companion
    ''' files are deleted too.
    ''' </summary>
    Private Sub cmdDel_database_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel_database.Click, cmdDel_Help.Click, cmdDel_Sound.Click, cmdDel_Product.Click, cmdDel_Org.Click, cmdDel_Link.Click, cmdDel_Tour.Click, cmdDel_Map.Click, cmdDel_Gallery.Click
        Me.Cursor = Cursors.WaitCursor
        Dim sSelectedBtnName As String = sender.Name.ToString

        If sSelectedBtnName = "cmdDel_database" Then
            ' Delete File
            delFile(lstVew_Database, msDataFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Gallery" Then
            ' Delete File
            delFile(lstVew_PresName, msPresentationFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Help" Then
            ' Delete File
            delFile(lstVew_Help, msHelpFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Link" Then
            ' Delete File
            delFile(lstVew_link, msLinkFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Org" Then
            ' Delete File
            delFile(lstVew_Org, msOrganizationFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Product" Then
            ' Delete File
            delFile(lstVew_Product, msProductFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Sound" Then
            ' Delete File
            delFile(lstVew_Sound, msSoundFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Tour" Then
            ' Delete File
            delFile(lstVew_Tour, msTourFldrPath)
        ElseIf sSelectedBtnName = "cmdDel_Map" Then
            ' Delete File
            delMapFile(lstVew_Map, msMapsFldrPath)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies a shapefile only together with the .dbf and .shx files of the same base name in the
    ''' same folder, overwriting existing targets without asking. For C:\data\roads.shp, roads.dbf
    ''' and roads.shx must sit beside it; all three are then copied and roads.shp is added to the
    ''' map list.
    ''' </summary>
    Private Sub copyMapFiles(ByVal srcFileNames() As String, ByVal trgFldrPath As String)
        Me.Cursor = Cursors.WaitCursor

        'Display Progressbar
        SetProgressbar(0, srcFileNames.Length)
        ' The progress bar advances once per selected file, including files that are skipped.
        goStatusBar.progressBar.Value = 0

        Dim Flag As Boolean

        Dim sClsName As String
        Dim sClsNameOnly As String
        Dim sTemp_Value As String
        For Each sTemp_Value In srcFileNames

            sClsNameOnly = System.IO.Path.GetDirectoryName(sTemp_Value)
            sClsName = System.IO.Path.GetFileNameWithoutExtension(sTemp_Value)
            Flag = True

            ' Both companion files are checked beside the selected .shp. If either is absent, that
            ' shapefile is skipped without a message.
            If System.IO.File.Exists(sClsNameOnly & "/" & sClsName & ".dbf") = False Then
                Flag = False
            End If
            If System.IO.File.Exists(sClsNameOnly & "/" & sClsName & ".shx") = False Then
                Flag = False
            End If

            If Flag = True Then
                System.IO.File.Copy(sTemp_Value, trgFldrPath & sClsName & ".shp", True)
                System.IO.File.Copy(sClsNameOnly & "/" & sClsName & ".dbf", trgFldrPath & "/" & sClsName & ".dbf", True)
                System.IO.File.Copy(sClsNameOnly & "/" & sClsName & ".shx", trgFldrPath & "/" & sClsName & ".shx", True)
                lstVew_Map.Items.Add(sClsName & ".shp")
            End If
            'Step Progress bar
            goStatusBar.progressBar.Value += 1
        Next sTemp_Value
        goStatusBar.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes the first selected map entry and the three files sharing its base name; an item
    ''' roads.shp removes roads.shp, roads.dbf and roads.shx from the folder. oCtrl is late-bound,
    ''' so it must expose SelectedItems and Items the way a ListView does.
    ''' </summary>
    Private Sub delMapFile(ByVal oCtrl As Object, ByVal sFldrPath As String)
        Dim sFilename As String
        Dim sShapeFile As String

        Try
            Me.Cursor = Cursors.WaitCursor
            If oCtrl.SelectedItems.Count > 0 Then
                sFilename = sFldrPath & oCtrl.SelectedItems(0).Text
                oCtrl.Items.RemoveAt(oCtrl.SelectedItems(0).Index)
                File.Delete(sFilename)
                sShapeFile = System.IO.Path.GetFileNameWithoutExtension(sFilename)
                File.Delete(sFldrPath & sShapeFile & ".dbf")
                File.Delete(sFldrPath & sShapeFile & ".shx")
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies each chosen file into the category folder through copy_File and lists its file name
    ''' only when copy_File returns True. oCtrl is late-bound and must expose Name and Items.
    ''' </summary>
    Private Sub copyFiles(ByVal oCtrl As Object, ByVal srcFileNames() As String, ByVal trgFldrPath As String)
        Me.Cursor = Cursors.WaitCursor

        'Display Progressbar
        SetProgressbar(0, srcFileNames.Length)
        goStatusBar.progressBar.Value = 0

        Dim sValue As String
        Dim sFileName As String
        Dim bResult As Boolean

        For Each sValue In srcFileNames
            bResult = True
            ' The database check applies only to the database list, which is recognized by control
            ' name. Files failing IsGaltaRio5Database are skipped without a message and do not
            ' advance the progress bar.
            If oCtrl.name = lstVew_Database.Name Then
                If Not IsGaltaRio5Database(sValue) Then
                    bResult = False
                End If
            End If

            If bResult Then
                sFileName = System.IO.Path.GetFileName(sValue)

                ' copy_File returns False even after overwriting an existing file, so a name
                ' already present in the folder does not get a second list entry.
                If copy_File(sValue, trgFldrPath) Then
                    oCtrl.Items.Add(sFileName)
                End If

                'Step Progress bar
                goStatusBar.progressBar.Value += 1
                Me.Refresh()
            End If
        Next sValue

        goStatusBar.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    'Copying the files from Selected Folder to Selection Folder
    Private Function copy_File(ByVal sSrcFileNameWPath As String, ByVal sTrgFldrPath As String, Optional ByVal AskToOverwrite As Boolean = True) As Boolean
        Dim bOverWrite As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        'check if file exists in destination
        If System.IO.File.Exists(sTrgFldrPath & System.IO.Path.GetFileName(sSrcFileNameWPath)) Then
            'ask user to overwrite or not 
            If AskToOverwrite = False Then
                bOverWrite = True
            ElseIf ShowMsg(MessageStrings.File_Already_Exists_WantTo_Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                bOverWrite = True
            End If
            'then if yes , Overwrite it
            If bOverWrite Then
                Try
                    ' Copy errors on the overwrite branch are shown here. On the new-file branch
                    ' below they propagate to the caller.
                    System.IO.File.Copy(sSrcFileNameWPath, sTrgFldrPath & System.IO.Path.GetFileName(sSrcFileNameWPath), True)
                    File.SetAttributes(sTrgFldrPath & System.IO.Path.GetFileName(sSrcFileNameWPath), IO.FileAttributes.Normal)

                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
                Return False
            Else
                Return False
            End If
        Else
            'if file is NOT exists then copy it
            System.IO.File.Copy(sSrcFileNameWPath, sTrgFldrPath & System.IO.Path.GetFileName(sSrcFileNameWPath))
            File.SetAttributes(sTrgFldrPath & System.IO.Path.GetFileName(sSrcFileNameWPath), IO.FileAttributes.Normal)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Removes the first selected list item and deletes the file of that name in the folder. With
    ''' nothing selected it does nothing.
    ''' </summary>
    Private Sub delFile(ByVal oCtrl As Object, ByVal sFldrPath As String)
        Dim sFilename As String

        Try
            If oCtrl.SelectedItems.Count > 0 Then
                sFilename = sFldrPath & oCtrl.SelectedItems(0).Text
                oCtrl.Items.RemoveAt(oCtrl.SelectedItems(0).Index)
                File.Delete(sFilename)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

#Region "HomePage Buttons"

    ''' <summary>
    ''' Replaces the collection with a fresh one read from DI5UI.xml, with labels taken from the
    ''' default language file in the language folder. Any in-memory edits not yet saved are dropped.
    ''' </summary>
    Private Sub getValueForHomePageButtons()
        Dim configPath As String = String.Empty
        Dim sLangPath As String = String.Empty

        HomePageButtonCollection = New DIHomePageButtons
        configPath = msFldrPath & "DI5UI.xml"
        sLangPath = msLngFldrPath & GetDefaultLanguageFileName() & ".xml"
        HomePageButtonCollection.LoadButtons(configPath, sLangPath)
    End Sub

    ''' <summary>
    ''' True when at least one entry has a blank URL. Such an entry is the free slot a new button is
    ''' written into, because this form never adds entries to the collection.
    ''' </summary>
    Private Function CanAddNewHomePageButton() As Boolean
        Dim flag As Boolean = False
        For Each button As DIHomePageButtons.DIHomePageButton In HomePageButtonCollection.Buttons.Values
            If String.IsNullOrEmpty(button.URL.ToString.Trim) Then
                flag = True
                Exit For
            End If
        Next
        Return flag
    End Function

    ''' <summary>
    ''' Puts the editor into add mode when a free entry exists, and disables adding otherwise. It
    ''' also empties TempKeyForButton through ClearValuesForNewHomePageButton, so Add writes nothing
    ''' until New or a grid selection sets a key again.
    ''' </summary>
    Private Sub ResetControlsForNewHomePageButton()
        Dim key As String = GetHomePageButtonKey()

        txtHomePageButtonText.Enabled = False
        ClearValuesForNewHomePageButton()

        ' Static keeps one tooltip object across calls, so repeated resets reuse it instead of
        ' creating another.
        Static oToolTip As New ToolTip
        If CanAddNewHomePageButton() = True Then
            cmdAddButton.Text = "Add"
            cmdAddButton.Enabled = True
            cmdNewHomeButton.Enabled = True
            cmdUrlBrowse.Enabled = True
            oToolTip.SetToolTip(cmdAddButton, AddText)

        Else
            cmdNewHomeButton.Enabled = False
            cmdAddButton.Text = "Update"
            cmdAddButton.Enabled = False
            cmdUrlBrowse.Enabled = False


            oToolTip.SetToolTip(cmdAddButton, UpdateText)

        End If
    End Sub

    ''' <summary>
    ''' Returns the first key, in the collection's enumeration order, whose URL is blank or
    ''' whitespace. Returns an empty string when every entry has a URL.
    ''' </summary>
    Private Function GetHomePageButtonKey() As String
        Dim key As String = String.Empty

        For Each sKey As String In HomePageButtonCollection.Buttons.Keys
            If String.IsNullOrEmpty(HomePageButtonCollection.Buttons(sKey).URL.ToString.Trim) Then
                key = sKey
                Exit For
            End If
        Next
        Return key

    End Function

    ''' <summary>
    ''' Requires an image name and a URL; the label text is not checked.
    ''' </summary>
    Private Function IsValidHomePageButton() As Boolean
        Dim flag As Boolean = True

        If String.IsNullOrEmpty(txtHomePageButtonImage.Text.Trim) Then
            flag = False
        End If

        If String.IsNullOrEmpty(txtHomePageButtonURl.Text.Trim) Then
            flag = False
        End If

        Return flag
    End Function

    ''' <summary>
    ''' Clears the edit boxes along with the pending image path and target key, so a later Add
    ''' cannot copy an earlier image or write to an earlier entry.
    ''' </summary>
    Private Sub ClearValuesForNewHomePageButton()
        txtHomePageButtonImage.Text = String.Empty
        txtHomePageButtonText.Text = String.Empty
        txtHomePageButtonURl.Text = String.Empty
        TempImagePathForButton = String.Empty
        TempKeyForButton = String.Empty
    End Sub

    ''' <summary>
    ''' Builds one row per entry with a non-blank image name, so entries freed by deletion or never
    ''' filled do not appear. Row order follows the collection's key order, and that order is what
    ''' updateHomePageButtonOrder later saves.
    ''' </summary>
    Private Function GetDataTableForButtons() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add(KeyColumn)
        dt.Columns.Add(ImageColumn)
        dt.Columns.Add(UrlColumn)
        dt.Columns.Add(TextColumn)
        Dim dr As DataRow
        Dim sKey As String

        For Each sKey In HomePageButtonCollection.Buttons.Keys
            If Not String.IsNullOrEmpty(HomePageButtonCollection.Buttons(sKey).Image.Trim) Then
                dr = dt.NewRow
                dr(KeyColumn) = sKey
                dr(TextColumn) = HomePageButtonCollection.Buttons(sKey).Text
                dr(ImageColumn) = HomePageButtonCollection.Buttons(sKey).Image
                dr(UrlColumn) = HomePageButtonCollection.Buttons(sKey).URL

                dt.Rows.Add(dr)
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Called from InitializeRow for each row to show the image file named by the entry in the
    ''' row's image cell. The cell's text is blanked so the file name is not drawn over the picture.
    ''' A missing or unreadable file shows an error and leaves the row without an image.
    ''' </summary>
    Private Function LoadImage(ByVal key As String, ByVal rowIndex As Integer)
        Try
            Dim path As String = String.Empty

            path = HomePageButtonCollection.Buttons(key).Image.ToString.Trim
            If Not String.IsNullOrEmpty(path) Then
                path = msButtonImageFldrPath & path
                ' Image.FromFile keeps the file open until the image is disposed.
                ' DisposeHomePageButtonImages releases these before the step is left, a button
                ' is deleted, an image is copied over or the grid is built again.
                Dim img As Drawing.Image = Drawing.Image.FromFile(path)
                moUltraGrid.Rows(rowIndex).Cells(ImageColumn).Value = ""
                moUltraGrid.Rows(rowIndex).Cells(ImageColumn).Appearance.Image = img
                moUltraGrid.Rows(rowIndex).Height = img.Height

                ' The column only grows: with images 40 and 60 pixels wide, it ends at least 60
                ' wide whatever order they load in.
                If moUltraGrid.DisplayLayout.Bands(0).Columns(ImageColumn).Width < img.Width Then
                    moUltraGrid.DisplayLayout.Bands(0).Columns(ImageColumn).Width = img.Width
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Function

    ''' <summary>
    ''' Setting DataSource raises InitializeRow for each row, which loads the images. Formatting
    ''' follows, so the key column is hidden on the new band.
    ''' </summary>
    Private Function loadHomePageButtonGrid()
        ' The rows' images hold their files open, so they are released before the rows are replaced.
        DisposeHomePageButtonImages()
        moUltraGrid.DataSource = GetDataTableForButtons()
        FormatUltraGrid()
    End Function

    ''' <summary>
    ''' Writes the edited image name and URL into the entry; the label box is not read here. An
    ''' empty key, as after a reset without New, changes nothing.
    ''' </summary>
    Private Sub UpdateHomePageButton(ByVal key As String)
        If Not String.IsNullOrEmpty(key) Then
            HomePageButtonCollection.Buttons(key).Image = txtHomePageButtonImage.Text
            HomePageButtonCollection.Buttons(key).URL = txtHomePageButtonURl.Text

            ' This must come before ClearValuesForNewHomePageButton, which empties
            ' TempImagePathForButton, and before the grid reload, so LoadImage finds the copied
            ' file. When no new image was browsed the path is empty and the existing file is kept.
            ' The grid's images are released first, as they hold their files open.
            DisposeHomePageButtonImages()
            CopyImageFile()
            ClearValuesForNewHomePageButton()

            loadHomePageButtonGrid()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, frees an entry by blanking its URL, text and image. This makes it a free
    ''' slot again, and GetDataTableForButtons then leaves it out of the grid.
    ''' </summary>
    Private Sub DeleteHomePageButton(ByVal key As String, ByRef img As System.Drawing.Image)
        If Not String.IsNullOrEmpty(key) Then
            If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                DisposeHomePageButtonImages()
                HomePageButtonCollection.Buttons(key).URL = String.Empty
                HomePageButtonCollection.Buttons(key).Text = String.Empty
                HomePageButtonCollection.Buttons(key).Image = String.Empty

                ResetControlsForNewHomePageButton()
                loadHomePageButtonGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row's entry into the edit boxes and makes it the Add/Update target.
    ''' Clearing first drops any image browsed for a different entry. TempImagePathForButton
    ''' therefore stays empty, so Update keeps the existing image file unless a new one is browsed.
    ''' </summary>
    Private Sub updateButton(ByVal rowIndex As Integer)
        Dim key As String = CStr(moUltraGrid.Rows(rowIndex).Cells(KeyColumn).Value)

        ClearValuesForNewHomePageButton()
        TempKeyForButton = key
        cmdAddButton.Text = UpdateText
        cmdAddButton.Enabled = True
        cmdUrlBrowse.Enabled = True
        txtHomePageButtonText.Text = HomePageButtonCollection.Buttons(key).Text
        txtHomePageButtonURl.Text = HomePageButtonCollection.Buttons(key).URL
        txtHomePageButtonImage.Text = HomePageButtonCollection.Buttons(key).Image
    End Sub

    ''' <summary>
    ''' Disposes each image held in the grid's image cells and detaches it, which releases the
    ''' files. Errors are ignored, and with no rows the loop does nothing.
    ''' </summary>
    Private Sub DisposeHomePageButtonImages()
        Dim img As System.Drawing.Image

        Try
            For i As Integer = 0 To moUltraGrid.Rows.Count - 1
                img = moUltraGrid.Rows(i).Cells(ImageColumn).Appearance.Image
                If Not IsNothing(img) Then
                    img.Dispose()
                    moUltraGrid.Rows(i).Cells(ImageColumn).Appearance.Image = Nothing
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the editor and targets the first free entry. When none is free, the key stays empty
    ''' and Add does nothing.
    ''' </summary>
    Private Sub cmdNewHomeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewHomeButton.Click
        ResetControlsForNewHomePageButton()
        TempKeyForButton = GetHomePageButtonKey()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes the entry of the first selected row, identified by its hidden key cell.
    ''' </summary>
    Private Sub cmdDeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteButton.Click
        Dim key As String = String.Empty
        If moUltraGrid.Selected.Rows.Count > 0 Then
            key = moUltraGrid.Selected.Rows(0).Cells(KeyColumn).Value
            DeleteHomePageButton(key, CType(moUltraGrid.Selected.Rows(0).Cells(ImageColumn).Appearance.Image, System.Drawing.Image))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdUrlBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUrlBrowse.Click
        InsertImageForHomePageButton()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes to TempKeyForButton only when both image and URL are filled. Otherwise a warning is
    ''' shown and nothing changes.
    ''' </summary>
    Private Sub cmdAddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddButton.Click
        If IsValidHomePageButton() Then
            UpdateHomePageButton(TempKeyForButton)
        Else
            ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keeps the full chosen path for CopyImageFile and shows only the file name, which is what the
    ''' entry stores as its image. The file itself is copied only when Add/Update is pressed.
    ''' </summary>
    Private Sub InsertImageForHomePageButton()
        Try
            Dim oOpenDialog As OpenFileDialog = gfrmMain.opentplFile

            oOpenDialog.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png"
            oOpenDialog.FileName = ""
            oOpenDialog.Multiselect = False

            If oOpenDialog.ShowDialog = DialogResult.OK Then
                Me.Refresh()
                TempImagePathForButton = oOpenDialog.FileName
                txtHomePageButtonImage.Text = System.IO.Path.GetFileName(oOpenDialog.FileName)
            End If

            oOpenDialog = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the browsed image into the button image folder, overwriting a file of the same name
    ''' without asking. Nothing happens when no image was browsed.
    ''' </summary>
    Private Sub CopyImageFile()
        Dim sImagepath As String = TempImagePathForButton

        If Not String.IsNullOrEmpty(sImagepath) Then
            copy_File(sImagepath, msButtonImageFldrPath, False)
        End If
    End Sub

    ''' <summary>
    ''' Reads the default language name from Pref.xml through the INI reader, using section language
    ''' and key languagename. On any error it shows the error and returns an empty name.
    ''' </summary>
    Private Function GetDefaultLanguageFileName() As String
        Dim iniFileReader As DI5_INIFile.DI5_IniFileReader
        Dim sDefLangName As String = String.Empty
        Dim sPrefFile As String = gsFldrTemp & "/" & "customization" & "/" & "Pref.xml"
        Try
            iniFileReader = New DI5_INIFile.DI5_IniFileReader(sPrefFile)
            With iniFileReader
                sDefLangName = .GetIniValue("language", "languagename")
            End With
            iniFileReader = Nothing
        Catch ex As Exception
            ShowErrorMessage(ex)
            sDefLangName = String.Empty
        End Try

        Return sDefLangName
    End Function

#End Region

#Region " ultraGrid "
    ''' <summary>
    ''' Selecting a row loads its entry into the editor and commits the row's pending cell edits.
    ''' </summary>
    Private Sub moUltraGrid_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles moUltraGrid.AfterSelectChange
        If moUltraGrid.Selected.Rows.Count > 0 Then
            updateButton(moUltraGrid.Selected.Rows(0).Index)
            moUltraGrid.Selected.Rows(0).Update()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Raised for each row when the DataSource is set; each row with a key gets its image loaded.
    ''' </summary>
    Private Sub moUltraGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles moUltraGrid.InitializeRow
        Dim sKey As String = String.Empty

        sKey = e.Row.Cells(KeyColumn).Value.ToString

        ' Rows with an empty key get no image.
        If Not String.IsNullOrEmpty(sKey) Then
            LoadImage(sKey, e.Row.Index)
            e.Row.Update()
        End If
    End Sub

    ''' <summary>
    ''' Applies the grid layout after each rebind. The user cannot add, delete or move rows, and
    ''' header clicks use external sorting, which leaves row order to the code; row order therefore
    ''' changes only through picUp and picDown.
    ''' </summary>
    Private Sub FormatUltraGrid()

        'Define VAriables
        Dim grid As Infragistics.Win.UltraWinGrid.UltraGridLayout
        Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand

        'Set column properties
        grid = moUltraGrid.DisplayLayout
        With grid
            .GroupByBox.Hidden = True
            .TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell

            With .Override
                .SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended
                .CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                .NullText = ""
                .RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
                .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
                .SelectedCellAppearance.ForeColor = Color.Black
                .SelectedCellAppearance.BackColor = Color.WhiteSmoke
                .HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.ExternalSortSingle
                .AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
                .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                .AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
                .BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
                .HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand

            End With

            With .Appearance

                .BorderColor = Color.Gray
                .BackColor = Color.White

            End With

        End With

        ' The grid caption uses the localized button heading.
        moUltraGrid.Text = AvailableButtonText

        band = moUltraGrid.DisplayLayout.Bands(0)

        With band
            ' The key column stays in the data for lookups but is hidden from the user.
            .Columns(KeyColumn).Hidden = True
        End With

        band = Nothing

    End Sub

    ''' <summary>
    ''' Moves the selected button up one place; the first row stays put.
    ''' </summary>
    Private Sub picUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp.Click
        Dim oldRowIndex As Integer
        Dim newRowIndex As Integer

        If moUltraGrid.Selected.Rows.Count > 0 Then
            oldRowIndex = moUltraGrid.Selected.Rows(0).Index
            newRowIndex = oldRowIndex - 1
            If oldRowIndex <> 0 Then
                SwapRow(oldRowIndex, newRowIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected button down one place; the last row stays put.
    ''' </summary>
    Private Sub picDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDown.Click
        Dim oldRowIndex As Integer
        Dim newRowIndex As Integer

        If moUltraGrid.Selected.Rows.Count > 0 Then
            oldRowIndex = moUltraGrid.Selected.Rows(0).Index
            newRowIndex = oldRowIndex + 1
            If oldRowIndex <> moUltraGrid.Rows.Count - 1 Then
                SwapRow(oldRowIndex, newRowIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the text, image and URL of the two entries behind the rows, leaving each key in its
    ''' row, then rebuilds the grid. Moving index 2 (key B) up onto index 1 (key A) gives A the
    ''' content B had and B the content A had. The content from index 2 then shows at index 1, and
    ''' updateHomePageButtonOrder later gives it order 2.
    ''' </summary>
    Private Sub SwapRow(ByVal oldIndex As Integer, ByVal newIndex As Integer)
        Dim key1 As String = String.Empty
        Dim key2 As String = String.Empty
        Dim text1 As String = String.Empty
        Dim img1 As String = String.Empty
        Dim url1 As String = String.Empty

        key1 = moUltraGrid.Rows(oldIndex).Cells(KeyColumn).Value.ToString
        If Not String.IsNullOrEmpty(key1) Then
            text1 = HomePageButtonCollection.Buttons(key1).Text
            img1 = HomePageButtonCollection.Buttons(key1).Image
            url1 = HomePageButtonCollection.Buttons(key1).URL
            ' Entries are swapped only when both rows have a key; otherwise nothing changes.
            key2 = CStr(moUltraGrid.Rows(newIndex).Cells(KeyColumn).Value)
            If Not String.IsNullOrEmpty(key2) Then

                HomePageButtonCollection.Buttons(key1).Text = HomePageButtonCollection.Buttons(key2).Text
                HomePageButtonCollection.Buttons(key1).Image = HomePageButtonCollection.Buttons(key2).Image
                HomePageButtonCollection.Buttons(key1).URL = HomePageButtonCollection.Buttons(key2).URL
                HomePageButtonCollection.Buttons(key2).Text = text1
                HomePageButtonCollection.Buttons(key2).Image = img1
                HomePageButtonCollection.Buttons(key2).URL = url1

                loadHomePageButtonGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid order into the entries, then saves the collection to DI5UI.xml, the same
    ''' file getValueForHomePageButtons reads.
    ''' </summary>
    Private Sub SaveHomePageButtonInPrefFile()
        Dim sPrefPath As String = String.Empty
        Try
            sPrefPath = msFldrPath & "DI5UI.xml"
            updateHomePageButtonOrder()
            If Not IsNothing(HomePageButtonCollection) Then
                HomePageButtonCollection.SaveButtons(sPrefPath)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Numbers the entries from 1 by grid row: the entry at index 0 gets order 1 and index 1 gets
    ''' order 2. Entries not in the grid, those without an image, keep their previous order.
    ''' </summary>
    Private Sub updateHomePageButtonOrder()
        Dim key As String = String.Empty

        For index As Integer = 0 To moUltraGrid.Rows.Count - 1
            key = CStr(moUltraGrid.Rows(index).Cells(KeyColumn).Value)
            HomePageButtonCollection.Buttons(key).Order = index + 1
        Next
    End Sub

    ''' <summary>
    ''' Keystrokes in the image box are marked handled, both here and in KeyPress, so its text comes
    ''' only from the image browse dialog.
    ''' </summary>
    Private Sub txtHomePageButtonImage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHomePageButtonImage.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtHomePageButtonImage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHomePageButtonImage.KeyPress
        e.Handled = True
    End Sub
#End Region

End Class
