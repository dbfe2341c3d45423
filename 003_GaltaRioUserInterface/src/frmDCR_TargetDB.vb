' Runs one step of the DCR wizard, in which the user picks a folder and one item inside it before
' finishing. The folder comes from the recent-databases combo or the folder browser, and the
' selection list is then pointed at that folder. Load sets the DCR database location to offline,
' applies captions, navigation forms and the toolbar, and fills the combo from the MRU list.
' Finish needs a non-blank path and a selection; it then calls GenerateReport and closes the
' wizard's tab. mbProcessing stops the navigation bar from re-navigating while Activated marks
' this form as the current step.
Option Strict Off
Option Explicit On
Imports Devinfo.Win32
Imports Devinfo.Library
Imports Devinfo.Internationalisation
Imports GaltaRio.Lib.DI_LibSDMX
Imports GaltaRio.Lib.DI_LibSPM
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityClasses
Imports GaltaRio.Lib.DI_LibBAL.UtilityClasses.TranslationClass

Partial Public Class frmDCR_TargetDB
    Inherits RTLForm
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose (disposing True), not
        ' during finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents PnlSelectPath As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnopen As System.Windows.Forms.Button
    Friend WithEvents cmbFilePath As System.Windows.Forms.ComboBox
    Friend WithEvents PnlSelectedFile As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_SelectionList As DI5_SelectionList.DI5_SelectionList
    Friend WithEvents Pnltopbarbottom As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    ''' <summary>
    ''' Set to True only at the end of Load, after GetMRU has filled the combo.
    ''' </summary>
    Private bCombofilled As Boolean
    ''' <summary>
    ''' True only while Activated updates the navigation bar's selected item, so
    ''' FormSelection_Changed ignores that change.
    ''' </summary>
    Private mbProcessing As Boolean
    ''' <summary>
    ''' Built as combo text &amp; "/" &amp; selected item when the combo selection changes;
    ''' ChangeDatabase copies it into DBSource.
    ''' </summary>
    Private mFilePath As String = ""
    Private tblDatasets As New Hashtable
#Region " Studio Designer Code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar()
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar()
        Me.Pnltopbarbottom = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.PnlSelectedFile = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.DI5_SelectionList = New DI5_SelectionList.DI5_SelectionList()
        Me.PnlSelectPath = New GaltaRio.Lib.DI_LibRTL.RTLPanel()
        Me.btnopen = New System.Windows.Forms.Button()
        Me.cmbFilePath = New System.Windows.Forms.ComboBox()
        Me.PnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.PnlSelectedFile.SuspendLayout()
        Me.PnlSelectPath.SuspendLayout()
        Me.SuspendLayout()
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.diprop_BackText = "Back"
        Me.uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        Me.uc_DI5_NavigationBar1.diprop_CancelText = "Cancel"
        Me.uc_DI5_NavigationBar1.diprop_FinishText = "Finish"
        Me.uc_DI5_NavigationBar1.diprop_GotoText = "Goto"
        Me.uc_DI5_NavigationBar1.diprop_NextText = "Next"
        Me.uc_DI5_NavigationBar1.diprop_RTL = False
        Me.uc_DI5_NavigationBar1.diprop_SelectedItem = Nothing
        Me.uc_DI5_NavigationBar1.diprop_SetForms = Nothing
        Me.uc_DI5_NavigationBar1.diprop_ShowtoolTip = True
        Me.uc_DI5_NavigationBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 392)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(504, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 9
        '
        'PnlTop
        '
        Me.PnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.PnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.PnlTop.Controls.Add(Me.Pnltopbarbottom)
        Me.PnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlTop.Location = New System.Drawing.Point(0, 0)
        Me.PnlTop.Name = "PnlTop"
        Me.PnlTop.Size = New System.Drawing.Size(504, 72)
        Me.PnlTop.TabIndex = 28
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = 1
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(504, 45)
        Me.DI5_ToolBar1.TabIndex = 39
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = "Label1"
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(504, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 38
        '
        'Pnltopbarbottom
        '
        Me.Pnltopbarbottom.BackColor = System.Drawing.SystemColors.Control
        Me.Pnltopbarbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnltopbarbottom.Location = New System.Drawing.Point(0, 71)
        Me.Pnltopbarbottom.Name = "Pnltopbarbottom"
        Me.Pnltopbarbottom.Size = New System.Drawing.Size(504, 1)
        Me.Pnltopbarbottom.TabIndex = 36
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.PnlSelectedFile)
        Me.PnlMain.Controls.Add(Me.PnlSelectPath)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(504, 320)
        Me.PnlMain.TabIndex = 29
        '
        'PnlSelectedFile
        '
        Me.PnlSelectedFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlSelectedFile.Controls.Add(Me.DI5_SelectionList)
        Me.PnlSelectedFile.Location = New System.Drawing.Point(0, 40)
        Me.PnlSelectedFile.Name = "PnlSelectedFile"
        Me.PnlSelectedFile.Size = New System.Drawing.Size(504, 280)
        Me.PnlSelectedFile.TabIndex = 32
        '
        'DI5_SelectionList
        '
        Me.DI5_SelectionList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_SelectionList.Location = New System.Drawing.Point(0, 0)
        Me.DI5_SelectionList.Name = "DI5_SelectionList"
        Me.DI5_SelectionList.Size = New System.Drawing.Size(504, 280)
        Me.DI5_SelectionList.TabIndex = 33
        Me.DI5_SelectionList.diprop_MultiSelect = False
        '
        'PnlSelectPath
        '
        Me.PnlSelectPath.Controls.Add(Me.btnopen)
        Me.PnlSelectPath.Controls.Add(Me.cmbFilePath)
        Me.PnlSelectPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlSelectPath.Location = New System.Drawing.Point(0, 0)
        Me.PnlSelectPath.Name = "PnlSelectPath"
        Me.PnlSelectPath.Size = New System.Drawing.Size(504, 32)
        Me.PnlSelectPath.TabIndex = 31
        '
        'btnopen
        '
        Me.btnopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnopen.BackColor = System.Drawing.SystemColors.Control
        Me.btnopen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnopen.Location = New System.Drawing.Point(471, 4)
        Me.btnopen.Name = "btnopen"
        Me.btnopen.Size = New System.Drawing.Size(25, 21)
        Me.btnopen.TabIndex = 31
        Me.btnopen.Text = "..."
        '
        'cmbFilePath
        '
        Me.cmbFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFilePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilePath.Location = New System.Drawing.Point(8, 4)
        Me.cmbFilePath.Name = "cmbFilePath"
        Me.cmbFilePath.Size = New System.Drawing.Size(459, 21)
        Me.cmbFilePath.TabIndex = 30
        '
        'frmDCR_TargetDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(504, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.PnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDCR_TargetDB"
        Me.Text = "frmDE_Select"
        Me.PnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.PnlSelectedFile.ResumeLayout(False)
        Me.PnlSelectPath.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region "    Initialisation  "
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' When gbRTL is False nothing here runs, and the designer's left-to-right settings stay.
        If gbRTL Then
            Me.Mirrored = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList.diprop_RTL = gbRTL
            Me.PnlSelectPath.Mirrored = gbRTL
            SetRightToLeft(PnlSelectPath)
        End If

    End Sub

#End Region
#Region "      Bottom NavigationBar Events "
    Private Sub ChangeView()
        ' This always moves to the "PREV" entry of garrDCRForms relative to this form.
        FindAndDisplayThisAppForm("DCR", CStr(GetNavigationForm(garrDCRForms, Me.Name, "PREV")))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Prev_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ChangeView()
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer removes the main form's selected tab, which ends the wizard; No leaves
        ' the form as it is.
        Dim NavResult As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If NavResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Ignores selection changes made by frmDCR_Activated, so showing this step does not
        ' trigger navigation.
        If mbProcessing Then
            Exit Sub
        End If
        FindAndDisplayThisAppForm("DCR", sFormName)
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        ' Trim makes a path of only spaces count as blank; at least one item in the selection list
        ' must also be selected, otherwise the warning is shown and nothing is generated.
        If Len(Trim(cmbFilePath.Text)) <> 0 AndAlso DI5_SelectionList.diprop_GetSelectedItems.Length > 0 Then
            ' The wait cursor covers GenerateReport; the tab is removed only after it returns.
            Me.Cursor = Cursors.WaitCursor
            GenerateReport()
            Me.Cursor = Cursors.Default

            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        Else
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub
#End Region

#Region " form overrides "
    Private Sub frmDCR_TargetDB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' by default DB location is set to offline
        geDBLocation_DCR = DBLocation.offline
        ' ApplyUserPreferences sets the navigation bar's form list before Activated selects this
        ' form in it.
        ApplyUserPreferences()
        GetMRU(MRU_KEY.MRU_DATABASES, cmbFilePath)
        ApplyLanguageSettings()
        SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()
        setselection()
        bCombofilled = True
        btnopen.Size = New Size(25, 21)
        ' Keeps a 15-pixel gap left of the browse button: with the button at its designer position
        ' x = 471, the combo becomes 456 wide.
        cmbFilePath.Width = btnopen.Left - 15
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = True
    End Sub

    Private Sub frmDCR_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' If the assignment raises FormSelection_Changed, the flag makes that handler return at
        ' once.
        mbProcessing = True
        uc_DI5_NavigationBar1.diprop_SelectedItem = "frmDCR_TargetDB"
        mbProcessing = False
    End Sub

#End Region
    Private Sub cmbFilePath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilePath.SelectedIndexChanged
        Dim ex As Exception
        ' Cleared first, so if any of the steps below throws, mFilePath stays empty and the user
        ' sees Invalid_File_Selection.
        mFilePath = ""
        Try
            DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text
            ' The combo's own pick is written back to the MRU list with False as the last
            ' argument; btnopen_Click passes True.
            SetMRU(MRU_KEY.MRU_DATABASES, Me.cmbFilePath.Text, Me.cmbFilePath, False)
            mFilePath = cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems
        Catch ex
            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

        End Try

    End Sub

    Private Sub btnopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        Dim Dialog As System.Windows.Forms.FolderBrowserDialog
        Dim ex As Exception
        Dialog = Me.FolderBrowserDialog
        ' The browser opens at the folder GetDefaultFolders gives for DATABASE, with the main
        ' form's template-dialog folder passed in as well.
        Dialog.SelectedPath = GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
        If Dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only on OK is the chosen folder added to the combo through SetMRU and then used as
            ' the list's address; Cancel changes nothing.
            SetMRU(MRU_KEY.MRU_DATABASES, Dialog.SelectedPath, Me.cmbFilePath, True)
            Try
                DI5_SelectionList.diprop_Address = Me.cmbFilePath.Text
            Catch ex
                ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End Try
        End If
        Dialog = Nothing
    End Sub
    Private Sub DI5_SelectionList_DoubleClickAVL() Handles DI5_SelectionList.DoubleClickAVL
        ' The same folder & "/" & item path as mFilePath is checked; an invalid pick clears the
        ' selection and warns, a valid one stays selected.
        If IsGaltaRio5Database(cmbFilePath.Text & "/" & Me.DI5_SelectionList.diprop_GetSelectedItems) = False Then
            DI5_SelectionList.diprop_ClearSelectedItems = True
            ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        Else

        End If

    End Sub
    ''' <summary>
    ''' Turns off all twelve database, management and customisation buttons that SetDEToolBar put on
    ''' the toolbar.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gDBCreate, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gDBDelete, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gDBOpen, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gDBOffline, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gUserManagement, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gDBProperty, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gIndicator, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gClassification, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gLanguageSelect, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gTemplate, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gCustomisation, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.gUsePredefined, False)
        End With

    End Sub
    Private Sub ChangeDatabase(ByVal eLocation As DBLocation, ByVal sDBName As String)
        ' The DCR user selection, query set and connection are reset before any new database
        ' values are filled in.
        With goUserSelection_DCR
            .InitializeValues()
            .ResetData()
        End With
        goDCR_Queries = New DI5_DAQuery.Queries()
        goDBConnection_DCR = Nothing
        Dim drDBRow As DataRow
        Dim dvDBView As System.Data.DataView
        ' Only the offline location reads database details; for any other location the method just
        ' clears goDBConnection.
        If eLocation = DBLocation.offline Then
            gDCR_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDCR_TempDatabasePath, "YOUR_DB_PASSWORD", "", "")
            Try
                dvDBView = gDCR_DB.ExecuteDataset(goDCR_Queries.DE_GetDatabase).Tables(0).DefaultView
            Finally
                ' The temporary database is disposed in Finally, so it is released even when the
                ' query throws.
                gDCR_DB.Dispose()
            End Try


            ' The first row of the query result supplies the prefix, so the result must hold at
            ' least one row, for example AvlDB_Prefix "UT" gives DataPrefix "UT_".
            drDBRow = dvDBView.Table.Rows(0)
            geDBLocation_DCR = DBLocation.offline
            goUserSelection_DCR.DataPrefix = drDBRow("AvlDB_Prefix").ToString & "_"
            goUserSelection_DCR.PageSize = 30
            goUserSelection_DCR.DbName = sDBName
            goUserSelection_DCR.SelectedDbName = DI5_SelectionList.diprop_GetSelectedItems
            ' DBSource takes mFilePath, which is the combo path joined with the item selected when
            ' the combo last changed.
            goUserSelection_DCR.DBSource = mFilePath
            goUserSelection_DCR.UserName = "admin"
            goUserSelection_DCR.ServerType = DI5_DB.DBServerType.MsAccess
            goUserSelection_DCR.Password = "YOUR_DB_PASSWORD"
            ' If the database is not available the method returns here, and goDBConnection is not
            ' cleared.
            If Not isDatabaseAvailable() Then
                Exit Sub
            End If
        End If
        goDBConnection = Nothing
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oXML As Xml.XmlDocument
        oXML = GetLanguageFile("")
        oXML = Nothing
    End Sub

    Public Sub ApplyUserPreferences()
        Dim oXML As Xml.XmlDocument
        Dim objToolTip As System.Windows.Forms.ToolTip

        ApplyFont(Me)
        oXML = GetLanguageFile("")
        ' The caption comes from the language file's DCR_STEP_2 entry.
        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXML, "DCR_STEP_2")
        ' Gives the navigation bar the DCR form list that ChangeView and FormSelection_Changed
        ' navigate within.
        uc_DI5_NavigationBar1.diprop_SetForms = garrDCRForms
        SetNavigationBarText(oXML, uc_DI5_NavigationBar1)
        objToolTip = New ToolTip()
        With objToolTip
            .SetToolTip(btnopen, GetLngStringValue(oXML, "BROWSE"))
        End With
        SetSelectionList(oXML, DI5_SelectionList)
        SetSelectionList(oXML, DI5_SelectionList)
        oXML = Nothing
    End Sub
    Private Sub setselection()
        ' The selection list takes its gradient colours from the shared global settings.
        DI5_SelectionList.diprop_gradColor_bg = goGradColor_bg
        DI5_SelectionList.diprop_gradColor_1 = goGradColor_1
        DI5_SelectionList.diprop_gradColor_2 = goGradColor_2
    End Sub

End Class
