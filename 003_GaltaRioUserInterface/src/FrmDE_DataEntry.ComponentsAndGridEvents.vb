' Lays out the data-entry form and handles its grid keyboard, row-formatting and navigation
' events. InitializeComponent puts a caption bar and toolbar in a top panel, a grid filling the
' middle with a copy/paste/sort context menu, and a navigation bar at the bottom with a Validate
' button placed over it. On activation, ActivateForm sets up the toolbar, rebuilds the grid and
' translates the menu captions. The grid key handlers share the mbInsertChar flag and limit typing
' by column position, while InitializeRow colors cells and rows from flag columns. Finish saves
' online or offline and closes the current tab unless the save flags stop it.
Imports Infragistics.Win.UltraWinGrid
Partial Public Class FrmDE_DataEntry
    Inherits RTLForm

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DE_ContextMenu = New System.Windows.Forms.ContextMenu
        Me.MnuCopy = New System.Windows.Forms.MenuItem
        Me.MnuPaste = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.Mnusort = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MnuFootnotes = New System.Windows.Forms.MenuItem
        Me.MnuCount = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MnuDecimal = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MnuDenominator = New System.Windows.Forms.MenuItem
        Me.Pnltop = New System.Windows.Forms.Panel
        Me.DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        Me.PnltopPanelbottom = New System.Windows.Forms.Panel
        Me.uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.PnlMain = New System.Windows.Forms.Panel
        Me.UltraGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnValidate = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Pnltop.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        CType(Me.UltraGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DE_ContextMenu
        '
        Me.DE_ContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCopy, Me.MnuPaste, Me.MenuItem4, Me.Mnusort, Me.MenuItem5, Me.MnuFootnotes, Me.MnuCount, Me.MenuItem7, Me.MnuDecimal, Me.MenuItem10, Me.MnuDenominator})
        '
        'MnuCopy
        '
        Me.MnuCopy.Index = 0
        Me.MnuCopy.Text = "Copy"
        '
        'MnuPaste
        '
        Me.MnuPaste.Index = 1
        Me.MnuPaste.Text = "Paste"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'Mnusort
        '
        Me.Mnusort.Index = 3
        Me.Mnusort.Text = "Sort"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'MnuFootnotes
        '
        Me.MnuFootnotes.Index = 5
        Me.MnuFootnotes.Text = "Footnote"
        '
        'MnuCount
        '
        Me.MnuCount.Index = 6
        Me.MnuCount.Text = "Count"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 7
        Me.MenuItem7.Text = "-"
        '
        'MnuDecimal
        '
        Me.MnuDecimal.Index = 8
        Me.MnuDecimal.Text = "Decimal"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 9
        Me.MenuItem10.Text = "-"
        '
        'MnuDenominator
        '
        Me.MnuDenominator.Checked = True
        Me.MnuDenominator.Index = 10
        Me.MnuDenominator.Text = "Denominator"
        '
        'Pnltop
        '
        Me.Pnltop.Controls.Add(Me.DI5_ToolBar1)
        Me.Pnltop.Controls.Add(Me.PnltopPanelbottom)
        Me.Pnltop.Controls.Add(Me.uc_DI5_CaptionBar)
        Me.Pnltop.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnltop.Location = New System.Drawing.Point(0, 0)
        Me.Pnltop.Name = "Pnltop"
        Me.Pnltop.Size = New System.Drawing.Size(600, 78)
        Me.Pnltop.TabIndex = 42
        '
        'DI5_ToolBar1
        '
        Me.DI5_ToolBar1.diprop_BackColor = System.Drawing.Color.Gray
        Me.DI5_ToolBar1.diprop_BigToolBar = False
        Me.DI5_ToolBar1.diprop_HorizontalSpacing = CType(1, Object)
        Me.DI5_ToolBar1.diprop_RTL = False
        Me.DI5_ToolBar1.diprop_SearchValue = ""
        Me.DI5_ToolBar1.diprop_ShowToolTips = True
        Me.DI5_ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI5_ToolBar1.Location = New System.Drawing.Point(0, 32)
        Me.DI5_ToolBar1.Name = "DI5_ToolBar1"
        Me.DI5_ToolBar1.Size = New System.Drawing.Size(600, 45)
        Me.DI5_ToolBar1.TabIndex = 42
        '
        'PnltopPanelbottom
        '
        Me.PnltopPanelbottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnltopPanelbottom.Location = New System.Drawing.Point(0, 77)
        Me.PnltopPanelbottom.Name = "PnltopPanelbottom"
        Me.PnltopPanelbottom.Size = New System.Drawing.Size(600, 1)
        Me.PnltopPanelbottom.TabIndex = 41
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
        Me.uc_DI5_CaptionBar.Size = New System.Drawing.Size(600, 32)
        Me.uc_DI5_CaptionBar.TabIndex = 39
        '
        'PnlMain
        '
        Me.PnlMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PnlMain.Controls.Add(Me.UltraGrid)
        Me.PnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMain.Location = New System.Drawing.Point(0, 78)
        Me.PnlMain.Name = "PnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(600, 128)
        Me.PnlMain.TabIndex = 43
        '
        'UltraGrid
        '
        Me.UltraGrid.ContextMenu = Me.DE_ContextMenu
        Me.UltraGrid.DisplayLayout.MaxColScrollRegions = 1
        Me.UltraGrid.DisplayLayout.MaxRowScrollRegions = 1
        Me.UltraGrid.DisplayLayout.Override.CellPadding = 0
        Me.UltraGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.UltraGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.UltraGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.UltraGrid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.UltraGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGrid.Location = New System.Drawing.Point(0, 0)
        Me.UltraGrid.Name = "UltraGrid"
        Me.UltraGrid.Size = New System.Drawing.Size(600, 128)
        Me.UltraGrid.TabIndex = 42
        '
        'uc_DI5_NavigationBar1
        '
        Me.uc_DI5_NavigationBar1.BackColor = System.Drawing.Color.White
        Me.uc_DI5_NavigationBar1.ContextMenu = Me.DE_ContextMenu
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
        Me.uc_DI5_NavigationBar1.Location = New System.Drawing.Point(0, 206)
        Me.uc_DI5_NavigationBar1.Name = "uc_DI5_NavigationBar1"
        Me.uc_DI5_NavigationBar1.Size = New System.Drawing.Size(600, 56)
        Me.uc_DI5_NavigationBar1.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnValidate)
        Me.Panel1.Location = New System.Drawing.Point(32, 221)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(80, 32)
        Me.Panel1.TabIndex = 44
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.BackColor = System.Drawing.SystemColors.Control
        Me.btnValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnValidate.Location = New System.Drawing.Point(5, 5)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(72, 24)
        Me.btnValidate.TabIndex = 0
        Me.btnValidate.Text = "Validate"
        '
        'FrmDE_DataEntry
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 262)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.Pnltop)
        Me.Controls.Add(Me.uc_DI5_NavigationBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDE_DataEntry"
        Me.Text = "DataEntry"
        Me.Pnltop.ResumeLayout(False)
        Me.PnlMain.ResumeLayout(False)
        CType(Me.UltraGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Runs on every activation, including each return to this tab. User preferences are applied
    ''' again each time, while the grid rebuild is gated below.
    ''' </summary>
    Private Sub FrmDE_DataEntry_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()
        ' The grid is built on the first visit and again after the selections of the earlier
        ' steps changed, so values typed but not saved stay while the user only comes back.
        If mdTAble Is Nothing OrElse gbde_Selectionchange Then
            ' The flag is cleared before the rebuild, so the next activation rebuilds only if the
            ' selections change again.
            gbde_Selectionchange = False
            ActivateForm()
        End If

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Refresh()

    End Sub
    Public Sub ActivateForm(Optional ByVal bChangeData As Boolean = True)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Refresh()

        DE_Module.SetDEToolBar(Me.DI5_ToolBar1)
        EnableDisableToolBar()
        set_grid("")
        ' set_context runs after the grid is built and unchecks Denominator, replacing the Checked
        ' state set in the designer.
        set_context()


    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' GetNavigationForm finds Me.Name in garrDEForms and returns the entry after it. That name
        ' is then shown within the DE group.
        AppGeneral.FindAndDisplayThisAppForm("DE", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "NEXT")))
    End Sub

    ''' <summary>
    ''' The tab is closed only on a Yes answer, and nothing is saved on this path.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim oShowMsg As DI5_MessageBox.frmMessage.Msg_Buttons
        oShowMsg = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If oShowMsg = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Same lookup as Next, but it moves to the entry before this form in garrDEForms.
        AppGeneral.FindAndDisplayThisAppForm("DE", CStr(AppGeneral.GetNavigationForm(AppGeneral.garrDEForms, Me.Name, "PREV")))
    End Sub
    ''' <summary>
    ''' A cell still in edit mode is committed first so its value is part of the save. Offline, the
    ''' tab stays open unless mbCloseForm is set. mbDontExit vetoes one close and is cleared here.
    ''' The database path closes the tab after Savedata unless the save failed.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Dim sDataValue As String = ""
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        UltraGrid.PerformAction(UltraGridAction.ExitEditMode)
        If DE_Module.geDBLocation = DE_Module.DBLocation.offline Then
            ' Offline saving goes through the toolbar handler with the SaveOffline action.
            ' mbCloseForm and mbDontExit are read only after that call returns.
            DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.DI5_ToolBar.Toolbar_Action.SaveOffline)
            If Not mbCloseForm Then
                Me.Cursor = Windows.Forms.Cursors.Default
                Exit Sub
            Else
                If mbDontExit Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    mbDontExit = False
                    Exit Sub
                End If
            End If
        Else
            ' Savedata reports failure through mbSaveFailed rather than a return value, so the
            ' flag is checked right after the call.
            Savedata()
            If mbSaveFailed Then
                Me.Cursor = Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If
        ' Both save paths reach this point only when their flags allow closing. The cursor is
        ' reset after the tab is removed.
        AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Choosing a form from the navigation bar's list opens it directly, outside the Next/Previous
    ''' order.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        AppGeneral.FindAndDisplayThisAppForm("DE", sFormName)
    End Sub

    ''' <summary>
    ''' Loads the language file and replaces each named menu caption with its translated string. The
    ''' separator items keep their "-" text.
    ''' </summary>
    Private Sub set_context()
        Dim xmlLngDoc As System.Xml.XmlDocument

        xmlLngDoc = AppGeneral2.GetLanguageFile("")


        MnuCopy.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "COPY")
        MnuPaste.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "PASTE")
        Mnusort.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "SORT")
        MnuFootnotes.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "FOOTNOTES")
        MnuCount.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "COUNT")
        MnuDecimal.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "DECIMALPLACES")
        MnuDenominator.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "DENOMINATOR")
        xmlLngDoc = Nothing
        MnuDenominator.Checked = False

    End Sub

    ''' <summary>
    ''' Enter (code 13) commits the row, and on the last row it moves below the first row in the
    ''' column. For example, with 4 rows that happens when the active row index is 3. Any other key
    ''' enters edit mode. Only the first key replaces the cell value, with the caret left after it,
    ''' and mbInsertChar records that it was written.
    ''' </summary>
    Private Sub UltraGrid_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim inpA As Integer
        inpA = Asc(e.KeyChar) 'Trapping of ENTER key press

        If inpA = 13 Then
            e.Handled = True
            Me.UltraGrid.PerformAction(UltraGridAction.CommitRow)
            If Me.UltraGrid.ActiveCell.Row.Index = Me.UltraGrid.Rows.Count - 1 Then
                Me.UltraGrid.PerformAction(UltraGridAction.BelowFirstRowInCol)
            End If
            mbInsertChar = False
        Else
            Me.UltraGrid.PerformAction(UltraGridAction.EnterEditMode)
            If mbInsertChar = False Then
                Me.UltraGrid.ActiveCell.Value = e.KeyChar
                Me.UltraGrid.ActiveCell.SelStart = 1
                mbInsertChar = True
            End If
        End If

        ' In columns 6 and 7, only digits, a decimal point and backspace (char 8) are accepted.
        If Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(6) Or Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(7) Then
            If Not ((e.KeyChar >= "0" And e.KeyChar <= "9") Or (e.KeyChar = ".") Or e.KeyChar = ChrW(8)) Then
                e.Handled = True
            End If
        End If
        ' bkeypressdown sets the final Handled value for this key.
        e.Handled = bkeypressdown()

    End Sub

    ''' <summary>
    ''' Returns True when the active cell is in column 8, 9, 10, 12 or 14 of band 0, so keys there
    ''' are marked handled. Every other column returns False.
    ''' </summary>
    Private Function bkeypressdown() As Boolean
        Dim bEditAllowed As Boolean = False
        If Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(14) Then
            Return True
        ElseIf Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(12) Then
            Return True
        ElseIf Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(10) Then
            Return True
        ElseIf Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(8) Then
            Return True
        ElseIf Me.UltraGrid.ActiveCell.Column Is Me.UltraGrid.DisplayLayout.Bands(0).Columns(9) Then
            Return True
        End If
        Return bEditAllowed

    End Function
    ''' <summary>
    ''' Reads the cell through late-bound access on sender. In column 6, numeric text above
    ''' 2147000000 resets the cell to 0. For example, 2147500000 becomes 0, while 2146999999 and
    ''' non-numeric text are left unchanged.
    ''' </summary>
    Private Sub UltraGrid_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid.CellChange
        If IsNothing(sender.ACTIVECELL) Then
            Exit Sub
        End If
        If sender.ActiveCell.COLUMN.INDEX = 6 Then
            If (sender.ACTIVEcELL.TEXT.ToString.Length > 0) Then
                If IsNumeric(sender.ActiveCell.Text) AndAlso (CDbl(sender.ActiveCell.Text) > 2147000000.0) Then
                    sender.ACTIVECELL.VALUE = 0
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Code 3 is Ctrl+C and 22 is Ctrl+V. Copy acts only when cells are selected, but paste always
    ''' runs. Both reset mbInsertChar, so the next typed key replaces the cell value again.
    ''' </summary>
    Private Sub UltraGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGrid.KeyPress
        Dim mirowscount As Integer
        Dim micolumn As Integer
        Try

            Select Case Asc(e.KeyChar)
                Case 3
                    If Me.UltraGrid.Selected.Cells.Count > 0 Then
                        e.Handled = True
                        copyTransCell()
                        mbInsertChar = False
                    End If

                Case 22
                    pasteTranslatedCell()
                    mbInsertChar = False
                    e.Handled = True

            End Select

            ' With no active cell but an active row, only Ctrl+C goes on past this point.
            ' It copies cells 0 to 6 of each selected row, one value per line, plus a trailing
            ' null char. For example, 2 selected rows give 14 lines.
            If Me.UltraGrid.ActiveCell Is Nothing Then
                If Me.UltraGrid.ActiveRow Is Nothing OrElse Asc(e.KeyChar) <> 3 Then
                    Exit Sub
                End If
                Dim sb As New System.Text.StringBuilder

                For mirowscount = 0 To Me.UltraGrid.Selected.Rows.Count - 1
                    For micolumn = 0 To 6
                        sb.Append(Me.UltraGrid.Selected.Rows(mirowscount).Cells(micolumn).Value)
                        sb.Append(Environment.NewLine)
                    Next
                Next
                sb.Append(ControlChars.NullChar)
                ' The second argument keeps the copied text on the clipboard after the application
                ' exits.
                Clipboard.SetDataObject(sb.ToString, True)
                Exit Sub
            End If
            ' In column 6, this handler accepts only the digits 0 to 9 (codes 48 to 57) and
            ' backspace (8). Any other key is swallowed.
            If (Me.UltraGrid.ActiveCell.Column.Index = 6) Then

                If Not (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) And Asc(e.KeyChar) <> 8 Then
                    e.Handled = True

                End If

            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Any key down marks the entry as unsaved, navigation keys included. Enter commits the row and
    ''' reopens edit mode, and setting Handled keeps the grid's own Enter action from running.
    ''' </summary>
    Private Sub UltraGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid.KeyDown
        AppGeneral.gbDE_AppSaved = False
        If e.KeyCode = Keys.Enter Then
            Me.UltraGrid.PerformAction(UltraGridAction.CommitRow)
            Me.UltraGrid.PerformAction(UltraGridAction.EnterEditMode)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' One footnote icon shared by all rows. InitializeRow loads it on the first row that needs it.
    ''' </summary>
    Private moCommentsImage As Drawing.Image

    ''' <summary>
    ''' Runs as each row is set up or refreshed. The Global flag columns are read as booleans
    ''' through implicit conversion.
    ''' </summary>
    Private Sub UltraGrid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles UltraGrid.InitializeRow
        Dim rRow As Infragistics.Win.UltraWinGrid.UltraGridRow

        'Set the forecolor to red if the data value is a global 
        'otherwise the forecolor remains the default.
        rRow = e.Row
        If rRow.Cells("Indicator_Global").Value Then
            e.Row.Cells("INDICATOR_NAME").Appearance.ForeColor = AppGeneral.goGlobalColor
        End If
        If rRow.Cells("Unit_Global").Value Then
            e.Row.Cells("UNIT_NAME").Appearance.ForeColor = AppGeneral.goGlobalColor
        End If
        If rRow.Cells("Subgroup_Val_Global").Value Then
            e.Row.Cells("SUBGROUP_VAL").Appearance.ForeColor = AppGeneral.goGlobalColor
        End If

        ' Area_Global colors both the area id and the area name.
        If rRow.Cells("Area_Global").Value Then
            e.Row.Cells("AREA_ID").Appearance.ForeColor = AppGeneral.goGlobalColor
        End If

        If rRow.Cells("Area_Global").Value Then
            e.Row.Cells("AREA_NAME").Appearance.ForeColor = AppGeneral.goGlobalColor
        End If
        rRow = Nothing

        ' Cell 17 holds the footnote count. An icon goes on cell 3 only when the count is above 0.
        ' DBNull or 0 clears the icon. The image file is loaded from disk once and shared by
        ' every row.
        If IsDBNull(e.Row.Cells(17).Value) = False Then

            If CInt(e.Row.Cells(17).Value) > 0 Then
                If moCommentsImage Is Nothing Then
                    moCommentsImage = Drawing.Image.FromFile(AppGeneral.gsFldrImages & "Comments.gif")
                End If
                e.Row.Cells(3).Appearance.Image = moCommentsImage
                e.Row.Cells(3).Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

            Else
                ' Blank comment image if footnote count is 0
                e.Row.Cells(3).Appearance.Image = Nothing
            End If
        Else
            e.Row.Cells(3).Appearance.Image = Nothing

        End If

        ' Rows whose Validate value is True turn gray and all others white, so a row whose flag is
        ' cleared goes back to white when it is refreshed.
        If e.Row.Cells("Validate").Value = True Then
            e.Row.Appearance.BackColor = Color.Gray
        Else
            e.Row.Appearance.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Delete is handled on key up and clears the selected cells through deleteCellValue. With no
    ''' cell selected, the key is left to the grid.
    ''' </summary>
    Private Sub UltraGrid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid.KeyUp
        If e.KeyCode = Keys.Delete Then
            If Me.UltraGrid.Selected.Cells.Count > 0 Then
                e.Handled = True
                deleteCellValue()
            End If
        End If

    End Sub

End Class
