Imports System.Data.OleDb

Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim GridAppearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TreeNode64 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("AgePeriod")
        Dim TreeNode65 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Area")
        Dim TreeNode66 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Area_Feature_Type")
        Dim TreeNode67 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Area_Level")
        Dim TreeNode68 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Area_Map_Metadata")
        Dim TreeNode69 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("FootNote")
        Dim TreeNode70 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Indicator")
        Dim TreeNode71 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Indicator_Classifications")
        Dim TreeNode72 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Subgroup")
        Dim TreeNode73 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Subgroup_Vals")
        Dim TreeNode74 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Unit")
        Dim TreeNode63 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Translated From", New System.Windows.Forms.TreeNode() {TreeNode64, TreeNode65, TreeNode66, TreeNode67, TreeNode68, TreeNode69, TreeNode70, TreeNode71, TreeNode72, TreeNode73, TreeNode74})
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.moDL_UltraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.trview = New RTLTreeView
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlToolBarBottom = New System.Windows.Forms.Panel
        Me.PnlMain = New RTLPanel
        Me.pnlAssistant = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.pnlTrg = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ucAssistantTRG = New DI5_Assistant.DI5_Assistant
        Me.RtlSplitter1 = New GaltaRio.Lib.DI_LibRTL.RTLSplitter
        Me.pnlSrc = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        Me.ucAssistantSRC = New DI5_Assistant.DI5_Assistant
        Me.Splitter1 = New RTLSplitter
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        CType(Me.moDL_UltraGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.pnlAssistant.SuspendLayout()
        Me.pnlTrg.SuspendLayout()
        Me.pnlSrc.SuspendLayout()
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 472)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(800, 48)
        Me.uc_DI5_NavigationBar1.TabIndex = 11
        '
        'moDL_UltraGrid
        '
        GridAppearance1.BackColor = System.Drawing.Color.White
        Me.moDL_UltraGrid.DisplayLayout.Appearance = GridAppearance1
        Me.moDL_UltraGrid.DisplayLayout.MaxColScrollRegions = 1
        Me.moDL_UltraGrid.DisplayLayout.MaxRowScrollRegions = 1
        Me.moDL_UltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.moDL_UltraGrid.DisplayLayout.Override.CellPadding = 0
        Me.moDL_UltraGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.moDL_UltraGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.moDL_UltraGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.moDL_UltraGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.moDL_UltraGrid.FlatMode = True
        Me.moDL_UltraGrid.Location = New System.Drawing.Point(164, 0)
        Me.moDL_UltraGrid.Name = "moDL_UltraGrid"
        Me.moDL_UltraGrid.Size = New System.Drawing.Size(636, 400)
        Me.moDL_UltraGrid.TabIndex = 0
        Me.moDL_UltraGrid.Text = "modl_UltraGrid"
        '
        'trview
        '
        Me.trview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trview.Dock = System.Windows.Forms.DockStyle.Left
        Me.trview.HideSelection = False
        Me.trview.Location = New System.Drawing.Point(0, 0)
        Me.trview.Name = "trview"
        TreeNode64.Name = ""
        TreeNode64.Text = "AgePeriod"
        TreeNode65.Name = ""
        TreeNode65.Text = "Area"
        TreeNode66.Name = ""
        TreeNode66.Text = "Area_Feature_Type"
        TreeNode67.Name = ""
        TreeNode67.Text = "Area_Level"
        TreeNode68.Name = ""
        TreeNode68.Text = "Area_Map_Metadata"
        TreeNode69.Name = ""
        TreeNode69.Text = "FootNote"
        TreeNode70.Name = ""
        TreeNode70.Text = "Indicator"
        TreeNode71.Name = ""
        TreeNode71.Text = "Indicator_Classifications"
        TreeNode72.Name = ""
        TreeNode72.Text = "Subgroup"
        TreeNode73.Name = ""
        TreeNode73.Text = "Subgroup_Vals"
        TreeNode74.Name = ""
        TreeNode74.Text = "Unit"
        TreeNode63.Name = ""
        TreeNode63.Text = "Translated From"
        Me.trview.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode63})
        Me.trview.Size = New System.Drawing.Size(160, 400)
        Me.trview.Sorted = True
        Me.trview.TabIndex = 13
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.DI5_ToolBar1)
        Me.pnlTop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.pnlTop.Controls.Add(Me.pnlToolBarBottom)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(800, 72)
        Me.pnlTop.TabIndex = 55
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.BackColor = System.Drawing.Color.White
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.WhiteSmoke
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 26)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(800, 45)
        Me.DI5_ToolBar1.TabIndex = 50
        '
        'uc_DI5_CaptionBar
        '
        Me.uc_DI5_CaptionBar.BackColor = System.Drawing.Color.White
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = ""
        Me.uc_DI5_CaptionBar.diprop_CaptionRight = ""
        Me.uc_DI5_CaptionBar.diprop_RTL = False
        Me.uc_DI5_CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.uc_DI5_CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.uc_DI5_CaptionBar.Name = "uc_DI5_CaptionBar"
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(800, 26)
        Me.uc_DI5_CaptionBar.TabIndex = 49
        '
        'pnlToolBarBottom
        '
        Me.pnlToolBarBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pnlToolBarBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlToolBarBottom.Location = New System.Drawing.Point(0, 71)
        Me.pnlToolBarBottom.Name = "pnlToolBarBottom"
        Me.pnlToolBarBottom.Size = New System.Drawing.Size(800, 1)
        Me.pnlToolBarBottom.TabIndex = 51
        '
        'PnlMain
        '
        Me.PnlMain.Controls.Add(Me.moDL_UltraGrid)
        Me.PnlMain.Controls.Add(Me.pnlAssistant)
        Me.PnlMain.Controls.Add(Me.Splitter1)
        Me.PnlMain.Controls.Add(Me.trview)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 72)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(800, 400)
        Me.PnlMain.TabIndex = 56
        '
        'pnlAssistant
        '
        Me.pnlAssistant.Controls.Add(Me.pnlTrg)
        Me.pnlAssistant.Controls.Add(Me.RtlSplitter1)
        Me.pnlAssistant.Controls.Add(Me.pnlSrc)
        Me.pnlAssistant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAssistant.Location = New System.Drawing.Point(164, 0)
        Me.pnlAssistant.Name = "pnlAssistant"
        Me.pnlAssistant.Size = New System.Drawing.Size(636, 400)
        Me.pnlAssistant.TabIndex = 57
        '
        'pnlTrg
        '
        Me.pnlTrg.Controls.Add(Me.ucAssistantTRG)
        Me.pnlTrg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTrg.Location = New System.Drawing.Point(0, 148)
        Me.pnlTrg.Name = "pnlTrg"
        Me.pnlTrg.Size = New System.Drawing.Size(636, 252)
        Me.pnlTrg.TabIndex = 2
        '
        'ucAssistantTRG
        '
        Me.ucAssistantTRG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucAssistantTRG.Location = New System.Drawing.Point(0, 0)
        Me.ucAssistantTRG.Name = "ucAssistantTRG"
        Me.ucAssistantTRG.Size = New System.Drawing.Size(636, 252)
        Me.ucAssistantTRG.TabIndex = 0
        '
        'RtlSplitter1
        '
        Me.RtlSplitter1.BackColor = System.Drawing.SystemColors.Control
        Me.RtlSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RtlSplitter1.Location = New System.Drawing.Point(0, 145)
        Me.RtlSplitter1.Name = "RtlSplitter1"
        Me.RtlSplitter1.Size = New System.Drawing.Size(636, 3)
        Me.RtlSplitter1.TabIndex = 1
        Me.RtlSplitter1.TabStop = False
        '
        'pnlSrc
        '
        Me.pnlSrc.Controls.Add(Me.ucAssistantSRC)
        Me.pnlSrc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSrc.Location = New System.Drawing.Point(0, 0)
        Me.pnlSrc.Name = "pnlSrc"
        Me.pnlSrc.Size = New System.Drawing.Size(636, 145)
        Me.pnlSrc.TabIndex = 0
        '
        'ucAssistantSRC
        '
        Me.ucAssistantSRC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucAssistantSRC.Location = New System.Drawing.Point(0, 0)
        Me.ucAssistantSRC.Name = "ucAssistantSRC"
        Me.ucAssistantSRC.Size = New System.Drawing.Size(636, 145)
        Me.ucAssistantSRC.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Location = New System.Drawing.Point(160, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 400)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Find And Replace"
        '
        'frmDL_TranslateLanguage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmDL_TranslateLanguage"
        Me.Text = "frmDL_TranslateLanguage"
        CType(Me.moDL_UltraGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        Me.pnlAssistant.ResumeLayout(False)
        Me.pnlTrg.ResumeLayout(False)
        Me.pnlSrc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region "Events - Form"

    ''' <summary>
    ''' The tree is built here only for translation types 1 and 2, and only when the copied file
    ''' and both language codes are non-empty. In Visual Basic a String compared with Nothing
    ''' also matches "", so the Nothing tests reject empty strings as well.
    ''' </summary>
    Private Sub frmDL_TranslateLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Each test here only compares with Nothing or reads Length, and the nested Ifs keep every
        ' Length read after the Nothing test for the same string, because And evaluates both sides
        ' even when the first is False.
        If (AppGeneral.gDL_TranslationType = 2 Or AppGeneral.gDL_TranslationType = 1) And Not AppGeneral.gDL_newCopiedFile = Nothing Then
            If AppGeneral.gDL_newCopiedFile.Length > 0 And Not AppGeneral.gDL_srclng = Nothing And Not AppGeneral.gDL_trglng = Nothing Then
                If AppGeneral.gDL_srclng.Length > 0 And AppGeneral.gDL_trglng.Length > 0 Then
                    createTreeView()
                End If
            End If
        End If

        ' setToolBar runs whether or not the tree was built, so the toolbar is set up even when no
        ' copied file or language code is present.
        setToolBar()

    End Sub

    ''' <summary>
    ''' This runs on every activation, including each return from another wizard step, so every
    ''' step below has to be repeatable.
    ''' </summary>
    Private Sub frmDL_TranslateLanguage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Pending window messages are processed before the wait cursor is set and the loading
        ' work starts.
        Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor

        ' The Value assignments that follow report steps 2 to 6, and the bar is hidden at the end
        ' rather than filled.
        AppGeneral.SetProgressbar(0, 7)
        ' Fonts and all language texts are read again on each activation, not only at load.
        ApplyUserPreferences()

        DE_Module.SetControlGradientEffect(pnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        AppGeneral2.SetSplitters(Me)

        AppGeneral.goStatusBar.progressBar.Value = 2

        AppGeneral.goStatusBar.progressBar.Value = 3

        ' The grid appearance is set before any table is bound or cleared below.
        setGridAppearance()

        ' The tree and its splitter stay hidden unless the type 1 or 2 checks below pass.
        trview.Visible = False
        Splitter1.Visible = False

        AppGeneral.goStatusBar.progressBar.Value = 4
        Dim bSuccessfulDBOpen As Boolean = False

        ' Types 1 and 2 repeat the Load checks here, so the tree is shown, and the tables are
        ' checked, only when the copied file and both language codes are present.
        If (AppGeneral.gDL_TranslationType = 2 Or AppGeneral.gDL_TranslationType = 1) And Not AppGeneral.gDL_newCopiedFile = Nothing Then
            If AppGeneral.gDL_newCopiedFile.Length > 0 And Not AppGeneral.gDL_srclng = Nothing And Not AppGeneral.gDL_trglng = Nothing Then
                If AppGeneral.gDL_srclng.Length > 0 And AppGeneral.gDL_trglng.Length > 0 Then

                    trview.Visible = True
                    Splitter1.Visible = True

                    ' getAndSet_Prefix and getSrcLngName run on every activation that passes the
                    ' checks, before check_tbl_exists and before any tree rebuild.
                    getAndSet_Prefix()
                    getSrcLngName()

                    AppGeneral.goStatusBar.progressBar.Value = 5

                    check_tbl_exists()

                    AppGeneral.goStatusBar.progressBar.Value = 6


                    ' The tree is rebuilt once after a database change. Setting the flag back
                    ' to True stops later activations from rebuilding it again.
                    If AppGeneral.gDL_bDatabaseChange = False Then
                        createTreeView()
                        clear_controls()
                        AppGeneral.gDL_bDatabaseChange = True
                    End If

                    ' The loaded table is named target code followed by source code. For
                    ' example, target "fr" and source "en" give "fren". A different name means
                    ' the languages changed since the last load, so the old grid is discarded.
                    If Not mDataTable Is Nothing Then
                        Dim sCurrentTableName As String = AppGeneral.gDL_trglng & AppGeneral.gDL_srclng
                        If Not sCurrentTableName = mDataTable.TableName Then
                            clear_controls()
                            createTreeView()
                        End If
                    End If
                Else
                    ' The flag is set when a language code is empty. It triggers the reset of
                    ' the grid and table references below.
                    bSuccessfulDBOpen = True
                End If
            Else
                ' A copied file name of zero length, or a missing source or target code, also sets
                ' the flag, so the grid is emptied below rather than left on older data.
                bSuccessfulDBOpen = True
            End If
        End If


        ' Added condition for #3117 
        If AppGeneral.gDL_TranslationType = 0 And Not AppGeneral.gDL_newCopiedFile = Nothing Then
            ' Type 0 uses no tree, which stays hidden from the earlier reset, and loads its grid
            ' through Load_grid instead of createTreeView.
            If AppGeneral.gDL_newCopiedFile.Length > 0 And Not AppGeneral.gDL_srclng = Nothing And Not AppGeneral.gDL_trglng = Nothing Then
                If AppGeneral.gDL_srclng.Length > 0 And AppGeneral.gDL_trglng.Length > 0 Then
                    getSrcLngName()
                    If Not mDataTable Is Nothing Then
                        ' For type 0, the expected table name also starts with the last
                        ' selected path. A path, target or source change therefore reloads the
                        ' grid.
                        Dim sCurrentTableName As String = AppGeneral.gdL_lastSelectedPath & _
                            AppGeneral.gDL_trglng & AppGeneral.gDL_srclng
                        If Not sCurrentTableName = mDataTable.TableName Then
                            Load_grid()
                        End If
                    Else
                        ' With no table held yet, the grid is always loaded once the file and both
                        ' codes are present.
                        Load_grid()
                    End If
                Else
                    ' An empty language code leads to the same reset as for types 1 and 2.
                    bSuccessfulDBOpen = True
                End If
            Else
                bSuccessfulDBOpen = True
            End If
        End If
        ' The grid is unbound and both the form's table and the shared
        ' AppGeneral.gdL_DataTable are dropped, so no data from an earlier selection stays
        ' visible or editable.
        If bSuccessfulDBOpen = True Or AppGeneral.gDL_newCopiedFile Is Nothing Or _
            AppGeneral.gDL_newCopiedFile = "" Then

            If Not moDL_UltraGrid.DataSource Is Nothing Then moDL_UltraGrid.DataSource = Nothing
            If Not mDataTable Is Nothing Then mDataTable = Nothing
            If Not AppGeneral.gdL_DataTable Is Nothing Then AppGeneral.gdL_DataTable = Nothing

        End If

        ' The spell-check menu is attached to the grid again on each activation, after any reload
        ' or reset above.
        AppGeneral.goStatusBar.progressBar.Visible = False
        AppGeneral.gfrmMain.setSpellContextMnu(moDL_UltraGrid)

        ' The cursor is restored only here, so an exception in an earlier step would leave the
        ' wait cursor showing.
        Me.Cursor = Cursors.Default
        ' The flag is reset on every activation, whatever branch ran above.
        mbCountTransRows = False

    End Sub

#End Region

#Region "Event - Navigation Bar"

    ''' <summary>
    ''' The next form is looked up in garrDLForms from this form's Name. Previous does the same with
    ''' "PREV", so both depend on this form's name being in that array.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        AppGeneral.FindAndDisplayThisAppForm("DL", AppGeneral.GetNavigationForm(AppGeneral.garrDLForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ' Only Yes removes the tab. Any other answer leaves the wizard open on this step.
        Select Case AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Error _
          , DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            Case DI5_MessageBox.frmMessage.Msg_Buttons.Yes
                ' RemoveTabPage gets whichever tab is selected in the main tab control when Yes is
                ' chosen.
                AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End Select

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm("DL", AppGeneral.GetNavigationForm(AppGeneral.garrDLForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        ' Type 0 saves through write_key_Attribute. The second argument is False only for the
        ' "OPEN" operation, and the third is always True.
        If AppGeneral.gDL_TranslationType = 0 Then
            If AppGeneral.gsCurrentDL_Operation = "OPEN" Then
                ' The first False is passed in both type 0 branches. Only the second argument
                ' differs between them.
                write_key_Attribute(False, False, True)
            Else
                write_key_Attribute(False, True, True)
            End If
        Else
            ' The "ASSISTANT" table is saved through UpdateAssistantInfo, and any other table
            ' through the temp table. The result is then copied from gDL_newCopiedFile.
            If AppGeneral.gdL_SelectedTblName.ToUpper = "ASSISTANT" Then
                ' Edits in the shown table are saved before copy_file runs, so the copy includes
                ' them. This matches what trview_BeforeSelect does when the selection changes.
                UpdateAssistantInfo()
            Else
                update_temp_tbl()
            End If
            If AppGeneral.gsCurrentDL_Operation = "OPEN" Then
                copy_file(AppGeneral.gDL_newCopiedFile, "", False, True)
            Else
                copy_file(AppGeneral.gDL_newCopiedFile, "", False, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form name chosen on the navigation bar is passed on unchanged.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("DL", sFormName)
    End Sub

#End Region

#Region "Apply User Preferences"

    ''' <summary>
    ''' Activated calls this on every activation. The font is applied first, then every text is read
    ''' from one language document.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)
        ' The document is loaded once and reused for every lookup below. The reference is dropped
        ' after the last use.
        Dim oLN As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile("")

        ' The caption is a fixed English string, unlike the other texts, which come from the
        ' language file.
        Me.Text = "Template - Manage Indicators"

        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oLN, "DL_STEP_4")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDLForms
        AppGeneral.SetNavigationBarText(oLN, uc_DI5_NavigationBar1)

        ' Kept in a field so other code can use it without reloading the language file.
        mAvailable_String = AppGeneral2.GetLngStringValue(oLN, "AVAILABLE")
        MenuItem1.Text = AppGeneral2.GetLngStringValue(oLN, "FIND_AND_REPLACE")


        AppGeneral.SetToolBarText(oLN, DI5_ToolBar1)

        oLN = Nothing

    End Sub

#End Region

#Region "Utilities"

    ''' <summary>
    ''' This one handler paints both RtlSplitter1 and Splitter1.
    ''' </summary>
    Private Sub Splitter1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RtlSplitter1.Paint, Splitter1.Paint
        ' The sender is passed on as the control to paint, with e supplying the paint arguments.
        DE_Module.SetControlGradientEffect(sender, DE_Module.GRAD_EffectFor.BARS, e)
    End Sub

    Private Sub setToolBar()
        With DI5_ToolBar1
            .diprop_BigToolBar = True   'For Toggle of big andd small toolbar can change this to false
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI_MAP
            .diprop_ShowToolTips = True

            ' The zoom combo is hidden, and the listed map buttons are disabled, before
            ' diMet_LoadToolBarButtons, which is the last call here as in EnableDisableImpAndExp.
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.btnMap_ZoomCombo, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapNav_NewProject, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapNav_Refresh, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMap_ZoomOut, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMap_ZoomIn, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapTool_PanReset, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapTool_PanFree, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapTool_PanFixed, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMap_Query, False)

            .diMet_LoadToolBarButtons()
        End With

    End Sub

    ''' <summary>
    ''' The bar type and size are set again before Copy and Paste are enabled or disabled. The
    ''' buttons are then reloaded, in the same order as setToolBar.
    ''' </summary>
    Private Sub EnableDisableImpAndExp(ByVal bEnable As Boolean)
        ' The same bar type, size and tooltip settings as setToolBar are applied again. This keeps
        ' the reload below consistent with the first one.
        With DI5_ToolBar1
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI_MAP
            .diprop_ShowToolTips = True

            ' trview_AfterSelect passes True for every node, then False again for assistant and
            ' topic nodes, so Copy and Paste are off only while the assistant panel is shown.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapNav_Copy, bEnable)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnMapNav_Paste, bEnable)

            .diMet_LoadToolBarButtons()


        End With

    End Sub

#End Region


End Class
