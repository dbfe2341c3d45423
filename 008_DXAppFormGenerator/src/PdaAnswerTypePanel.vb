' Lets the user pick an indicator, unit and subgroup(s) plus an answer type for a question, then
' raises PassValues with the names, Gids, option IDs and limits it gathers. Load fills the type
' and indicator combos. Changing the indicator reloads units, changing the unit reloads subgroups,
' and changing the type swaps one child panel into pnlAnswerType. mbMultiTypeQuestion and
' myPdaOthersPanel are shared by these handlers and decide whether subgroups come from CmbSub or
' from the child panel's grid. Apply validates, registers each option text in the global Stringtbl
' table, raises PassValues and resets the selections. The write-only properties are read during
' Load or Apply, so they must be set before the control loads.
Imports DI5_MessageBox
Imports Infragistics.Win.UltraWinGrid

Public Class pdaAnswerTypePanel

#Region "Variables"

    ''' <summary>
    ''' Subgroups for the current indicator and unit, reloaded on every unit change and shared with
    ''' the others panel's grid.
    ''' </summary>
    Private mdtbSubGroupDtable As DataTable
    ''' <summary>
    ''' Name/valueID rows behind CmbType; valueID is the type code every handler switches on.
    ''' </summary>
    Private mdtTableType As DataTable
    ''' <summary>
    ''' True for CB, RB, CH, SRB and SCB; decides whether subgroups are read from the grid rows or
    ''' from the single CmbSub selection.
    ''' </summary>
    Private mbMultiTypeQuestion As Boolean = False

    Private WithEvents myPdaAggregatePanel As pdaAggregatePanel
    Private WithEvents myPdaFormulaPanel As PdaFormulaPanel
    Private WithEvents myPdaGridTypeQuestionsPanel As pdaGridTypeQuestionsPanel
    Private WithEvents myPdaOthersPanel As pdaOthersPanel
    Private WithEvents mypdaSubgroupPanel As pdaSubgroupPanel

    ''' <summary>
    ''' These three flags only matter when fillTypeCombo runs at Load; ForGridTypeQuestions clears
    ''' them together.
    ''' </summary>
    Private addCalculateType As Boolean = True
    Private addAggregateType As Boolean = True
    Private addGridType As Boolean = True

    ''' <summary>
    ''' Sent unchanged as the QNumber argument of PassValues.
    ''' </summary>
    Private msSeletedKey As String = String.Empty
    Private mbShowApplyButton As Boolean = True
    Private gridTypeQuestion As Boolean = False

