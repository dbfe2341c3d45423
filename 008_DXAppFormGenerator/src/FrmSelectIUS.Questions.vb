' Edits a single question on a form. It builds the dropdown lists for the options grid GrdSubGroup
' from the shared dataset gdtsDSetQuestions. It fills the header, type and indicator combos.
' Before a save, it checks the inputs against the answer-type code chosen in CmbType. For
' Calculate-type questions it shows a panel where double-clicks on questions and options add to a
' formula in txtFormula, which btnValidate checks before opening a validation dialog. The
' procedures share form-level state: gdtsDSetQuestions, the grid table mdtbGridTable, the type
' table mdtTableType and the value-list variable vt. fillSubList must create and bind
' mdtbGridTable before btnDelete or the grid checks in bValidate can work on it.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.ControlChars
Imports GaltaRio.Lib.DI_LibRTL
Imports GaltaRio.Lib.DI_LibLanguage
Imports GaltaRio.Lib.DI5_SelectionList
Imports GaltaRio.Lib.DI5_CaptionBar
Imports GaltaRio.Lib.DI5_ToolBar
Imports GaltaRio.Lib.DI5_NavigationBar
Imports DI5_MessageBox
Imports Infragistics.Win.UltraWinGrid
Imports DX_App_Form_Generator.Form1

