' Loads, edits and hands back one survey question: the user picks an indicator, unit, subgroup and
' answer type, and for option-style types a list of display strings. On Load the form fills its
' combos and, when a key has been set, copies the matching row of gdtsDSetQuestions into the
' controls. The combos cascade: an indicator change reloads units, a unit change reloads
' subgroups, and a type change sets the multi-type flags and then re-runs the unit handler. Apply
' validates, registers option strings in StringTbl and raises PassValues. OK runs Apply and then
' closes. msSeletedKey, mbMultiTypeQuestion and mdtbGridTable are state that these handlers share.
Imports GaltaRio.Lib.DI_LibDAL.UTILITY
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports DI5_MessageBox

Partial Public Class FrmSelectIUS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "  Constants "
#End Region

#Region "  Varibles Declaration  "
#End Region

#Region "  Events  "
#End Region

#Region "  Controls  "
#End Region

#Region "  Properties  "
    ''' <summary>
    ''' Stores the key of the question to edit. Load reads it only once, so it has to be set before
    ''' the form loads; an empty key means a new question.
    ''' </summary>
    Public WriteOnly Property prp_id() As String
        Set(ByVal value As String)
            msSeletedKey = value
        End Set
    End Property

    ''' <summary>
    ''' Load reads this flag, so it must be set before the form is shown; False hides Apply and
    ''' rearranges the other two buttons.
    ''' </summary>
    Public WriteOnly Property prp_showApplyButton() As Boolean
        Set(ByVal bValue As Boolean)
            mbShowApplyButton = bValue
        End Set
    End Property

#End Region

