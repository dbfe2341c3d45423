' Edits the extra settings of a question according to its answer type: a default value box,
' minimum and maximum boxes for "TBN", and an option grid bound to mdtbGridTable for the grid
' types. Setting AnswerType runs loadPanel, which finds the question row for SelectedKey in the
' shared question dataset, fills the boxes or appends grid rows, and then sets which controls are
' visible. So SelectedKey must be set first, and FillSubgroupGrid must already have created and
' bound the grid table. Setting any of the three NID properties reruns ProcessMinAndMaxFromDb.
' That method queries min and max only when the type is "TBN", all three NIDs are set and
' SetMinimumAndMaximum has not turned the lookup off.
Imports System.Xml
Imports System.Data
Imports System.Windows.Forms

Partial Public Class pdaOthersPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Answer type code that drives loadPanel, the min/max lookup, the default value key filter and
    ''' setHeight; compared case-sensitively everywhere except setHeight.
    ''' </summary>
    Private _answerType As String = String.Empty
    Private _indicatorNid As String = String.Empty
    Private _subgroupValNid As String = String.Empty
    Private _unitNid As String = String.Empty
    Private _indicatorGid As String = String.Empty
    Private _subgroupValGid As String = String.Empty
    Private _unitGid As String = String.Empty
    ''' <summary>
    ''' Matched against the "Key" column of the question table; while it is empty loadPanel skips
    ''' reading a stored row and only applies the visibility rules.
    ''' </summary>
    Public SelectedKey As String = String.Empty
    ''' <summary>
    ''' Lookup switch: SetMinimumAndMaximum clears it when the caller already has values, and every
    ''' early exit of ProcessMinAndMaxFromDb sets it back to True.
    ''' </summary>
    Private getMinMaxFromDatabase As Boolean = True
    ''' <summary>
    ''' Read only by FillSubgroupGrid to decide whether the Subgroup column is shown.
    ''' </summary>
    Private mbSpecialButton As Boolean = False
    ''' <summary>
    ''' Four columns in this order: Delete, Name, Subgroup, Default_Value. FillSubgroupGrid creates
    ''' it once and binds it, SetValueInSubgroupGrid appends rows, and the delete handler removes
    ''' ticked rows.
    ''' </summary>
    Public mdtbGridTable As DataTable

    ''' <summary>
    ''' Writing this reloads the whole panel, so any state loadPanel reads has to be in place before
    ''' the assignment.
    ''' </summary>
    Public WriteOnly Property AnswerType() As String
        Set(ByVal Value As String)
            Me._answerType = Value
            loadPanel()
        End Set
    End Property

    Public WriteOnly Property IndicatorGID() As String
        Set(ByVal Value As String)
            Me._indicatorGid = Value
        End Set
    End Property
    Public WriteOnly Property SubgroupValGID() As String
        Set(ByVal Value As String)
            Me._subgroupValGid = Value
        End Set
    End Property

    Public WriteOnly Property UnitGid() As String
        Set(ByVal Value As String)
            Me._unitGid = Value
        End Set
    End Property

    ''' <summary>
    ''' Each NID setter retries the lookup; until all three are non-empty, each call only clears the
    ''' min and max boxes.
    ''' </summary>
    Public WriteOnly Property IndicatorNid() As String
        Set(ByVal Value As String)
            Me._indicatorNid = Value
            Me.ProcessMinAndMaxFromDb()
        End Set
    End Property

    Public WriteOnly Property SubgroupValNid() As String
        Set(ByVal Value As String)
            Me._subgroupValNid = Value
            Me.ProcessMinAndMaxFromDb()
        End Set
    End Property

    Public WriteOnly Property UnitNid() As String
        Set(ByVal Value As String)
            Me._unitNid = Value
            Me.ProcessMinAndMaxFromDb()
        End Set
    End Property

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub New(ByVal showSubgroupGrid As Boolean, ByVal showSpecialButton As Boolean)
        'to identify which appears s/g grid depend on which form is called this control
        'this control is created for datatransfer pda forms (create forms of not-UK type) whereby they do not have the s/g grid
        'if showsubgroupgrid = true, then s/g grid is shown, vice versa
        Me.InitializeComponent()
        ' Hiding the subgroup panel does not stop FillSubgroupGrid or SetValueInSubgroupGrid from
        ' filling the table behind it.
        Me.PdaSubgroupPanel1.Visible = showSubgroupGrid
        Me.mbSpecialButton = showSpecialButton
    End Sub

    Private Sub loadPanel()
        Try
            Dim strSelectQuestion As String = ""
            Dim hasDefaultValue As Boolean = False

            'Reset
            txtDefaultValue.Text = ""

            ' With no key, this block is skipped, so a new question gets only the layout for its
            ' type with empty boxes.
            If SelectedKey.Length <> 0 Then
                Dim strNid As String
                Dim bGrid As Boolean = False
                Dim selectedRow As DataRow
                strNid = String.Empty

                ' Takes the first match; if no row has this key, indexing the empty array throws,
                ' and the outer handler shows the error and skips the layout steps below.
                selectedRow = gdtsDSetQuestions.Tables("question").Select("Key = '" & SelectedKey & "'")(0)

                'If question is UK and not added to g/c yet, don't do the below set
                If IsDBNull(selectedRow("I_Gid")) = True Then Exit Sub

                Select Case Me._answerType
                    Case "TB", "TBN"
                        bGrid = False
                        ' The panel type and the stored AnsType can differ. For example, a panel
                        ' set to "TBN" on a row stored as "TB" shows the min/max controls but
                        ' copies no values into them.
                        If selectedRow("AnsType").ToString.ToUpper = "TBN" Then
                            'Show min and max
                            Me.txtMaximum.Text = selectedRow("Max").ToString
                            Me.txtMinimum.Text = selectedRow("Min").ToString


                        Else
                            'Hide Min and Max
                            Me.HideMinAndMax(True)
                        End If

                        'Show the default values on the screen based on those stored in the database
                        Me.txtDefaultValue.Text = selectedRow("Default_Value").ToString
                       
                    ' Only these five codes fill the grid; any other code leaves the grid
                    ' untouched and goes straight to the visibility rules.
                    Case "CB"
                        bGrid = True
                    Case "RB"
                        bGrid = True
                    Case "CH"
                        bGrid = True
                    Case "SCB"
                        bGrid = True
                    Case "SRB"
                        bGrid = True
                End Select


                If bGrid = True Then

                    ' str_Id holds comma-separated StringTbl IDs. For example, "3,7," splits into
                    ' "3", "7" and "", and SetValueInSubgroupGrid skips the empty entry.
                    Dim sSubGroup() As String = Split(CStr(selectedRow("str_Id")), ",")

                    ' The stored default is compared with each ID, so Default_value holds an ID
                    ' string, not display text.
                    SetValueInSubgroupGrid(sSubGroup, selectedRow("Default_value").ToString)

                End If


            End If


            Me.lblDefaultValue.Visible = True
            Me.txtDefaultValue.Visible = True
            ' "TBN" keeps the default box and min/max visible. "TB" keeps the default box and
            ' hides min/max. Every other type hides all of them and clears their text.
            If _answerType = "TBN" Then
                Me.HideMinAndMax(True)
                ' Runs after the row values were copied. If any NID is still empty, it clears the
                ' min and max just copied. If all are set and the lookup is on, database values
                ' replace them. If the lookup is off, the copied values stay.
                ProcessMinAndMaxFromDb()
            Else
                If _answerType <> "TB" Then
                    Me.lblDefaultValue.Visible = False
                    Me.txtDefaultValue.Visible = False

                    Me.txtDefaultValue.Text = ""

                End If

                txtMinimum.Text = ""
                txtMaximum.Text = ""
                Me.HideMinAndMax(False)
            End If

            Dim xDoc As New XmlDocument
            xDoc = GetLanguageFile()
            ' The language file is opened every time, but its text is applied only in
            ' right-to-left mode.
            If RTL Then
                lblDefaultValue.Text = GetLngString(xDoc, "DX_FG_DEFAULT_VALUE")
                txtDefaultValue.RightToLeft = System.Windows.Forms.RightToLeft.Yes

            End If


        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Appends one grid row per non-empty ID and does not clear existing rows, so FillSubgroupGrid
    ''' has to run first to start from an empty table. The Name comes from column 1 of the matching
    ''' StringTbl row. The Subgroup comes from a scalar query on that row's column 2. Default_Value
    ''' is ticked only for the ID equal to defaultValue. An ID with no matching row throws, ending
    ''' the loop, but rows already added stay.
    ''' </summary>
    Public Sub SetValueInSubgroupGrid(ByVal str() As String, ByVal defaultValue As String)
        Dim strGroupID As String = String.Empty
        Dim i As Integer

        Try

            For i = 0 To str.Length - 1
                If str(i).Length <> 0 Then
                    'Retrieve them out from table
                    strGroupID = Convert.ToString(gDBConnection.ExecuteScalar(gQuery.getNId(DX_App_Form_Generator.Query.eCategory.Subgroup, gdtsDSetQuestions.Tables("StringTbl").Select("ID = " & str(i))(0)(2).ToString)))

                    Dim drNew As DataRow = mdtbGridTable.NewRow

                    ' Every new row starts unticked for deletion, so only the user can mark it.
                    drNew(0) = False 'Re-Set "Delete" Column to False
                    drNew(1) = gdtsDSetQuestions.Tables("StringTbl").Select("ID = " & str(i))(0)(1)

                    drNew(2) = strGroupID
                    If defaultValue = str(i) Then
                        drNew(3) = True
                    Else
                        drNew(3) = False
                    End If
                    mdtbGridTable.Rows.Add(drNew)
                End If

            Next
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub ProcessMinAndMaxFromDb()
        Dim dvSelect As DataView = Nothing

        Try


            ' Any unmet condition blanks both boxes and switches the lookup back on, so the next
            ' call that meets all conditions queries again.
            If Not (Me._answerType = "TBN") Or Me._indicatorNid.Length = 0 Or Me._unitNid.Length = 0 Or Me._subgroupValNid.Length = 0 Then
                Me.txtMaximum.Text = ""
                Me.txtMinimum.Text = ""

                getMinMaxFromDatabase = True

                Exit Sub
            End If
            'We want to get min and max, and there are no indicators that
            '   fulfill those criteria the min and max will be blank values

            If getMinMaxFromDatabase Then
                ' CInt throws on non-numeric NID text; the handler below then blanks both boxes.
                Dim nIndicatorNid As Integer = CInt(Me._indicatorNid)
                Dim nSubgroupValNid As Integer
                Dim nUnitNid As Integer = CInt(Me._unitNid)
                nSubgroupValNid = CInt(Me._subgroupValNid)

                'did below statement because there is a need to expose Indicator-subgroup option for TBN question for 
                'group assignment before it is introduced to group - to capture Min and Max 

                dvSelect = gDBConnection.ExtractDataView(gQuery.getMinMaxFromIUS(nIndicatorNid, nUnitNid, nSubgroupValNid))

                'just to check if the record found in the database 
                If dvSelect.Count > 0 Then
                    ' Both bounds stored as "0" mean no range and show blanks. A single zero is
                    ' kept: Min "0" with Max "100" shows both. When no record is found, the boxes
                    ' keep their current text.
                    If dvSelect(0)("Min_Value").ToString = "0" And dvSelect(0)("Max_Value").ToString = "0" Then
                        Me.txtMinimum.Text = ""
                        Me.txtMaximum.Text = ""
                    Else
                        Me.txtMinimum.Text = dvSelect(0)("Min_Value").ToString
                        Me.txtMaximum.Text = dvSelect(0)("Max_Value").ToString
                    End If
                End If
            End If

        Catch ex As Exception
            showErrorMessage(ex)
            txtMaximum.Text = ""
            txtMinimum.Text = ""

        Finally
            'if dvSelect is used to be host database value then should dispose it
            If Not IsNothing(dvSelect) Then
                ' Runs after either a successful lookup or a failed one, so the view is released
                ' on both paths.
                dvSelect.Dispose()
                dvSelect = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Checked only when both boxes have text. Equal bounds fail as well as reversed ones: min 5
    ''' and max 5 gives False, min 10 and max 9 gives False, and a blank box gives True.
    ''' </summary>
    Public Function IsValidRange() As Boolean

        If txtMaximum.Text.Length > 0 And txtMinimum.Text.Length > 0 Then
            Dim maxValue As Double = CDbl(txtMaximum.Text)
            Dim minValue As Double = CDbl(txtMinimum.Text)

            If minValue >= maxValue Then
                Return False
            End If
        End If

        Return True

    End Function



    Private Sub txtMaximum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaximum.KeyPress, txtMinimum.KeyPress
        ' Only digits and backspace (character code 8) get through, so no minus sign or decimal
        ' point can be typed into min or max.
        If Not (e.KeyChar >= "0" And e.KeyChar <= "9" Or Asc(e.KeyChar) = 8) Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Only sets the lookup switch and never writes the boxes. Both empty turns the lookup on, and
    ''' either one non-empty turns it off. Call it before the NID setters so their lookups honour
    ''' it.
    ''' </summary>
    Public Sub SetMinimumAndMaximum(ByVal minimum As String, ByVal maximum As String)
        Try
            If minimum.Length = 0 And maximum.Length = 0 Then
                getMinMaxFromDatabase = True
            Else
                getMinMaxFromDatabase = False

            End If


        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub txtDefaultValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultValue.KeyPress
        If Me._answerType = "TBN" Then

            ' Only "TBN" is filtered: one decimal point is allowed while none is present yet (the
            ' empty branch lets the key through), and otherwise only digits and backspace.
            If e.KeyChar = "." And Me.txtDefaultValue.Text.IndexOf(".") = -1 Then
                'only one decimal point should appear here.
            ElseIf Not (e.KeyChar >= "0" And e.KeyChar <= "9" Or Asc(e.KeyChar) = 8) Then
                'only digit for other cases
                e.Handled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Passing True makes the four min/max controls visible and False hides them.
    ''' </summary>
    Private Sub HideMinAndMax(ByVal bShow As Boolean)
        lblMaximum.Visible = bShow
        Me.txtMaximum.Visible = bShow
        Me.lblMinimum.Visible = bShow
        txtMinimum.Visible = bShow
    End Sub

    'Check that no more than one default value is chosen
    Public Function IsValidDefaultValue() As Boolean
        Dim IsValid As Boolean = True
        Try
            ' Zero or one ticked default is valid. If the table is Nothing, the select throws and
            ' the handler reports the entry as invalid.
            If mdtbGridTable.Select("Default_Value = True ").Length > 1 Then
                IsValid = False
            End If
        Catch ex As Exception
            showErrorMessage(ex)
            IsValid = False
        End Try
        Return IsValid
    End Function

    ''' <summary>
    ''' Rebuilds both dropdown lists and empties the grid table, then styles the grid. It exits
    ''' early when given Nothing, so the table is then neither created nor cleared.
    ''' </summary>
    Public Sub FillSubgroupGrid(ByRef dtbSubGroupDtable As DataTable)

        Try
            If IsNothing(dtbSubGroupDtable) Then
                Return
            End If

            'Load the valuelist for Subgroup grid
            'this is used if the user decided to define a subgroup
            'in the subgroup combobox
            Dim i As Integer
            If dtbSubGroupDtable.Rows.Count() <> 0 Then
                ' An existing list is removed by name first, so adding it again under the same key
                ' does not clash.
                If PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Exists("SubValuelist") = True Then
                    PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Remove("SubValuelist")
                End If

                PdaSubgroupPanel1.valueList = New Infragistics.Win.ValueList
                ' The ValueList created on the line above is replaced straight away by the
                ' instance Add returns, and that instance is the one attached to the grid.
                PdaSubgroupPanel1.valueList = PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Add("SubValuelist")
                For i = 0 To dtbSubGroupDtable.Rows.Count - 1
                    ' Stores column 1 as the value and shows column 0 as the text, so Subgroup
                    ' cells keep column 1 while displaying column 0.
                    PdaSubgroupPanel1.valueList.ValueListItems.Add(dtbSubGroupDtable.Rows(i)(1), CStr(dtbSubGroupDtable.Rows(i)(0)))
                Next

            End If

            If gdtsDSetQuestions.Tables("Stringtbl").Rows.Count() <> 0 Then
                If PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") = True Then
                    PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Remove("StringtblValuelist")
                End If
                PdaSubgroupPanel1.valueList = New Infragistics.Win.ValueList
                PdaSubgroupPanel1.valueList = PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Add("StringtblValuelist")

                For i = 0 To gdtsDSetQuestions.Tables("Stringtbl").Rows.Count - 1
                    ' Uses StringTbl column 1 as both value and text, so Name cells store the
                    ' option text itself.
                    PdaSubgroupPanel1.valueList.ValueListItems.Add(CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i)(1)), CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i)(1)))
                Next
            End If

            ' create Gridtable only once
            If mdtbGridTable Is Nothing Then
                mdtbGridTable = New DataTable

                mdtbGridTable.Columns.Add("Delete", GetType(System.Boolean))
                mdtbGridTable.Columns.Add("Name", GetType(System.String))
                mdtbGridTable.Columns.Add("Subgroup", GetType(System.String))
                mdtbGridTable.Columns.Add("Default_Value", GetType(System.Boolean))
            End If

            ' Set on every call, whether or not the table was just created, so rows added through
            ' the grid start with both tick boxes off.
            mdtbGridTable.Columns("Default_Value").DefaultValue = False
            mdtbGridTable.Columns("Delete").DefaultValue = False

            ' Clears rows from any earlier question; rows for the current one are added afterwards
            ' by SetValueInSubgroupGrid.
            mdtbGridTable.Rows.Clear()

            'Now copy the entire datatable into the grid
            PdaSubgroupPanel1.GrdSubGroup.DataSource = mdtbGridTable

            'Set our UI Band (Table to display) to our single table
            With PdaSubgroupPanel1.GrdSubGroup.DisplayLayout
                .GroupByBox.Hidden = True
                ' New options are typed into a fixed add row at the bottom. Deleting through the
                ' grid is off, so removal goes through the Delete ticks and the panel's
                ' DeleteSubgroup event.
                .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnBottom ' allow addrow visible at lower of grid
                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                .Appearance.BackColor = Color.White
                .Bands(0).Columns.Item("Delete").Header.Caption = ""
                'rename ths column name 
                .Bands(0).Columns.Item("Default_Value").Header.Caption = "Default Value"
                .Bands(0).Columns.Item("Name").Header.Caption = "Options"

                'Show the subgroup column only when the special button is used
                If Me.mbSpecialButton = False Then
                    .Bands(0).Columns.Item("Subgroup").Hidden = True
                Else
                    .Bands(0).Columns.Item("Subgroup").Hidden = False
                End If


                .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                .Bands(0).Columns("Delete").Width = 10

            End With

            'Set the dropdown list under Subgroup column and Name column
            'Make them behave as a combobox
            If PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Exists("SubValuelist") = True Then
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists("SubValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayText
                ' Index 2 is the Subgroup column and index 1 the Name column, following the order
                ' in which the columns were added. DropDownValidate restricts entries to the list.
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(2).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(2).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(2).ValueList = PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists("SubValuelist")
            End If

            If PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") = True Then
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayText
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).ValueList = PdaSubgroupPanel1.GrdSubGroup.DisplayLayout.ValueLists("StringtblValuelist")
            End If


        Catch ex As Exception
            showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row whose Delete box is ticked. After AcceptChanges they are gone from the
    ''' table entirely rather than kept in the Deleted row state.
    ''' </summary>
    Private Sub PdaSubgroupPanel1_DeleteSubgroup() Handles PdaSubgroupPanel1.DeleteSubgroup

        Try
            Dim drDeleteRows() As DataRow

            'Get the delete marked values 
            drDeleteRows = mdtbGridTable.Select(" Delete = true")
            Dim i As Integer
            For i = 0 To drDeleteRows.Length - 1
                'Delete those rows
                drDeleteRows(i).Delete()
            Next
            'Accept those deleted info so when update using dataadapter, the info can be
            'read.
            mdtbGridTable.AcceptChanges()

        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub setHeight()
        Try
            ' Upper-casing makes "tbn" and "TBN" match here; any other code, including empty, gets
            ' the tallest layout.
            Select Case Me._answerType.ToUpper
                Case "TBN"
                    Me.Height = 127
                Case "TB"
                    Me.Height = 41
                Case Else
                    Me.Height = 242
            End Select


        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub
End Class