Partial Public Class FrmSelectIUS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm


    'value list for the string list

    Private Sub frmAddName_PassValue(ByVal sValue As String, ByVal sSubGroup As String) Handles frmAddName.PassValue
        ' Runs when frmAddName raises PassValue. It rebuilds StringtblValuelist from every row of
        ' Stringtbl, so the Options dropdown always matches the table's current rows, not just the
        ' value that was passed.
        Try

            ' Removing the old list before adding one with the same key leaves a single
            ' StringtblValuelist holding fresh rows. The Exists check covers the first call, when
            ' no list exists yet.
            If GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") Then
                GrdSubGroup.DisplayLayout.ValueLists.Remove("StringtblValuelist")
            End If
            ' vt is at once replaced by the list that Add returns, so the items below go into the
            ' list owned by the grid layout.
            vt = New Infragistics.Win.ValueList
            vt = GrdSubGroup.DisplayLayout.ValueLists.Add("StringtblValuelist")
            Dim i As Integer
            For i = 0 To gdtsDSetQuestions.Tables("Stringtbl").Rows.Count - 1 Step 1
                ' Item(1) of Stringtbl is used for both the value and the display text, so an
                ' Options cell stores the string itself. For example, a row whose second column is
                ' "Yes" adds an item with value "Yes" and text "Yes".
                vt.ValueListItems.Add(CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1)), gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1))
            Next
            If GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") Then
                ' If the grid has no columns yet, meaning fillSubList has not bound mdtbGridTable,
                ' the list is built but not attached, because Columns(1) would not exist.
                If GrdSubGroup.DisplayLayout.Bands(0).Columns.Count = 0 Then Exit Sub
                GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayText
                ' Column 1 is the Name (Options) column of mdtbGridTable. DropDownValidate limits
                ' its cells to the entries of the value list.
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).ValueList = GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist")
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the header combo loses focus with text that matches no Q_heading in HeaderTbl, a new
    ''' heading row is appended so it can be chosen. Blank text is ignored.
    ''' </summary>
    Private Sub CmbHead_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHeader.LostFocus
        Try
            If cmbHeader.Text.Trim.Length = 0 Then Exit Sub

            ' Single quotes are doubled so the Select filter stays valid. For example, O'Neil
            ' becomes 'O''Neil' inside the expression.
            If gdtsDSetQuestions.Tables("HeaderTbl").Select("Q_heading = '" & cmbHeader.Text.Replace("'", "''") & "'").Length = 0 Then
                Dim drRow As DataRow
                drRow = gdtsDSetQuestions.Tables("HeaderTbl").NewRow
                ' Only column 1, the heading, is set. The other columns of the new row keep the
                ' table's defaults.
                drRow.Item(1) = cmbHeader.Text
                gdtsDSetQuestions.Tables("HeaderTbl").Rows.Add(drRow)
                ' The typed heading is written back as the combo text after the table it is bound
                ' to gains a row.
                cmbHeader.Text = drRow.Item(1)
                drRow = Nothing

            End If
        Catch ex As Exception

            showErrorMessage(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Removes every option row whose Delete checkbox is ticked. Select returns an array first, so
    ''' deleting inside the loop does not disturb the rows being walked. mdtbGridTable must already
    ''' exist, since fillSubList creates it.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim dr() As DataRow
        Dim i As Integer
        Try

            'remove the options marked for deletion
            dr = mdtbGridTable.Select(" Delete = true")
            For i = 0 To dr.Length - 1 Step 1
                dr(i).Delete()
            Next
            ' AcceptChanges drops the rows marked as deleted from the table altogether, so they
            ' vanish from the grid instead of staying in Deleted state.
            mdtbGridTable.AcceptChanges()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Public Sub applyUserPrefrences()
        ' Sets the fixed window caption and then applies the language settings.
        Me.Text = "DX App Form Generator"
        Dim formToolTip As ToolTip = New ToolTip()
        ApplyLanguageSettings()
    End Sub

    ''''''''''''''''''''''''''''''''
    ' Definition : Validate the input over the form before save the information
    ''''''''''''''''''''''''''''''''
    Private Function bValidate() As Boolean
        ' Runs the checks in a fixed order and stops at the first failure. Each failure shows one
        ' error message and returns False. It returns True only when every check that applies to
        ' the chosen type passes.
        Dim intCounter As Integer
        Dim intRowCounter As Integer
        Dim record As UltraGridRow

        If Me.TxtText.Text.Trim().Length = 0 Then
            showMsg(MessageStrings.Question_Text, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If

        ' Indicator and unit are required unless the type is the grid-type question. Comparing
        ' CmbType.Text works because fillTypeCombo uses GRIDTYPEQUESTION as both the display name
        ' and the value.
        If CmbIndicator.SelectedValue Is Nothing And CmbType.Text <> GRIDTYPEQUESTION Then
            showMsg(MessageStrings.Select_Indicator, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If


        If CmbUnit.SelectedValue Is Nothing And CmbType.Text <> GRIDTYPEQUESTION Then
            showMsg(MessageStrings.Select_Unit, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If


        'validation for SCB/SRB
        Select Case CmbType.SelectedValue
            ' SCB, SRB and CH need at least one option row. When the grid has the four columns of
            ' mdtbGridTable (Delete, Name, Subgroup, Default_Value), each row also needs both a
            ' Name (cell 1) and a Subgroup (cell 2), and a subgroup may not repeat one from an
            ' earlier row.
            Case "SCB", "SRB", "CH"
                'Check whether subgroup is blank
                If GrdSubGroup.Rows.Count = 0 Then
                    showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                ElseIf GrdSubGroup.DisplayLayout.Bands(0).Columns.Count = 4 Then
                    bValidate = False

                    'validation for subgroup for special radio + text & check box
                    For intRowCounter = 0 To GrdSubGroup.Rows.Count - 1
                        record = GrdSubGroup.Rows(intRowCounter)
                        If record.Cells(1).Text.Trim = "" Or record.Cells(2).Text.Trim = "" Then
                            showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        ElseIf isSubgroupAlreadyMapped(GrdSubGroup.Rows(intRowCounter).Cells("subgroup").Text, intRowCounter) Then
                            showMsg(MessageStrings.Invalid_Subgroup_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If

                    Next
                End If

            Case Else
                ' Every type not listed above, including RB and CB, needs a subgroup chosen in
                ' cmbSub, except the grid-type question.
                If cmbSub.SelectedValue Is Nothing And CmbType.Text <> GRIDTYPEQUESTION Then
                    showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
        End Select

        'code added for validation of subgroup in case of radio 
        If CmbType.SelectedValue.ToString = "RB" Or CmbType.SelectedValue.ToString = "CB" Then
            If GrdSubGroup.Rows.Count = 0 Then
                showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False

            Else

                For intCounter = 0 To GrdSubGroup.Rows.Count - 1
                    record = GrdSubGroup.Rows(intCounter)
                    If record.Cells(1).Text.Trim = "" Then
                        showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                Next
            End If

        End If


        ' A Calculate question only needs a non-blank formula here. Its content is checked
        ' separately through btnValidate.
        If CmbType.SelectedValue.ToString = "CALCULATE" Then
            If txtFormula.Text.Trim.Length = 0 Then
                showMsg(MessageStrings.Invalid_Formula, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If

        If CmbType.SelectedValue.ToString = "AGGREGATE" Then
            If Me.IsValidAggregateFormula() = False Then
                showMsg(MessageStrings.Invalid_Formula, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If

        'If Question Type is Numeric Text Box then validate the range
        If CmbType.SelectedValue.ToString.ToUpper = "TBN" Then
            If IsValidRange() = False Then
                showMsg(MessageStrings.Invalid_Selections, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If

        'If Question Type has options then validate the default value
        Select Case CmbType.SelectedValue.ToString.ToUpper
            ' Every type that carries options has its default value checked.
            Case "CH", "CB", "SCB", "RB", "SRB"
                If IsValidDefaultValue() = False Then
                    showMsg(MessageStrings.Invalid_Default_Value, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
        End Select
        'if grid type question then validate gridtype properties
        If CmbType.Text = GRIDTYPEQUESTION Then
            If Not IsValidGridTypeQuestion() Then
                showMsg(MessageStrings.Invalid_Selections, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If
        Return True

    End Function
    'check whether subgroup value is already mapped in an earlier row
    Private Function isSubgroupAlreadyMapped(ByVal subgroup As String, ByVal startIndex As Integer) As Boolean
        Dim intCounter As Integer
        Dim errorOccured As Boolean = False
        Try
            For intCounter = 0 To startIndex - 1
                If GrdSubGroup.Rows(intCounter).Cells("Subgroup").Text = subgroup Then
                    errorOccured = True
                    ' Exit Try jumps straight to the Return with errorOccured set to True.
                    Exit Try
                End If
            Next
        Catch ex As Exception
            errorOccured = True
        End Try
        Return errorOccured
    End Function

    ''' <summary>
    ''' Clears the entry fields and sets the type back to "TextBox". Exceptions are swallowed
    ''' silently, so a failure part way leaves the remaining fields as they were.
    ''' </summary>
    Private Sub refreshForm()
        Try
            cmbHeader.SelectedIndex = -1
            TxtText.Text = ""
            txtQuestionNumber.Text = ""
            txtDefaultValue.Text = ""
            CmbType.Text = "TextBox"
            CmbIndicator.SelectedIndex = -1
            CmbUnit.SelectedIndex = -1
            CmbSub.SelectedIndex = -1
        Catch ex As Exception
        End Try
    End Sub

    ' fills the header cmb with the list of stored  headings
    Private Sub fillHeader()
        'fill headers
        gdtsDSetQuestions.Tables("HeaderTbl").DefaultView.Sort = "Q_Heading"
        ' The default view is sorted before binding, so the headings are listed alphabetically.
        ' The value is the ID column, and SelectedIndex -1 leaves no heading chosen.
        cmbHeader.DisplayMember = "Q_Heading"
        cmbHeader.ValueMember = "ID"
        cmbHeader.DataSource = gdtsDSetQuestions.Tables("HeaderTbl")
        cmbHeader.SelectedIndex = -1
    End Sub

    ''''''''''''''''''''''''''''''''
    ' Definition : Fills the Sub Group value lists and the options grid
    ''''''''''''''''''''''''''''''''
    Private Sub fillSubList()
        ' Builds the two value lists and binds the options grid. SubValuelist shows column 1 of
        ' mdtbSubGroupDtable and stores column 0, so a Subgroup cell holds that column-0 value.
        ' Each list is rebuilt only when its source table has rows. A list left from an earlier
        ' call therefore stays attached when its source is now empty.
        Dim i As Integer
        Try

            If mdtbSubGroupDtable.Rows.Count <> 0 Then
                'creating value list for subgroup table
                If GrdSubGroup.DisplayLayout.ValueLists.Exists("SubValuelist") Then
                    GrdSubGroup.DisplayLayout.ValueLists.Remove("SubValuelist")
                End If
                vt = New Infragistics.Win.ValueList
                vt = GrdSubGroup.DisplayLayout.ValueLists.Add("SubValuelist")
                For i = 0 To mdtbSubGroupDtable.Rows.Count - 1 Step 1
                    vt.ValueListItems.Add(mdtbSubGroupDtable.Rows(i).Item(1), mdtbSubGroupDtable.Rows(i).Item(0))
                Next
            End If

            If gdtsDSetQuestions.Tables("Stringtbl").Rows.Count <> 0 Then
                'creating value list for string table
                If GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") Then
                    GrdSubGroup.DisplayLayout.ValueLists.Remove("StringtblValuelist")
                End If
                vt = New Infragistics.Win.ValueList
                vt = GrdSubGroup.DisplayLayout.ValueLists.Add("StringtblValuelist")
                For i = 0 To gdtsDSetQuestions.Tables("Stringtbl").Rows.Count - 1 Step 1
                    vt.ValueListItems.Add(CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1)), gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1))
                Next
            End If

            ' mdtbGridTable is created only on the first call. Its column order (Delete, Name,
            ' Subgroup, Default_Value) fixes the indexes 1 and 2 used below and the column count
            ' of 4 tested in bValidate.
            If mdtbGridTable Is Nothing Then
                mdtbGridTable = New DataTable
                mdtbGridTable.Columns.Add("Delete", GetType(System.Boolean))
                mdtbGridTable.Columns.Add("Name", GetType(System.String))
                mdtbGridTable.Columns.Add("Subgroup", GetType(System.String))
                mdtbGridTable.Columns.Add("Default_Value", GetType(System.Boolean))
            End If
            ' Both boolean columns default to False, so a row added through the template starts
            ' unticked rather than DBNull. This lets Select("Delete = true") and the default-value
            ' checks read a boolean.
            mdtbGridTable.Columns("Default_Value").DefaultValue = False
            mdtbGridTable.Columns("Delete").DefaultValue = False
            ' Every call empties the options, so any options entered earlier are discarded.
            mdtbGridTable.Rows.Clear()
            GrdSubGroup.DataSource = mdtbGridTable

            With GrdSubGroup.DisplayLayout
                .GroupByBox.Hidden = True
                ' New rows come from the template at the bottom. Direct row deletion is turned
                ' off, so rows are removed only by ticking Delete and pressing btnDelete.
                .Override.AllowAddNew = AllowAddNew.TemplateOnBottom
                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Appearance.BackColor = Color.White
                .Bands(0).Columns.Item("Delete").Header.Caption = ""
                .Bands(0).Columns.Item("Default_Value").Header.Caption = "Default Value"
                .Bands(0).Columns.Item("Name").Header.Caption = "Options"

                ' The Subgroup column is shown only when mbSpecielButton is True.
                If mbSpecielButton = False Then
                    .Bands(0).Columns.Item("Subgroup").Hidden = True
                Else
                    .Bands(0).Columns.Item("Subgroup").Hidden = False
                End If

                .AutoFitStyle = AutoFitStyle.ResizeAllColumns
                ' ResizeAllColumns fits the columns to the grid width, with the Delete checkbox
                ' column kept narrow.
                .Bands(0).Columns.Item("Delete").Width = 10
            End With
            SetLngBasedGridColHeader(GrdSubGroup)
            If GrdSubGroup.DisplayLayout.ValueLists.Exists("SubValuelist") Then
                GrdSubGroup.DisplayLayout.ValueLists("SubValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayText
                ' Column 2 is Subgroup and column 1 is Name. Each gets a validating dropdown only
                ' if its list exists.
                GrdSubGroup.DisplayLayout.Bands(0).Columns(2).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
                GrdSubGroup.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                GrdSubGroup.DisplayLayout.Bands(0).Columns(2).ValueList = GrdSubGroup.DisplayLayout.ValueLists("SubValuelist")
            End If

            If GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") Then
                GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayText
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                GrdSubGroup.DisplayLayout.Bands(0).Columns(1).ValueList = GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist")
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Procedure Name	: fillTypeCombo()
    'Description	: fills datatable with required values & add that table 
    '           : to the combo.
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''TB (Text Box), TBN (Numeric Text Box), CH(Check Box), and CB (Combo Box)
    Private Sub fillTypeCombo()
        ' rowdata is reused for each type. Rows.Add copies the array's values into a new row, so
        ' overwriting the array for the next type does not change rows already added.
        Dim rowdata(1) As String
        Try
            mdtTableType = New DataTable
            mdtTableType.Columns.Add("Name", GetType(System.String))
            mdtTableType.Columns.Add("valueID", GetType(System.String))

            rowdata(0) = TEXTBOXSTRING
            rowdata(1) = "TB"
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = NUMERICTEXTBOX
            rowdata(1) = "TBN"
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = "Calculate"
            rowdata(1) = "CALCULATE"
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = "Aggregate"
            rowdata(1) = "AGGREGATE"
            mdtTableType.Rows.Add(rowdata)

            ' The grid-type question uses the same string as name and code, which is what lets the
            ' checks in bValidate compare CmbType.Text.
            rowdata(0) = GRIDTYPEQUESTION
            rowdata(1) = GRIDTYPEQUESTION
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = RADIOSTRING
            rowdata(1) = "RB"
            mdtTableType.Rows.Add(rowdata)

            'special radio button
            rowdata(0) = SPECIALRADIO
            rowdata(1) = "SRB"
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = CHECKBOXSTRING
            rowdata(1) = "CH"
            mdtTableType.Rows.Add(rowdata)
            'combo of numeric 
            rowdata(0) = SPECIALCOMBO
            rowdata(1) = "SCB"
            mdtTableType.Rows.Add(rowdata)

            rowdata(0) = COMBOBOXSTRING
            rowdata(1) = "CB"
            mdtTableType.Rows.Add(rowdata)

            mdtTableType.AcceptChanges()
            ' Sorting the default view by Name lists the types alphabetically in the combo,
            ' whatever order they were added in.
            mdtTableType.DefaultView.Sort = "Name"

            CmbType.DisplayMember = "Name"
            CmbType.ValueMember = "valueID"
            CmbType.DataSource = mdtTableType

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    '' fill Indicator combo
    Private Sub fillCmbIndicator()
        Dim dsMain As DataSet
        Try
            CmbIndicator.DisplayMember = "Indicator_Name"
            CmbIndicator.ValueMember = "Indicator_NId"
            ' Loads the indicators through gQuery.getIUSTable in the Indicator category and binds
            ' the first returned table, showing Indicator_Name with Indicator_NId as the value.
            dsMain = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Indicator, -1, -1))
            CmbIndicator.DataSource = dsMain.Tables(0)
            If Not IsNothing(CmbIndicator.DataSource) Then
                'Sort before usage of DefaultView. 
                'This means after binding DefaultView as DataSource
                CType(CmbIndicator.DataSource, DataTable).DefaultView.Sort = "Indicator_Name"
            End If

            ' No indicator starts selected, and CmbUnit's data source is cleared so no units from
            ' an earlier indicator remain.
            CmbIndicator.SelectedIndex = -1
            CmbUnit.DataSource = Nothing

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the type text is "Calculate" (compared without case), this hides chkRequired and shows
    ''' the formula panel. It lists the questions ordered by SNO that Rules accepts for calculation.
    ''' Each item shows "Key - IUS" and carries the Key as its tag. For any other type the formula
    ''' is cleared and the panel hidden.
    ''' </summary>
    Private Sub ShowCalculatePanel()
        Dim drv As DataRowView
        Dim lvItem As ListViewItem

        If CmbType.Text.ToUpper = "CALCULATE" Then
            Me.chkRequired.Visible = False
            ' The single column fills the list width less the vertical scrollbar and a 6-pixel
            ' margin.
            Me.lvwQuestions.Columns(0).Width = Me.lvwQuestions.Width - SystemInformation.VerticalScrollBarWidth - 6
            btnValidate.Visible = True
            pnlCalculate.Visible = True
            pnlCalculate.BringToFront()
            lvwQuestions.Items.Clear()
            gdtsDSetQuestions.Tables("Question").DefaultView.ApplyDefaultSort = True
            gdtsDSetQuestions.Tables("Question").DefaultView.Sort = "SNO"
            For Each drv In gdtsDSetQuestions.Tables("Question").DefaultView
                If Rules.IsValidAnswerTypeForCalculateType(drv("AnsType").ToString) Then
                    Select Case drv("AnsType").ToString
                        ' The CH, TB and CALCULATE cases are empty on purpose, so those answer
                        ' types are never listed even when Rules accepts them.
                        Case "CH"
                        Case "TB"
                        Case "CALCULATE"
                        Case Else
                            lvItem = New ListViewItem
                            lvItem.Text = drv("Key").ToString & " - " & drv("IUS").ToString
                            lvItem.Tag = drv("Key").ToString
                            lvwQuestions.Items.Add(lvItem)
                    End Select
                End If
            Next
        Else
            txtFormula.Text = ""
            pnlCalculate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Lists the options of the selected question. The question row is found by Key, and its Str_ID
    ''' is read as comma-separated StringTbl IDs. Each ID is looked up and shown by Display_String,
    ''' with the ID as the tag. For example, Str_ID "3,7" runs the filters "ID=3" and "ID=7" and
    ''' adds two items.
    ''' </summary>
    Private Sub lvwQuestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwQuestions.SelectedIndexChanged
        Dim lvItem As ListViewItem
        Dim strQid As String
        Dim strSelectedQuestion As String
        Dim Ids() As String
        strQid = ""
        strSelectedQuestion = ""

        ' The option list is cleared first, so clearing the selection also leaves it empty.
        lvwOptions.Items.Clear()

        If lvwQuestions.SelectedItems.Count = 0 Then
            Exit Sub
        Else
            strQid = lvwQuestions.SelectedItems(0).Tag.ToString
            ' Key is compared as quoted text, while ID below is compared unquoted as a number.
            strSelectedQuestion = gdtsDSetQuestions.Tables("Question").Select("Key='" & strQid & "'")(0).Item("Str_ID").ToString()
            If strSelectedQuestion.Length > 0 Then
                Ids = Split(strSelectedQuestion, ",")
                For Each id As String In Ids
                    strSelectedQuestion = id
                    lvItem = New ListViewItem()
                    lvItem.Text = gdtsDSetQuestions.Tables("StringTbl").Select("ID=" & strSelectedQuestion)(0).Item("Display_String").ToString()
                    lvItem.Tag = id
                    lvwOptions.Items.Add(lvItem)
                Next
            End If
        End If

    End Sub

    Private Sub lvwQuestions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwQuestions.DoubleClick
        If lvwQuestions.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Adds the question key to the end of the formula with no separator, so the operators
        ' between keys must be typed in.
        txtFormula.Text &= lvwQuestions.SelectedItems(0).Tag.ToString

    End Sub
    '' Populate Selected Option's Key Value in Formula Textbox
    Private Sub lvwOptions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwOptions.DoubleClick
        If lvwOptions.SelectedItems.Count = 0 Then
            Exit Sub
        Else
            ' Option references are written as "S" plus the string ID, for example "S7" for ID 7,
            ' which keeps them distinct from question keys.
            txtFormula.Text &= "S" & lvwOptions.SelectedItems(0).Tag.ToString
        End If

    End Sub
    Private Sub btnValidate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        Dim frm As frmValidateFormula
        Dim strSelectedQuestion As String
        Dim strFormula As String

        strSelectedQuestion = ""
        strFormula = ""

        ' A blank formula does nothing.
        If txtFormula.Text.Trim.Length = 0 Then
            Exit Sub
        End If
        ' strSelectedQuestion starts empty. The dialog opens only if it is non-blank after the
        ' parseFormula and isValidFormula calls.
        strFormula = parseFormula(Me.txtFormula.Text, strSelectedQuestion)

        If isValidFormula(strFormula, strSelectedQuestion) = False Then
            Exit Sub
        End If

        If strSelectedQuestion.Trim.Length = 0 Then
            Exit Sub
        End If

        ' The dialog gets the parsed formula and the selected question, is shown modally, and is
        ' disposed once it closes.
        frm = New frmValidateFormula
        frm.prp_SetFormula = strFormula
        frm.prp_SetSelectedQuestion = strSelectedQuestion
        frm.ShowDialog()
        frm.Dispose()


    End Sub

End Class