#Region " Form  Events  "

    Private Sub FrmSelectIUS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires every time the form regains focus, so user preferences are reapplied on
        ' each activation, not only on the first.
        Call applyUserPrefrences()
    End Sub
    'OnLoad
    Private Sub FrmSelectIUS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The whole load runs inside one Try; any exception is reported through showErrorMessage
        ' and the remaining setup steps are skipped.
        Try
            Dim QuestionsTable() As DataRow
            Dim sFormula As String = ""
            Dim bAggregate As Boolean = False
            'HANDLE  Edit case
            If mbShowApplyButton = False Then
                BtnApply.Visible = False
                ' With Apply hidden, OK moves to Cancel's old spot and Cancel moves to where Apply
                ' was, so no gap is left in the button row.
                Dim oldPoint As New Point
                oldPoint = Me.BtnApply.Location
                Me.btnok.Location = Me.BtnCancel.Location
                Me.BtnCancel.Location = oldPoint
            End If

            ' These defaults are for a new question; the edit branch below overwrites them from
            ' the stored row.
            chkRequired.Checked = True
            chkRequired.Visible = True
            fillTypeCombo()
            fillHeader()
            fillCmbIndicator()
            CmbType.Text = "TextBox"
            txtDefaultValue.Text = ""

            ' A non-empty key means edit mode. The key is placed inside quotes in the filter
            ' string; if no row matches, indexing (0) throws and the outer Catch reports it.
            If msSeletedKey.Length <> 0 Then
                Dim bMultypeQuestion As Boolean = False
                'Modifications

                Dim drQuestionToEdit As DataRow = [Global].gdtsDSetQuestions.Tables("question").Select("Key = '" & msSeletedKey & "'")(0)
                ' A row with no indicator id ends Load here, so the panel, min/max and
                ' grid-control setup further down does not run for it.
                If IsDBNull(drQuestionToEdit.Item("I_Gid")) Then
                    Exit Sub
                End If


                ' The same local Text is reused for each lookup: a scalar query is run on the
                ' stored id, and its result is assigned as the combo's text.
                Dim Text As String = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Indicator, drQuestionToEdit.Item("I_Gid")))
                CmbIndicator.Text = Text

                Text = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Unit, drQuestionToEdit.Item("U_Gid")))
                CmbUnit.Text = Text

                ' Q_Txt is stored with a "Q" prefix, e.g. "Q12" becomes "12"; Replace removes
                ' every Q in the string, not only the first.
                txtQuestionNumber.Text = Replace(drQuestionToEdit.Item("Q_Txt"), "Q", "")

                If drQuestionToEdit.Item("Q_Header").ToString <> "" Then
                    ' Q_Header is placed unquoted in the filter as a numeric ID; column 1 of the
                    ' first matching HeaderTbl row supplies the header text.
                    cmbHeader.Text = [Global].gdtsDSetQuestions.Tables("HeaderTbl").Select("ID = " & drQuestionToEdit.Item("Q_Header"))(0)(1)
                End If

                TxtText.Text = drQuestionToEdit.Item("IUS").ToString

                ' CBool throws on a DBNull Required value, which would end Load through the outer
                ' Catch.
                chkRequired.Checked = CBool(drQuestionToEdit.Item("Required"))

                ' The stored AnsType code decides the type shown and whether bMultypeQuestion
                ' makes the option list below load from str_Id.
                Select Case drQuestionToEdit.Item("AnsType")
                    Case "TB", "TBN"
                        bMultypeQuestion = False
                        ' Only TBN restores the stored Max and Min; plain TB hides those fields.
                        If drQuestionToEdit.Item("AnsType").ToString.ToUpper = "TBN" Then
                            CmbType.Text = NUMERICTEXTBOX
                            txtMaximum.Text = drQuestionToEdit.Item("Max").ToString
                            txtMinimum.Text = drQuestionToEdit.Item("Min").ToString
                        Else
                            Call HideMinAndMax(True)
                            CmbType.Text = TEXTBOXSTRING
                        End If
                        txtDefaultValue.Text = drQuestionToEdit.Item("Default_Value").ToString
                        Text = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, drQuestionToEdit.Item("S_Gid")))
                        CmbSub.Text = Text


                    ' CB and RB also restore their single subgroup into CmbSub. CH, SCB and SRB do
                    ' not, which matches the type handler disabling CmbSub for those three.
                    Case "CB"
                        bMultypeQuestion = True
                        CmbType.Text = COMBOBOXSTRING
                        Text = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, drQuestionToEdit.Item("S_Gid")))
                        CmbSub.Text = Text

                    Case "RB"
                        bMultypeQuestion = True
                        CmbType.Text = RADIOSTRING
                        Text = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, drQuestionToEdit.Item("S_Gid")))
                        CmbSub.Text = Text

                    Case "CH"
                        CmbType.Text = CHECKBOXSTRING
                        bMultypeQuestion = True

                    Case "SCB"
                        CmbType.Text = SPECIALCOMBO
                        bMultypeQuestion = True

                    Case "SRB"
                        CmbType.Text = SPECIALRADIO
                        bMultypeQuestion = True

                    Case "CALCULATE"
                        bMultypeQuestion = False
                        CmbType.Text = "Calculate"
                        Text = CStr(gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, drQuestionToEdit.Item("S_Gid")))).ToString
                        CmbSub.Text = Text
                        ' Data_Value loses every single quote and is cut at the first "@@@", e.g.
                        ' "'Q1'+'Q2'@@@x" gives "Q1+Q2". If "@@@" is absent, IndexOf returns -1
                        ' and Substring throws, which the outer Catch reports.
                        sFormula = drQuestionToEdit.Item("Data_Value").ToString
                        If sFormula.Trim.Length > 0 Then
                            sFormula = sFormula.Replace("'", "")
                            sFormula = sFormula.Substring(0, sFormula.IndexOf("@@@"))
                            txtFormula.Text = sFormula.Trim
                        End If
                    Case "AGGREGATE"
                        bMultypeQuestion = False
                        CmbType.Text = "Aggregate"
                        Text = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, drQuestionToEdit.Item("S_Gid")))
                        CmbSub.Text = Text
                        ' For aggregates the raw Data_Value is kept in sFormula and only flagged
                        ' here; it is parsed after the panels are shown below.
                        sFormula = drQuestionToEdit.Item("Data_Value").ToString
                        bAggregate = True

                    Case GRIDTYPEQUESTION
                        bMultypeQuestion = False
                        ' A grid question keeps a reference to its per-grid temp table, named from
                        ' Grid_ID, and selects the grid's rows from GridTypeTable.
                        mdtbTempGridTypeQuestionsTable = gdtsDSetQuestions.Tables("Temp_GridTypeTable_" & drQuestionToEdit.Item("Grid_ID").ToString)
                        CmbType.Text = GRIDTYPEQUESTION
                        QuestionsTable = gdtsDSetQuestions.Tables("GridTypeTable").Select("Grid_ID='" & drQuestionToEdit.Item("Grid_ID").ToString & "'")
                End Select

                If bMultypeQuestion Then

                    ' str_Id is a comma list of StringTbl IDs. Each ID becomes an option row:
                    ' column 0 False, column 1 the display string, column 2 the looked-up subgroup
                    ' value, column 3 True only when the ID equals Default_Value. For example,
                    ' "4,7," with default "7" gives two rows, the second marked as default; the
                    ' empty trailing entry is skipped by the length check.
                    Dim arrbyte() As String = Split(drQuestionToEdit.Item("str_Id"), ",")

                    For i As Integer = 0 To arrbyte.Length - 1
                        If arrbyte(i).Length <> 0 Then
                            Dim SGId As String = gDBConnection.ExecuteScalar(gQuery.getNId(Query.eCategory.Subgroup, gdtsDSetQuestions.Tables("StringTbl").Select("ID = " & arrbyte(i))(0).Item(2).ToString))
                            Dim drGrid As DataRow = mdtbGridTable.NewRow
                            drGrid(0) = False
                            drGrid(1) = gdtsDSetQuestions.Tables("StringTbl").Select("ID = " & arrbyte(i))(0).Item(1)
                            drGrid(2) = SGId
                            If drQuestionToEdit.Item("Default_Value").ToString = arrbyte(i) Then
                                drGrid(3) = True
                            Else
                                drGrid(3) = False
                            End If
                            mdtbGridTable.Rows.Add(drGrid)
                        End If
                    Next
                End If

            End If

            ' The validate button starts hidden; the type handler hides it again on every change.
            btnValidate.Visible = False


            ' The panels are chosen from CmbType, so these calls must come after the edit branch
            ' has set the type.
            Call ShowCalculatePanel()
            Call ShowPanelAggType()

            ' An aggregate formula is parsed only when it contains a comma; its first part is the
            ' type code, e.g. "AVG,Q1,Q2" selects "Average". An unknown code leaves cmbAggType as
            ' it was.
            If bAggregate = True And Split(sFormula, ",").Length > 1 Then
                Dim aggType As String = Split(sFormula, ",")(0).ToUpper
                Select Case aggType
                    Case Is = "SUM"
                        cmbAggType.Text = "Sum"
                    Case Is = "COUNT"
                        cmbAggType.Text = "Count"
                    Case Is = "AVG"
                        cmbAggType.Text = "Average"
                    Case Is = "PERC"
                        cmbAggType.Text = "Percentage"
                    Case Is = "COM"
                        cmbAggType.Text = "Composite Index"
                End Select
                txtAggFormula.Text = sFormula

                ' An invalid formula shows a warning and clears txtFormula; a valid one selects
                ' the questions it refers to.
                If IsValidAggregateFormula() = False Then
                    [Global].showMsg(MessageStrings.Invalid_Formula, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtFormula.Text = ""
                Else
                    SelectQuestionsUsedInAggFormula()
                End If
            End If
            showMinAndMax()
            ' Only for a new question, the grid-type controls are hidden with (3,3), the same call
            ' the type handler makes.
            If Me.msSeletedKey.Length = 0 Then
                Call ShowControlsForGridTypeQuestions(3, 3)
            End If
        Catch ex As Exception
            [Global].showErrorMessage(ex)
        End Try
    End Sub

    Private Sub CmbIndicator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbIndicator.SelectedValueChanged
        Try
            ' Units are fetched for the selected indicator (-1 for the third argument) and sorted
            ' by name through the DefaultView. DisplayMember and ValueMember are set before
            ' DataSource so the binding picks them up, and SelectedIndex -1 leaves no unit
            ' selected.
            Dim dtbUnits As DataTable = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Unit, CmbIndicator.SelectedValue, -1)).Tables(0)
            dtbUnits.DefaultView.Sort = "Unit_Name"

            CmbUnit.DisplayMember = "Unit_Name"
            CmbUnit.ValueMember = "Unit_NId"
            CmbUnit.DataSource = dtbUnits

            CmbUnit.SelectedIndex = -1
            ProcessMinAndMaxFromDb()
        Catch ex As Exception
            [Global].showErrorMessage(ex)
        End Try
    End Sub

    Private Sub CmbUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbUnit.SelectedIndexChanged
        Try
            mdtbSubGroupDtable = New DataTable
            ' The table created on the line above is replaced at once by the query result for the
            ' current indicator and unit.
            mdtbSubGroupDtable = gDBConnection.ExecuteDataset(gQuery.getIUSTable(Query.eCategory.Subgroup, CmbIndicator.SelectedValue, CmbUnit.SelectedValue)).Tables(0)

            ' For multi-type questions only CB and RB bind CmbSub; CH, SRB and SCB keep CmbSub
            ' unbound and disabled. Every rebinding clears the option rows already in
            ' mdtbGridTable.
            If mbMultiTypeQuestion = True Then
                Call fillSubList()
                If CStr(CmbType.SelectedValue) = "CB" Or CStr(CmbType.SelectedValue) = "RB" Then
                    Me.mdtbSubGroupDtable.DefaultView.Sort = "SubGroup_Val"
                    Me.CmbSub.DisplayMember = "SubGroup_Val"
                    Me.CmbSub.ValueMember = "Subgroup_Val_NId"
                    Me.CmbSub.DataSource = mdtbSubGroupDtable
                    Me.CmbSub.SelectedIndex = -1
                    If Not mdtbGridTable Is Nothing Then
                        mdtbGridTable.Rows.Clear()
                    End If
                End If
            Else
                Me.mdtbSubGroupDtable.DefaultView.Sort = "SubGroup_Val"
                Me.CmbSub.DisplayMember = "SubGroup_Val"
                Me.CmbSub.ValueMember = "Subgroup_Val_NId"
                Me.CmbSub.DataSource = mdtbSubGroupDtable
                Me.CmbSub.SelectedIndex = -1
                If Not mdtbGridTable Is Nothing Then
                    mdtbGridTable.Rows.Clear()
                End If
            End If
            ' Min/max is recomputed from the database after each unit change, as it also is for
            ' indicator and subgroup changes.
            ProcessMinAndMaxFromDb()


        Catch ex As Exception
            [Global].showErrorMessage(ex)
        End Try
    End Sub

    Private Sub CmbSub_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSub.SelectedValueChanged
        Call ProcessMinAndMaxFromDb()
    End Sub

    Private Sub CmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbType.SelectedIndexChanged
        btnValidate.Visible = False
        chkRequired.Visible = True
        ' Three groups set the shared flags: Calculate, Aggregate, TB and TBN are single-valued;
        ' CB and RB are multi-valued with CmbSub enabled; CH, SRB and SCB are multi-valued
        ' "special" types with CmbSub disabled. Any other value, such as the grid type, leaves
        ' both flags unchanged.
        Select Case CmbType.SelectedValue
            Case "CALCULATE"
                CmbSub.Enabled = True

                mbMultiTypeQuestion = False
                Me.PnlSubgroupGrid.Visible = False
                Me.BtnNew.Visible = False
                Me.btnDelete.Visible = False
                mbSpecielButton = False
                lblOptions.Visible = False
            Case "AGGREGATE"
                CmbSub.Enabled = True

                mbMultiTypeQuestion = False
                Me.PnlSubgroupGrid.Visible = False
                Me.BtnNew.Visible = False
                Me.btnDelete.Visible = False
                mbSpecielButton = False
                lblOptions.Visible = False


            Case "TB", "TBN"
                CmbSub.Enabled = True

                mbMultiTypeQuestion = False
                Me.PnlSubgroupGrid.Visible = False
                Me.BtnNew.Visible = False
                Me.btnDelete.Visible = False
                mbSpecielButton = False
                lblOptions.Visible = False

            Case "CB"
                CmbSub.Enabled = True

                mbMultiTypeQuestion = True
                Me.PnlSubgroupGrid.Visible = True
                Me.BtnNew.Visible = True
                Me.btnDelete.Visible = True
                mbSpecielButton = False
                lblOptions.Visible = True

            Case "RB"
                CmbSub.Enabled = True

                mbMultiTypeQuestion = True
                Me.PnlSubgroupGrid.Visible = True
                Me.BtnNew.Visible = True
                Me.btnDelete.Visible = True
                mbSpecielButton = False
                lblOptions.Visible = True

            Case "CH"
                CmbSub.Enabled = False

                mbMultiTypeQuestion = True
                Me.PnlSubgroupGrid.Visible = True
                Me.BtnNew.Visible = True
                Me.btnDelete.Visible = True
                mbSpecielButton = True
                lblOptions.Visible = True

            Case "SRB" 'special radio
                CmbSub.Enabled = False

                mbMultiTypeQuestion = True
                Me.PnlSubgroupGrid.Visible = True
                Me.BtnNew.Visible = True
                Me.btnDelete.Visible = True
                mbSpecielButton = True
                lblOptions.Visible = True

            Case "SCB" ' special Combo
                CmbSub.Enabled = False

                mbMultiTypeQuestion = True
                Me.PnlSubgroupGrid.Visible = True
                Me.BtnNew.Visible = True
                Me.btnDelete.Visible = True
                mbSpecielButton = True
                lblOptions.Visible = True

        End Select
        Call ShowCalculatePanel()
        Call ShowPanelAggType()
        Call showMinAndMax()
        Call ShowControlsForGridTypeQuestions(3, 3) 'hide all errors at changing of combo box
        ' The unit handler is called directly so that the subgroup list is reloaded and rebound
        ' under the flags just set.
        CmbUnit_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click

        Try
            Dim _IndID As String = ""
            Dim _unitID As String = ""
            Dim _colType As String = ""
            Dim _subID As String = ""
            Dim dr As DataRow
            Dim drSub As DataRow
            Dim strStringID As String = ""
            Dim intLoopCounter As Integer
            Dim strTemp As String = ""
            Dim sDefaultVal As String = ""

            ' Validation comes first. A grid question is saved through its own routine and the
            ' form is refreshed, and no PassValues event is raised for it.
            If bValidate() = False Then
                Exit Sub
            End If
            If CmbType.Text = GRIDTYPEQUESTION Then
                Me.SaveGridTypeQuestion()
                Call refreshForm()
                Exit Sub
            End If

            ' The selected indicator and unit values are converted to GUIDs by scalar queries.
            _IndID = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Indicator, CmbIndicator.SelectedValue))
            _unitID = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Unit, CmbUnit.SelectedValue))
            If mbMultiTypeQuestion = True Then
                strTemp = ""
                ' For each option row, the text in grid column 2 is mapped through that column's
                ' ValueList to its data value and converted to a subgroup GUID, and the column 1
                ' text is taken as the display string. Both are joined with "{{~}}" and then split
                ' back, e.g. rows ("Yes",A) and ("No",B) give "Yes{{~}}No" and "gA{{~}}gB"; a
                ' Nothing GUID becomes "".
                For RowCounter As Integer = 0 To mdtbGridTable.Rows.Count - 1
                    strTemp = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Subgroup, GrdSubGroup.DisplayLayout.Bands(0).Columns(2).ValueList.GetValue(GrdSubGroup.Rows(RowCounter).Cells(2).Text, 0)))

                    If _subID.Length = 0 Then
                        _colType = CStr(IIf(strTemp Is Nothing, "", strTemp))
                        _subID = GrdSubGroup.Rows(RowCounter).Cells(1).Text
                    Else
                        _colType = _colType & "{{~}}" & CStr(IIf(strTemp Is Nothing, "", strTemp))
                        _subID = _subID & "{{~}}" & GrdSubGroup.Rows(RowCounter).Cells(1).Text
                    End If
                    strTemp = ""
                Next
                Dim arrStringValue() As String = Split(_subID, "{{~}}")
                Dim arrStringSubgroupID() As String = Split(_colType, "{{~}}")
                ' save the arq in the table for the string automatic insert in the DB
                For RowCounter As Integer = 0 To arrStringValue.Length - 1
                    If arrStringValue(RowCounter).Length <> 0 Then
                        ' removeQuotes is used only in the filter expressions; the display string
                        ' itself is stored as typed.
                        If gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(arrStringValue(RowCounter)) & "'").Length = 0 Then
                            ' A display string not yet in StringTbl gets a new row, and its ID in
                            ' the comma list is the table's row count after the add.
                            drSub = gdtsDSetQuestions.Tables("Stringtbl").NewRow
                            drSub.Item(1) = arrStringValue(RowCounter)
                            drSub.Item(2) = arrStringSubgroupID(RowCounter)
                            gdtsDSetQuestions.Tables("Stringtbl").Rows.Add(drSub)
                            If strStringID.Length > 0 Then
                                strStringID = strStringID & "," & gdtsDSetQuestions.Tables("Stringtbl").Rows.Count
                            Else
                                intLoopCounter = gdtsDSetQuestions.Tables("Stringtbl").Rows.Count
                                strStringID = intLoopCounter.ToString
                            End If
                            gdtsDSetQuestions.Tables("Stringtbl").AcceptChanges()
                        Else
                            ' An existing row with the same subgroup and text has its column-0 ID
                            ' reused as it is.
                            If gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrStringSubgroupID(RowCounter) & "' And Display_String = '" & removeQuotes(arrStringValue(RowCounter)) & "'").Length <> 0 Then
                                If strStringID.Length > 0 Then
                                    strStringID = strStringID & "," & gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrStringSubgroupID(RowCounter) & "' And Display_String = '" & removeQuotes(arrStringValue(RowCounter)) & "'")(0).Item(0)
                                Else
                                    strStringID = gdtsDSetQuestions.Tables("Stringtbl").Select("Subgroup_VAL_Gid = '" & arrStringSubgroupID(RowCounter) & "' And Display_String = '" & removeQuotes(arrStringValue(RowCounter)) & "'")(0).Item(0)
                                End If
                            Else
                                ' The text exists but under another subgroup: the first row with
                                ' that text takes the new subgroup when the GUID is non-empty, and
                                ' its ID is reused. strStringID ends up as a comma list such as
                                ' "3,8".
                                dr = gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(arrStringValue(RowCounter)) & "'")(0)
                                If arrStringSubgroupID(RowCounter).Length > 0 Then
                                    dr.Item(2) = arrStringSubgroupID(RowCounter)
                                    ' AcceptChanges after each add or edit marks StringTbl rows as
                                    ' unchanged.
                                    gdtsDSetQuestions.Tables("Stringtbl").AcceptChanges()
                                End If

                                If strStringID.Length > 0 Then
                                    strStringID = strStringID & "," & dr.Item(0)
                                Else
                                    strStringID = dr.Item(0)
                                End If
                            End If
                        End If
                    End If
                Next
                ' After the loop, only CB and RB carry CmbSub's subgroup and text; CH, SRB and SCB
                ' send empty values.
                _colType = ""
                _subID = ""
                If CStr(CmbType.SelectedValue) = "CB" Or CStr(CmbType.SelectedValue) = "RB" Then
                    _colType = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Subgroup, CmbSub.SelectedValue))
                    _subID = CmbSub.Text
                End If
            Else
                _colType = gDBConnection.ExecuteScalar(gQuery.getGUId(Query.eCategory.Subgroup, CmbSub.SelectedValue))
                _subID = CmbSub.Text
            End If
            Dim sParseFormulaReturn As String = ""
            ' Calculate passes the parsed formula and Aggregate passes the raw aggregate text;
            ' both force Required off, and the checkbox shows that change.
            If CStr(CmbType.SelectedValue).ToUpper = "CALCULATE" Then
                sParseFormulaReturn = parseFormula(txtFormula.Text.Trim, Nothing)
                chkRequired.Checked = False
            End If
            If CStr(CmbType.SelectedValue).ToUpper = "AGGREGATE" Then
                chkRequired.Checked = False
                sParseFormulaReturn = txtAggFormula.Text
            End If

            ' Text types send the textbox default. Option types look up the first grid row marked
            ' as default by its display string in StringTbl and send that row's ID, the same form
            ' that Load compares against str_Id entries; otherwise the default is empty.
            Select Case CmbType.SelectedValue.ToString.ToUpper
                Case "TBN", "TB"
                    sDefaultVal = txtDefaultValue.Text
                Case "CH", "CB", "RB", "SRB", "SCB"
                    If mdtbGridTable.Select("Default_Value=True").Length > 0 Then
                        Dim arrBytes() As DataRow = gdtsDSetQuestions.Tables("Stringtbl").Select("Display_String = '" & removeQuotes(mdtbGridTable.Select("Default_Value=True")(0)!Name) & "'")
                        If arrBytes.Length > 0 Then
                            sDefaultVal = arrBytes(0)!ID.ToString
                        End If
                    End If
                Case Else
                    sDefaultVal = ""
            End Select

            ' The event carries both names and GUIDs, the option ID list and msSeletedKey, so the
            ' receiver gets the key the form was opened with; the form is then reset for the next
            ' entry.
            RaiseEvent PassValues(CmbIndicator.Text, _IndID, CmbUnit.Text, _unitID, _subID, _colType, cmbHeader.Text, TxtText.Text, CmbType.SelectedValue, mbMultiTypeQuestion, cmbHeader.SelectedValue, txtQuestionNumber.Text, strStringID, msSeletedKey, sParseFormulaReturn, chkRequired.Checked, txtMaximum.Text, txtMinimum.Text, sDefaultVal, "-1")
            refreshForm()
        Catch ex As Exception
            [Global].showErrorMessage(ex)
        End Try
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        ' OK validates here, and Apply validates again. Apply catches its own errors, so after a
        ' passed validation the form closes even if saving failed. Apply runs even while its
        ' button is hidden.
        If bValidate() = False Then
            Exit Sub
        End If
        Call BtnApply_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    Private Sub BtnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNew.Click
        ' Opens the add-name dialog modally through a field of the same name and disposes it once
        ' it closes.
        frmAddName = New frmAddName
        frmAddName.ShowDialog()
        frmAddName.Dispose()
    End Sub

#End Region

End Class