#End Region

    ''' <summary>
    ''' Callers receive values by position: BtnApply_Click passes its option ID list as str_ID, the
    ''' question key as QNumber and the formula as sDataValue.
    ''' </summary>
    Public Delegate Sub PassValuesEventHandler(ByVal IndicatorName As String, ByVal IndicatorGid As String, ByVal UnitName As String, _
                                                ByVal UnitGid As String, ByVal SubgroupName As String, ByVal Subgroupgid As String, _
                                                ByVal Type As String, ByVal bMultiTypeQuestion As Boolean, ByVal str_ID As String, _
                                                ByVal QNumber As String, ByVal sDataValue As String, ByVal sMaxValue As String, _
                                                ByVal sMinValue As String, ByVal sDefaultValue As String)

    Public Event PassValues As PassValuesEventHandler

    Public Delegate Sub CloseFormEventHandler()
    ''' <summary>
    ''' Raised by the OK button after Apply has run.
    ''' </summary>
    Public Event CloseForm As CloseFormEventHandler

    Public WriteOnly Property QuestionKey() As String
        Set(ByVal value As String)
            msSeletedKey = value
        End Set
    End Property

    Public WriteOnly Property ShowApplyButton() As Boolean
        Set(ByVal value As Boolean)
            mbShowApplyButton = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Load, because fillTypeCombo reads these flags only once. True drops
    ''' CALCULATE, AGGREGATE, Grid Type and the radio/checkbox types, leaving TB, TBN, CB and SCB.
    ''' </summary>
    Public WriteOnly Property ForGridTypeQuestions() As Boolean
        Set(ByVal value As Boolean)
            gridTypeQuestion = value
            addCalculateType = (value = False)
            addAggregateType = (value = False)
            addGridType = (value = False)
        End Set
    End Property

    Private Sub pdaAnswerTypePanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim sSQL As String = ""
            Dim bSubgroupTableEmpty As Boolean = False
            ' With Apply hidden, OK takes Cancel's position and Cancel takes Apply's old position,
            ' so the buttons close the gap.
            If mbShowApplyButton = False Then
                BtnApply.Visible = False
                Dim Point As Point = BtnApply.Location
                btnok.Location = BtnCancel.Location
                BtnCancel.Location = Point
            End If
            fillTypeCombo()
            fillCmbIndicator()

            ' Setting the display text selects the Textbox row, so the type handler builds the
            ' others panel for TB.
            CmbType.Text = "Textbox"

            ApplyLanguageSettings()

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on SelectedValueChanged despite its name, and fills the unit combo with the units of
    ''' the chosen indicator.
    ''' </summary>
    Private Sub CmbIndicator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbIndicator.SelectedValueChanged
        Try
            gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Unit, CmbIndicator.SelectedValue, -1)).Tables(0).DefaultView.Sort = "Unit_Name"
            CmbUnit.DisplayMember = "Unit_Name"
            CmbUnit.ValueMember = "Unit_NId"
            CmbUnit.DataSource = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Unit, CmbIndicator.SelectedValue, -1)).Tables(0)
            ' Leaves no unit chosen, so bValidate forces an explicit pick.
            CmbUnit.SelectedIndex = -1
            setIndicatorUnitAndSubgroupNids()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads subgroups for the indicator and unit pair. Multi-choice types feed them to the
    ''' others panel grid. Single-choice types, and CB/RB, list them in CmbSub.
    ''' </summary>
    Private Sub CmbUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbUnit.SelectedIndexChanged
        Try
            mdtbSubGroupDtable = New DataTable
            mdtbSubGroupDtable = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Subgroup, CmbIndicator.SelectedValue, CmbUnit.SelectedValue)).Tables(0)
            If mbMultiTypeQuestion Then
                If Not IsNothing(myPdaOthersPanel) Then
                    myPdaOthersPanel.FillSubgroupGrid(mdtbSubGroupDtable)
                End If
                ' CB and RB also keep one subgroup in CmbSub alongside the option grid; CH, SRB
                ' and SCB rely on the grid only.
                If (CStr(CmbType.SelectedValue) = "CB") Or (CStr(CmbType.SelectedValue) = "RB") Then
                    mdtbSubGroupDtable.DefaultView.Sort = "SubGroup_Val"
                    CmbSub.DisplayMember = "SubGroup_Val"
                    CmbSub.ValueMember = "Subgroup_Val_NId"
                    CmbSub.DataSource = mdtbSubGroupDtable
                    CmbSub.SelectedIndex = -1
                    ' Grid rows refer to subgroups of the previous unit, so they are cleared.
                    If Not myPdaOthersPanel.mdtbGridTable Is Nothing Then
                        myPdaOthersPanel.mdtbGridTable.Rows.Clear()
                    End If
                End If
            Else
                mdtbSubGroupDtable.DefaultView.Sort = "SubGroup_Val"
                CmbSub.DisplayMember = "SubGroup_Val"
                CmbSub.ValueMember = "Subgroup_Val_NId"
                CmbSub.DataSource = mdtbSubGroupDtable
                CmbSub.SelectedIndex = -1
                If Not IsNothing(myPdaOthersPanel) AndAlso Not myPdaOthersPanel.mdtbGridTable Is Nothing Then
                    myPdaOthersPanel.mdtbGridTable.Rows.Clear()
                End If
            End If
            setIndicatorUnitAndSubgroupNids()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub CmbSub_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSub.SelectedValueChanged
        setIndicatorUnitAndSubgroupNids()
    End Sub

    ''' <summary>
    ''' Drops every child panel and builds the one for the chosen type. Calling the unit handler at
    ''' the end loads the current subgroups into the new panel.
    ''' </summary>
    Private Sub CmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbType.SelectedIndexChanged

        btnValidate.Visible = False
        DisposeAllControls()
        mbMultiTypeQuestion = False
        CmbSub.Enabled = True
        Dim bCanLoadSubgroupPanel As Boolean
        Dim bCanLoadAnswerPanel As Boolean
        Dim bCanLoadTextQuestions As Boolean
        Dim bCanLoadMultipleChoiceQs As Boolean
        ' CmbType's value is the valueID code, such as "TB" or "GRID_TYPE", not the display name.
        Select Case CmbType.SelectedValue.ToString
            Case "CALCULATE"
                myPdaFormulaPanel = New PdaFormulaPanel
                myPdaFormulaPanel.Dock = DockStyle.Fill
                pnlAnswerType.Controls.Add(myPdaFormulaPanel)

            Case "AGGREGATE"
                DisposeControl(myPdaAggregatePanel)
                myPdaAggregatePanel = New pdaAggregatePanel
                myPdaAggregatePanel.Dock = DockStyle.Fill
                pnlAnswerType.Controls.Add(myPdaAggregatePanel)

            Case "GRID_TYPE"
                DisposeControl(myPdaGridTypeQuestionsPanel)
                myPdaGridTypeQuestionsPanel = New pdaGridTypeQuestionsPanel
                myPdaGridTypeQuestionsPanel.Dock = DockStyle.Fill
                pnlAnswerType.Controls.Add(myPdaGridTypeQuestionsPanel)

            ' The remaining codes all share pdaOthersPanel; the two flags passed to its
            ' constructor choose whether it shows the subgroup grid and the answer section.
            Case Else
                DisposeControl(myPdaOthersPanel)
                bCanLoadSubgroupPanel = False
                bCanLoadMultipleChoiceQs = False
                bCanLoadTextQuestions = False
                bCanLoadAnswerPanel = False
                Select Case CmbType.SelectedValue.ToString
                    Case "TB", "TBN"
                        'Single Choice Question with normal text values
                        CmbSub.Enabled = True
                    Case "CB", "RB"
                        'Multiple Choice Question with normal Text Values
                        mbMultiTypeQuestion = True
                        bCanLoadSubgroupPanel = True
                        bCanLoadMultipleChoiceQs = True
                        bCanLoadTextQuestions = True
                        CmbSub.Enabled = True

                    ' CmbSub is disabled because these types take each option's subgroup from its
                    ' grid row.
                    Case "CH", "SRB", "SCB"
                        'MultipleChoiceQuestions with Numeric and Text Values
                        mbMultiTypeQuestion = True
                        bCanLoadSubgroupPanel = True
                        bCanLoadMultipleChoiceQs = True
                        bCanLoadTextQuestions = True
                        bCanLoadAnswerPanel = True
                        CmbSub.Enabled = False
                End Select
                ' For TB/TBN both flags stay False; CB/RB get the subgroup grid only; CH/SRB/SCB
                ' get both sections.
                myPdaOthersPanel = New pdaOthersPanel(bCanLoadSubgroupPanel, bCanLoadAnswerPanel)
                myPdaOthersPanel.AnswerType = CmbType.SelectedValue.ToString
                myPdaOthersPanel.Dock = DockStyle.Fill
                pnlAnswerType.Controls.Add(myPdaOthersPanel)

        End Select
        ' Called directly so the new panel receives the subgroup table and the current NIds
        ' without waiting for a unit change.
        CmbUnit_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Validates the form, resolves the selections to Gids, turns grid options into Stringtbl IDs,
    ''' works out the formula and default value, raises PassValues, and resets the form.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        Try
            Dim indicatorText As String = ""
            Dim indicatorGid As String = ""
            Dim unitText As String = ""
            Dim unitGid As String = ""
            Dim subgroupText As String = ""
            Dim subgroupGid As String = ""
            Dim str_DataValue As String = ""
            Dim sDefaultValue As String = ""

            If bValidate() = False Then Exit Sub
            indicatorGid = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Indicator, CmbIndicator.SelectedValue))
            unitGid = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Unit, CmbUnit.SelectedValue))

            If mbMultiTypeQuestion Then

                ' Multi-choice path: each grid row supplies an option text in cell 1 and a
                ' subgroup in cell 2.
                Dim arrOptions, arrValues As String()
                Dim g As UltraGrid = myPdaOthersPanel.PdaSubgroupPanel1.grdSubGroup
                Dim rowSubgroupGid As String = ""
                For Iterator As Integer = 0 To myPdaOthersPanel.mdtbGridTable.Rows.Count - 1
                    ' Cell 2 shows the subgroup's display text; the column's ValueList maps it
                    ' back to its data value, which is then resolved to a Gid.
                    rowSubgroupGid = gDBConnection.ExecuteScalar(gQuery.getGUId( _
                    Query.eCategory.Subgroup, myPdaOthersPanel.PdaSubgroupPanel1.grdSubGroup.DisplayLayout.Bands(0).Columns(2).ValueList.GetValue( _
                    myPdaOthersPanel.PdaSubgroupPanel1.grdSubGroup.Rows(Iterator).Cells(2).Text, 0)))
                    ' Builds parallel "{{~}}"-joined lists; rows "Yes" and "No" give subgroupText
                    ' "Yes{{~}}No", and a missing Gid becomes an empty entry so positions stay
                    ' aligned.
                    If subgroupText.Length = 0 Then
                        subgroupGid = IIf(rowSubgroupGid Is Nothing, "", rowSubgroupGid)
                        subgroupText = g.Rows(Iterator).Cells(1).Text
                    Else
                        subgroupGid = subgroupGid & "{{~}}" & IIf(rowSubgroupGid Is Nothing, "", rowSubgroupGid)
                        subgroupText = subgroupText & "{{~}}" & g.Rows(Iterator).Cells(1).Text
                    End If
                    rowSubgroupGid = ""
                Next
                g = Nothing

                ' Splitting both lists gives arrays whose indexes pair each option text with its
                ' subgroup Gid.
                arrOptions = Split(subgroupText, "{{~}}")
                arrValues = Split(subgroupGid, "{{~}}")
                For Iterator As Integer = 0 To arrOptions.Length - 1
                    Dim drow As DataRow
                    Dim drowSub As DataRow
                    ' Three cases per option: new text adds a row; matching text and Gid reuses
                    ' its ID; matching text with another Gid reuses the row and overwrites its Gid
                    ' when one is known.
                    If arrOptions(Iterator).Length <> 0 Then
                        If gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(arrOptions(Iterator)) & "'").Length = 0 Then
                            drow = gdtsDSetQuestions.Tables("Stringtbl").NewRow()
                            drow.Item(1) = arrOptions(Iterator)
                            drow.Item(2) = arrValues(Iterator)
                            gdtsDSetQuestions.Tables("Stringtbl").Rows.Add(drow)

                            If str_DataValue.Length > 0 Then
                                ' A new row's ID is taken as the row count after the add, so the
                                ' third stored string gets 3; IDs join with commas, for example
                                ' "3,7".
                                str_DataValue = str_DataValue & "," & gdtsDSetQuestions.Tables("Stringtbl").Rows.Count
                            Else
                                str_DataValue = gdtsDSetQuestions.Tables("Stringtbl").Rows.Count.ToString
                            End If
                            gdtsDSetQuestions.Tables("Stringtbl").AcceptChanges()
                        Else
                            ' removeQuotes is applied before the text is embedded in a Select
                            ' filter string.
                            If gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrValues(Iterator) & "' And Display_String = '" & removeQuotes(arrOptions(Iterator)) & "'").Length <> 0 Then
                                If str_DataValue.Length > 0 Then
                                    str_DataValue = str_DataValue & "," & gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrValues(Iterator) & "' And Display_String = '" & removeQuotes(arrOptions(Iterator)) & "'")(0).Item(0)
                                Else
                                    str_DataValue = gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrValues(Iterator) & "' And Display_String = '" & removeQuotes(arrOptions(Iterator)) & "'")(0).Item(0)
                                End If
                            Else
                                drowSub = gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(arrOptions(Iterator)) & "'")(0)
                                If arrValues(Iterator).Length > 0 Then
                                    drowSub.Item(2) = arrValues(Iterator)
                                    gdtsDSetQuestions.Tables("Stringtbl").AcceptChanges()
                                End If
                                If str_DataValue.Length > 0 Then
                                    str_DataValue = str_DataValue & "," & drowSub.Item(0)
                                Else
                                    str_DataValue = drowSub.Item(0)
                                End If
                            End If

                        End If
                    End If
                Next
                ' The option lists are now encoded in str_DataValue. Only CB/RB send one subgroup,
                ' taken from CmbSub; CH, SRB and SCB send empty subgroup values.
                subgroupText = ""
                subgroupGid = ""
                If CStr(CmbType.SelectedValue) = "CB" Or CStr(CmbType.SelectedValue) = "RB" Then 'Radio Button has a Subgroup value
                    subgroupGid = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Subgroup, CmbSub.SelectedValue))
                    subgroupText = CmbSub.Text
                End If
            Else
                ' Single-choice types resolve just the CmbSub selection to a Gid.
                subgroupGid = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Subgroup, CmbSub.SelectedValue))
                subgroupText = CmbSub.Text
            End If

            Dim strFormula As String = ""
            If CStr(CmbType.SelectedValue).ToUpper = "CALCULATE" Then
                ' The formula text goes through the formula panel's parser before it is sent.
                strFormula = myPdaFormulaPanel.parseFormula(myPdaFormulaPanel.txtFormula.Text.Trim, Nothing)
            End If
            If CStr(CmbType.SelectedValue).ToUpper = "AGGREGATE" Then
                strFormula = myPdaAggregatePanel.txtAggFormula.Text
            End If
            Select Case CmbType.SelectedValue.ToString.ToUpper
                Case "TBN", "TB"
                    'Single Choice Question with normal text values
                    sDefaultValue = myPdaOthersPanel.txtDefaultValue.Text
                ' The default value is the Stringtbl ID of the first grid row flagged
                ' Default_Value, matched by its Name text; with no flagged row or no match it
                ' stays empty.
                Case "CH", "CB", "RB", "SRB", "SCB"
                    Dim strwhere() As DataRow
                    If myPdaOthersPanel.mdtbGridTable.Select("Default_Value=True").Length > 0 Then
                        strwhere = gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(myPdaOthersPanel.mdtbGridTable.Select("Default_Value=True")(0)("Name")) & "'")
                        If strwhere.Length > 0 Then
                            sDefaultValue = strwhere(0)("ID").ToString
                        End If
                    End If
                Case Else
                    sDefaultValue = ""
            End Select
            RaiseEvent PassValues(CmbIndicator.Text, indicatorGid, CmbUnit.Text, unitGid, subgroupText, subgroupGid, CmbType.SelectedValue, mbMultiTypeQuestion, str_DataValue, msSeletedKey, strFormula, myPdaOthersPanel.txtMaximum.Text, myPdaOthersPanel.txtMinimum.Text, sDefaultValue)
            ' Clears the selections so the control is ready for the next question.
            refreshForm()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates before applying so an invalid form neither applies nor closes. Apply handles its
    ''' own exceptions, so CloseForm is raised once validation passes.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        If bValidate() = False Then Exit Sub
        BtnApply_Click(Nothing, Nothing)
        RaiseEvent CloseForm()
    End Sub

    ''' <summary>
    ''' Called before each type switch so only the newly built panel stays in pnlAnswerType.
    ''' </summary>
    Private Sub DisposeAllControls()
        Try
            DisposeControl(myPdaAggregatePanel)
            DisposeControl(myPdaFormulaPanel)
            DisposeControl(myPdaGridTypeQuestionsPanel)
            DisposeControl(mypdaSubgroupPanel)
            DisposeControl(myPdaOthersPanel)
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
    Private Sub DisposeControl(ByVal ctrl As Control)
        Try
            If Not IsNothing(ctrl) Then
                ctrl.Dispose()
                ctrl = Nothing
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pushes the current indicator, unit and subgroup NIds into the others panel, using "" where a
    ''' combo has no selection; without that panel it does nothing.
    ''' </summary>
    Private Sub setIndicatorUnitAndSubgroupNids()
        Try
            If Not IsNothing(myPdaOthersPanel) Then
                If Not IsNothing(CmbIndicator.SelectedValue) Then
                    myPdaOthersPanel.IndicatorNid = CmbIndicator.SelectedValue
                Else
                    myPdaOthersPanel.IndicatorNid = ""
                End If

                If Not IsNothing(CmbUnit.SelectedValue) Then
                    myPdaOthersPanel.UnitNid = CmbUnit.SelectedValue
                Else
                    myPdaOthersPanel.UnitNid = ""
                End If

                If Not IsNothing(CmbSub.SelectedValue) Then
                    myPdaOthersPanel.SubgroupValNid = CmbSub.SelectedValue
                Else
                    myPdaOthersPanel.SubgroupValNid = ""
                End If
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the type list. Codes TB, TBN, CB and SCB are always listed; the other codes depend on
    ''' the ForGridTypeQuestions flags. The DefaultView sort orders the list by display name.
    ''' </summary>
    Private Sub fillTypeCombo()
        ' Two elements, Name and valueID, reused for every row; each Rows.Add copies the current
        ' values into a new row.
        Dim strArr(1) As String
        Try
            mdtTableType = New DataTable
            mdtTableType.Columns.Add("Name", GetType(System.String))
            mdtTableType.Columns.Add("valueID", GetType(System.String))

            strArr(0) = "Textbox"
            strArr(1) = "TB"
            mdtTableType.Rows.Add(strArr)

            strArr(0) = "Numeric TextBox"
            strArr(1) = "TBN"
            mdtTableType.Rows.Add(strArr)

            If addCalculateType Then
                strArr(0) = "CALCULATE"
                strArr(1) = "CALCULATE"
                mdtTableType.Rows.Add(strArr)
            End If

            If addAggregateType Then
                strArr(0) = "AGGREGATE"
                strArr(1) = "AGGREGATE"
                mdtTableType.Rows.Add(strArr)
            End If

            If addGridType Then
                strArr(0) = "Grid Type"
                strArr(1) = "GRID_TYPE"
                mdtTableType.Rows.Add(strArr)
            End If

            If gridTypeQuestion = False Then
                strArr(0) = "Radio – Text"
                strArr(1) = "RB"
                mdtTableType.Rows.Add(strArr)

                strArr(0) = "Radio – Numeric"
                strArr(1) = "SRB"
                mdtTableType.Rows.Add(strArr)

                strArr(0) = "Checkbox"
                strArr(1) = "CH"
                mdtTableType.Rows.Add(strArr)
            End If

            strArr(0) = "ComboBox – Text"
            strArr(1) = "CB"
            mdtTableType.Rows.Add(strArr)

            strArr(0) = "ComboBox – Numeric"
            strArr(1) = "SCB"
            mdtTableType.Rows.Add(strArr)

            mdtTableType.AcceptChanges()
            mdtTableType.DefaultView.Sort = "Name" 'For sorting of ComboBox items
            CmbType.DisplayMember = "Name"
            CmbType.ValueMember = "valueID"
            CmbType.DataSource = mdtTableType
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every indicator, sorted by name, with none selected, and empties the unit combo until
    ''' an indicator is chosen.
    ''' </summary>
    Private Sub fillCmbIndicator()
        Try

            CmbIndicator.DisplayMember = "Indicator_Name"
            CmbIndicator.ValueMember = "Indicator_NId"
            Dim dstgrid As DataSet = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Indicator, -1, -1))
            CmbIndicator.DataSource = dstgrid.Tables(0)
            If Not IsNothing(CmbIndicator.DataSource) Then
                CType(CmbIndicator.DataSource, DataTable).DefaultView.Sort = "Indicator_Name"
            End If

            CmbIndicator.SelectedIndex = -1
            CmbUnit.DataSource = Nothing
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure with a warning: indicator,
    ''' unit, subgroup source, formula, numeric range, default value.
    ''' </summary>
    Private Function bValidate() As Boolean
        If CmbIndicator.SelectedValue Is Nothing Then
            showMsg(MessageStrings.Select_Indicator, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        If CmbUnit.SelectedValue Is Nothing Then
            showMsg(MessageStrings.Select_Unit, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        Select Case CmbType.SelectedValue.ToString.ToUpper
            ' These types take subgroups only from the grid: it needs at least one row. When it
            ' has three columns, each row needs both an option text and a subgroup.
            Case "SCB", "SRB", "CH"
                Dim g As UltraGrid = myPdaOthersPanel.PdaSubgroupPanel1.grdSubGroup
                If g.Rows.Count = 0 Then
                    showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                Else
                    If g.DisplayLayout.Bands(0).Columns.Count = 3 Then
                        For iterator As Integer = 0 To g.Rows.Count - 1
                            Dim row As UltraGridRow = g.Rows(iterator)
                            If (row.Cells(1).Text.Trim = "") Or (row.Cells(2).Text.Trim = "") Then
                                showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                                Return False
                            End If
                            row = Nothing
                        Next
                    End If
                End If
                g = Nothing
            ' Every other type, including CB and RB, needs a CmbSub selection here.
            Case Else
                If CmbSub.SelectedValue Is Nothing Then
                    showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
        End Select
        ' CB and RB also need grid rows, but only the option text in cell 1 is checked.
        If (CmbType.SelectedValue.ToString = "RB") Or (CmbType.SelectedValue.ToString = "CB") Then
            Dim g As UltraGrid = myPdaOthersPanel.PdaSubgroupPanel1.grdSubGroup
            If (g.Rows.Count = 0) Then
                showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            Else
                For iterator As Integer = 0 To g.Rows.Count - 1
                    Dim row As UltraGridRow = g.Rows(iterator)
                    If (row.Cells(1).Text.Trim = "") Then
                        showMsg(MessageStrings.Select_SubGroup, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                    row = Nothing
                Next
            End If
            g = Nothing
        End If
        If CmbType.SelectedValue.ToString = "CALCULATE" Then
            If myPdaFormulaPanel.txtFormula.Text.Trim.Length = 0 Then
                showMsg(MessageStrings.Invalid_Formula, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If

        ' Only the numeric textbox checks its minimum/maximum range.
        If CmbType.SelectedValue.ToString.ToUpper = "TBN" Then
            If myPdaOthersPanel.IsValidRange() = False Then
                showMsg(MessageStrings.Invalid_Selections, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If
        Select Case (CmbType.SelectedValue.ToString.ToUpper)
            Case "CH", "CB", "SCB", "RB", "SRB"
                If myPdaOthersPanel.IsValidDefaultValue() = False Then
                    showMsg(MessageStrings.Invalid_Default_Value, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Reselects the textbox type, which rebuilds the others panel, and clears all three selection
    ''' combos.
    ''' </summary>
    Private Sub refreshForm()
        CmbType.Text = "TextBox"
        CmbIndicator.SelectedIndex = -1
        CmbUnit.SelectedIndex = -1
        CmbSub.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Refills the form from a "{{~}}"-delimited string whose indexes match the PassValues argument
    ''' positions: 1 indicator Gid, 3 unit Gid, 5 subgroup Gid, 6 type code, 8 ID list, 11 maximum,
    ''' 12 minimum, 13 default. An empty string does nothing; too few fields throw and are shown as
    ''' an error.
    ''' </summary>
    Public Sub SetValues(ByVal selectedCellValue As String)
        Dim indicatorGid As String = String.Empty
        Dim bTextTypeOfQ As Boolean = True
        Dim bNumericTypeOfQ As Boolean = True
        Try
            If selectedCellValue.Length > 0 Then
                Dim str() As String = Split(selectedCellValue, "{{~}}")
                indicatorGid = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Indicator, str(1)))
                CmbIndicator.Text = indicatorGid

                indicatorGid = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Unit, str(3)))
                CmbUnit.Text = indicatorGid

                ' Setting CmbType.Text runs the type handler and rebuilds myPdaOthersPanel, so the
                ' panel is filled only after this step.
                Select Case str(6).ToUpper
                    Case "TB"
                        CmbType.Text = "Textbox"
                        bTextTypeOfQ = False
                    Case "TBN"
                        CmbType.Text = "Numeric TextBox"
                        bTextTypeOfQ = False
                    Case "CH"
                        CmbType.Text = "Checkbox"
                        bNumericTypeOfQ = False
                    Case "CB"
                        CmbType.Text = "ComboBox – Text"
                    Case "SCB"
                        CmbType.Text = "ComboBox – Numeric"
                        bNumericTypeOfQ = False
                    Case "RB"
                        CmbType.Text = "Radio – Text"
                    Case "SRB"
                        CmbType.Text = "Radio – Numeric"
                        bNumericTypeOfQ = False
                End Select
                ' TB and TBN skip the option grid; CB and RB fill both the grid and CmbSub.
                If bTextTypeOfQ Then
                    ' Field 8 is the comma list of Stringtbl IDs; field 13 marks the default
                    ' option.
                    myPdaOthersPanel.SetValueInSubgroupGrid(Split(str(8).ToString, ","), str(13))
                End If
                ' CH, SCB and SRB skip this step because their subgroups come from the grid rows.
                If bNumericTypeOfQ Then
                    indicatorGid = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, str(5)))
                    If IsNothing(indicatorGid) Then indicatorGid = ""
                    CmbSub.Text = indicatorGid
                    myPdaOthersPanel.txtDefaultValue.Text = str(13)
                End If
                myPdaOthersPanel.txtMaximum.Text = str(11)
                myPdaOthersPanel.txtMinimum.Text = str(12)

            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads label texts and button tooltips from the language file by key, and mirrors the panels
    ''' and combos when RTL is set.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim objXmlDocument As New Xml.XmlDocument
        Dim toolTip1 As New ToolTip
        objXmlDocument = GetLanguageFile()
        LblIndicator.Text = GetLngString(objXmlDocument, "INDICATOR")
        LblSubgroup.Text = GetLngString(objXmlDocument, "SUBGROUP")
        LblType.Text = GetLngString(objXmlDocument, "TYPE")
        LblUnit.Text = GetLngString(objXmlDocument, "UNIT")
        toolTip1.SetToolTip(BtnApply, GetLngString(objXmlDocument, "APPLY"))
        toolTip1.SetToolTip(BtnCancel, GetLngString(objXmlDocument, "CANCEL"))
        toolTip1.SetToolTip(btnok, GetLngString(objXmlDocument, "OK"))
        toolTip1.SetToolTip(btnValidate, GetLngString(objXmlDocument, "VALIDATE"))

        Panel1.Mirrored = RTL
        pnlAnswerType.Mirrored = RTL
        pnlButtons.Mirrored = RTL

        If RTL = True Then
            CmbIndicator.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbSub.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbType.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbUnit.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
    End Sub

End Class
