Imports GaltaRio.Lib.DI_LibRTL
Imports Infragistics.Win.UltraWinGrid

Partial Public Class FrmSelectIUS
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Rebuilds the formula when the decimal places or the maximum scale change.
    ''' </summary>
    Private Sub numDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numMaxScale.ValueChanged, numDecimal.ValueChanged
        createAggregateFormula()
    End Sub
    '' This function checks the formula for Composite indexes ...
    '' This is not fully implemented. It is to be used during Save/Edit of a querstion
    Private Function IsValidCompositeIdxFormula(ByVal sFormula As String) As Boolean
        IsValidCompositeIdxFormula = True
        '' format COM,[decimal places],[rescale min],[rescale max],[total1,numerator1,denominator1],[total2,numerator2,denominator2]
        sFormula = sFormula.Replace("]", "")
        ' Only closing brackets are stripped, so fields keep any leading "[" after the split on
        ' commas.
        Dim sArr() As String = Split(sFormula, ",")
        '' String formatted as ,decimal,min,max,
        If sArr.Length < 3 Then
            IsValidCompositeIdxFormula = False
            Exit Function
        End If

        ' The first field must be the key of an existing question whose answer type is TBN.
        Dim drow() As DataRow = gdtsDSetQuestions.Tables("Question").Select("Key='" & sArr(0) & "'")
        If drow.Length = 0 Then
            '' total question is not present in the questions table
            IsValidCompositeIdxFormula = False
            Exit Function
        End If
        If Not drow(0)("AnsType").ToString.ToUpper = "TBN" Then
            IsValidCompositeIdxFormula = False
            Exit Function
        End If

        '' Decimal place has to be number and it has to be less than 99
        If Not IsNumeric(sArr(1)) Then
            IsValidCompositeIdxFormula = False
            Exit Function
        Else
            ' Decimal places must be numeric and no more than 99.
            If sArr(1) > 99 Then
                IsValidCompositeIdxFormula = False
                Exit Function
            End If
        End If

        If Not sArr(2).ToUpper = "FALSE" And Not sArr(2).ToUpper = "TRUE" Then
            ' rescale has to be only True Of False
            IsValidCompositeIdxFormula = False
            Exit Function
        End If

        '' UI: if No row is there on grid, the data will be invalid.
        If Not IsNothing(dgComIdx) AndAlso dgComIdx.Rows.Count > 0 Then

            ' Weights are checked only when the grid has rows. Each must round to a non-zero
            ' integer, and CInt rounds 0.4 to 0. Together they must total exactly 100.
            Dim nTotal = 0
            For Each drCombIdx As DataRow In mdtbComIdx.Rows
                nTotal = nTotal + drCombIdx.Item("Weight")
                If CInt(drCombIdx.Item("Weight")) = 0 Then
                    '' wrong weight, weight shall not be 0
                    IsValidCompositeIdxFormula = False
                    Exit Function

                End If
            Next
            If Not nTotal = 100 Then
                '' wrong weight, sum of weights shall be equal to 100
                IsValidCompositeIdxFormula = False
                Exit Function
            End If
        End If
    End Function

#Region " Composite Indexes Events "
    '' When Decimal place changed it calls createAggregateFormula to get new formula
    Private Sub dgComIdx_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles dgComIdx.AfterRowUpdate

        '' if weight is changed to so that sum of weight is greater than 100, it should be brought back to its original value. Not to be validated when the grid is being populated

        If Not IsNothing(e.Row) Then

            '' Leaving rows below will be incorrect as the weights will not be sorted wrt the increasing indicator values, unless one caontrols the editing and updating of the cells in the grid
            'Indicator and weight both will have to be taken into account for that. 
            Dim i As Integer
            Dim nMax As Integer = 100
            Dim nSum As Integer = 0
            ' Rows up to and including the edited one keep their weights. nMax ends as what is
            ' left of 100 and nSum as what those rows already use. Weights are read from grid rows
            ' and written through grid rows below, so the grid's displayed order is followed.
            For i = 0 To e.Row.Index
                nMax = nMax - dgComIdx.Rows(i).Cells("Weight").Value
                nSum = nSum + dgComIdx.Rows(i).Cells("Weight").Value
            Next
            ' An edit that pushes these rows over 100 is undone, and the cell gets back the value
            ' it had before editing.
            If nSum > 100 Then
                e.Row.CancelUpdate()
                CType(e.Row.ListObject, DataRowView).Row.RejectChanges()
                Exit Sub
            End If

            ' Nothing to redistribute when the edited row is the last one.
            If dgComIdx.Rows.Count - 1 - e.Row.Index > 0 Then '' if nothing follows last row, no point in calculations

                ' Splits what is left of 100 evenly over the rows after the edited one, rounding
                ' down, and the shortfall goes to the last row below. Example: with four rows and
                ' the first set to 35, 65 is left, 65 / 3 floors to 21, and the weights become 35,
                ' 21, 21, 23.
                nMax = Math.Floor(nMax / (dgComIdx.Rows.Count - 1 - e.Row.Index))

                For i = e.Row.Index + 1 To dgComIdx.Rows.Count - 1
                    CType(dgComIdx.Rows(i).ListObject, DataRowView).Row("Weight") = nMax
                    nSum = nSum + nMax
                    mdtbComIdx.AcceptChanges()
                Next
                If nSum < 100 Then
                    ' Column 2 is Weight. The last row takes the rounding gap so the total comes
                    ' back to exactly 100.
                    CType(dgComIdx.Rows(dgComIdx.Rows.Count - 1).ListObject, DataRowView).Row(2) = nMax + (100 - nSum)
                    mdtbComIdx.AcceptChanges()
                End If
            End If
        End If
        createAggregateFormula()
    End Sub

    ''' <summary>
    ''' With nothing checked, the grid and formula keep their previous rows.
    ''' </summary>
    Private Sub lvwCompositeIndices_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwCompositeIndices.ItemChecked
        '' if the items are not checked on a list for index selection, then no point in trying for a got a formula
        If IsNothing(lvwCompositeIndices.CheckedItems) Then

            Exit Sub
        ElseIf lvwCompositeIndices.CheckedItems.Count = 0 Then

            Exit Sub
        End If
        SetValuesInCompositeGrid()
        createAggregateFormula()
    End Sub

    Private Sub SetComIdxDataSource()
        If Not IsNothing(mdtbComIdx) Then
            ' The previous table is disposed before a fresh one is bound.
            mdtbComIdx.Dispose()
            mdtbComIdx = Nothing
        End If
        ' Column order matters, because other code reaches Tag, Indices, Weight and High Is Good
        ' by index 0 to 3.
        mdtbComIdx = New DataTable("COM")
        mdtbComIdx.Columns.Add("Tag", GetType(System.String))
        mdtbComIdx.Columns.Add("Indices", GetType(System.String))
        mdtbComIdx.Columns.Add("Weight", GetType(System.Single))
        mdtbComIdx.Columns.Add("High Is Good", GetType(System.Boolean))

        dgComIdx.DataSource = mdtbComIdx
        SetUltraGrid(dgComIdx, False)

        With dgComIdx.DisplayLayout
            .Override.AllowAddNew = AllowAddNew.No
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
            .Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
            .Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.False
            .Override.ActiveRowAppearance.BackColor = Color.White
            .Override.ActiveRowAppearance.ForeColor = Color.Black
            .Appearance.BackColor = Color.White
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns

            .Appearance.BorderColor = Color.Gray
            With .Bands(0)

                ' Tag stays hidden but still goes into the formula. Only Weight and High Is Good
                ' can be edited.
                .Columns(0).Hidden = True

                .Columns(1).CellActivation = Activation.NoEdit
                .Columns(2).CellActivation = Activation.AllowEdit
                .Columns(3).CellActivation = Activation.AllowEdit

                .Columns(0).SortIndicator = SortIndicator.Descending
                .Columns(1).SortIndicator = SortIndicator.Descending
                .Columns(2).SortIndicator = SortIndicator.Descending
                .Columns(3).SortIndicator = SortIndicator.Descending

            End With

        End With
    End Sub

    Private Sub SetValuesInCompositeGrid()
        Dim i As Integer
        ' Cleared first so every check or uncheck rebuilds the weights from scratch, and weights
        ' typed earlier are lost.
        mdtbComIdx.Rows.Clear()
        If IsNothing(lvwCompositeIndices.CheckedItems) Then
            Exit Sub
        End If
        Dim nMax As Integer
        If lvwCompositeIndices.CheckedItems.Count > 0 Then
            ' Integer division, so an uneven count leaves a remainder that the last row receives
            ' below. Example: seven items give 14 each, 98 in all, and the last row gets 16.
            nMax = 100 \ lvwCompositeIndices.CheckedItems.Count
        End If

        For i = 0 To lvwCompositeIndices.CheckedItems.Count - 1
            Dim dr As DataRow = mdtbComIdx.NewRow
            dr.Item(0) = lvwCompositeIndices.CheckedItems(i).Tag
            dr.Item(1) = lvwCompositeIndices.CheckedItems(i).Text
            dr.Item(2) = nMax
            ' Every newly checked index starts as high-is-good.
            dr.Item(3) = True
            mdtbComIdx.Rows.Add(dr)
            mdtbComIdx.AcceptChanges()
            dr = Nothing
        Next

        If lvwCompositeIndices.CheckedItems.Count > 0 And (Not nMax * lvwCompositeIndices.CheckedItems.Count = 100) Then
            mdtbComIdx.Rows(mdtbComIdx.Rows.Count - 1)(2) = nMax + (100 - nMax * lvwCompositeIndices.CheckedItems.Count)
            mdtbComIdx.AcceptChanges()
        End If
        CreateCompositeIndexFormula()
    End Sub
    Private Function CreateCompositeIndexFormula() As String

        CreateCompositeIndexFormula = ""
        CreateCompositeIndexFormula = "COM,[" & numDecimal.Value.ToString & "],[" & numMinScale.Value.ToString & "],[" & numMaxScale.Value.ToString & "]"
        ' Produces, for example, COM,[2],[0],[100],[tagA,50,True],[tagB,50,True], with one
        ' bracketed group per table row in row order.
        For Each dr As DataRow In mdtbComIdx.Rows
            CreateCompositeIndexFormula = CreateCompositeIndexFormula & ",[" & dr("Tag").ToString & "," & dr("Weight").ToString & "," & dr("High Is Good").ToString & "]"
        Next
    End Function

#End Region

    Private Sub showMinAndMax()
        ' TBN shows the min and max boxes and loads them from the database. TB shows the panel
        ' without them. Other types clear the range and hide the panel.
        If CmbType.SelectedValue.ToUpper = "TBN" Or CmbType.SelectedValue.ToUpper = "TB" Then
            pnlOthers.Visible = True ' to ensure the panel is the same for all.
            pnlOthers.BringToFront()
            If CmbType.SelectedValue.ToUpper = "TBN" Then
                HideMinAndMax(True)
                ProcessMinAndMaxFromDb()
            Else
                HideMinAndMax(False)
            End If
        Else
            txtMinimum.Text = ""
            txtMaximum.Text = ""
            pnlOthers.Visible = False
        End If
    End Sub

    Private Sub ProcessMinAndMaxFromDb()
        Dim oData As DataView
        Try
            ' A type other than TBN, or a missing indicator, unit or subgroup selection, leaves
            ' the range empty.
            If CmbType.SelectedValue.ToUpper <> "TBN" Or IsNothing(CmbIndicator.SelectedValue) _
                Or IsNothing(CmbUnit.SelectedValue) Or IsNothing(CmbSub.SelectedValue) Then
                txtMaximum.Text = ""
                txtMinimum.Text = ""
                Exit Sub
            End If
            ' The range is filled only when both boxes are empty, so values the user typed are not
            ' overwritten.
            If txtMaximum.Text.Length = 0 And txtMinimum.Text.Length = 0 Then
                Dim nIndicator As Integer = CmbIndicator.SelectedValue
                Dim nunit As Integer = CmbUnit.SelectedValue
                Dim nsubgroup As Integer = CmbSub.SelectedValue
                oData = gDBConnection.ExtractDataView(gQuery.getMinMaxFromIUS(nIndicator, nunit, nsubgroup))
                If oData.Count > 0 Then
                    ' A stored range of 0 to 0 is treated as no range.
                    If oData.Item(0).Item("Min_Value").ToString = "0" And oData.Item(0).Item("Max_Value").ToString = "0" Then
                        txtMinimum.Text = ""
                        txtMaximum.Text = ""
                    Else
                        txtMinimum.Text = oData.Item(0).Item("Min_Value").ToString
                        txtMaximum.Text = oData.Item(0).Item("Max_Value").ToString
                    End If
                End If
            End If
        Catch ex As Exception
            ' On any failure the range is cleared rather than left half filled.
            showErrorMessage(ex)
            txtMaximum.Text = ""
            txtMinimum.Text = ""
        Finally
            If Not IsNothing(oData) Then
                oData.Dispose()
                oData = Nothing
            End If
        End Try

    End Sub

    Private Function IsValidRange() As Boolean
        Dim dMin As Double
        Dim dMax As Double
        ' The range is checked only when both ends are given. Equal bounds are rejected.
        If txtMaximum.Text.Length > 0 And txtMinimum.Text.Length > 0 Then
            dMax = txtMaximum.Text
            dMin = txtMinimum.Text
            If dMin >= dMax Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub txtMaximum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaximum.KeyPress, txtMinimum.KeyPress
        ' Only digits and backspace (character 8) get through, so typed values are non-negative
        ' whole numbers.
        If Not ((e.KeyChar >= "0" And e.KeyChar <= "9") Or Asc(e.KeyChar) = 8) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDefaultValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultValue.KeyPress
        '' single decimal and numbers check
        If CmbType.SelectedValue.ToString.ToUpper = "TBN" Then
            ' For TBN a single decimal point is allowed. Other types are not filtered.
            If (e.KeyChar = "." And txtDefaultValue.Text.IndexOf(".") = -1) Then
                Return
            ElseIf ((e.KeyChar >= "0" And e.KeyChar <= "9") Or Asc(e.KeyChar) = 8) Then
                'do nothing
            Else
                e.Handled = True
                Return
            End If
        End If
    End Sub

    Private Sub HideMinAndMax(ByVal bShow As Boolean)
        lblMaximum.Visible = bShow
        txtMaximum.Visible = bShow
        lblMinimum.Visible = bShow
        txtMinimum.Visible = bShow
    End Sub

    Private Function IsValidDefaultValue() As Boolean
        Dim bReturnValue As Boolean = True
        Try
            ' At most one row may be the default. A missing Default_Value column throws and counts
            ' as invalid.
            If mdtbGridTable.Select("Default_Value = True ").Length > 1 Then
                bReturnValue = False
            End If
        Catch ex As Exception
            showErrorMessage(ex)
            bReturnValue = False
        End Try
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Sets Column's Header Info in Grid Type Questions' data table.
    ''' </summary>
    ''' <param name="gridTypeQuestionsTable">Contains Grid Type Questions' information in a data table</param>
    ''' <remarks></remarks>
    Private Sub SetColumnsHeader(ByRef gridTypeQuestionsTable As DataTable)
        Dim nColumn As Integer = 0
        Dim nRow As Integer = 0
        Try
            With gridTypeQuestionsTable
                ' Row 0 is the column-header row and column 0 the row-header column, so header n
                ' goes into column n + 1. The table must have at least one row, or this throws and
                ' the error is shown.
                Dim drNewRow As DataRow = .Rows(0)
                If Not IsNothing(msarrColumnHeader) AndAlso msarrColumnHeader.Length > 0 Then
                    For nColumn = 0 To numColumns.Value - 1
                        '' Here simply adding values in respective columns headers row in querstion's grid. 
                        '' assumption is that grid is blank now.
                        If msarrColumnHeader.Length > nColumn Then
                            ' Headers beyond numColumns are skipped, and columns without a header
                            ' keep their current text.
                            drNewRow.Item(nColumn + 1) = msarrColumnHeader(nColumn).ToString
                        End If
                    Next
                End If
                gridTypeQuestionsTable.AcceptChanges()
                drNewRow = Nothing
                ''''' Added to bold the column's header row after setting the values.
                If dgGridTypeQuestion.Rows.Count > 0 Then
                    Dim fonColumnHeaderRow As Infragistics.Win.FontData = dgGridTypeQuestion.Rows(0).Appearance.FontData
                    fonColumnHeaderRow.Bold = Infragistics.Win.DefaultableBoolean.True
                End If
            End With
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Row's Header Info in Grid Type Questions' data table.
    ''' </summary>
    ''' <param name="gridTypeQuestionsTable">Contains Grid Type Questions' information in a data table</param>
    ''' <remarks></remarks>
    Private Sub SetRowsHeader(ByRef gridTypeQuestionsTable As DataTable)
        Dim nColumn As Integer = 0
        Dim nRow As Integer = 0
        Try
            With gridTypeQuestionsTable
                If Not IsNothing(msarrRowHeader) AndAlso msarrRowHeader.Length > 0 Then
                    For nRow = 0 To numRows.Value - 1
                        '' Here simply adding values in respective rows headers column in querstion's grid. 
                        '' assumption is that grid is blank now.
                        If msarrRowHeader.Length > nRow Then
                            ' Row header n goes into row n + 1, below the column-header row.
                            gridTypeQuestionsTable.Rows(nRow + 1).Item(0) = msarrRowHeader(nRow).ToString
                        End If
                    Next
                End If
            End With
            gridTypeQuestionsTable.AcceptChanges()
            ''''' Added to bold the row's header column after setting the values.
            For nRow = 0 To dgGridTypeQuestion.Rows.Count - 1
                ' Column 0 is bolded in every row, the header row's corner cell included.
                Dim fonRowHeaderColumn As Infragistics.Win.FontData = dgGridTypeQuestion.Rows(nRow).Cells(0).Appearance.FontData
                fonRowHeaderColumn.Bold = Infragistics.Win.DefaultableBoolean.True
            Next
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a form to take a column header info for First Time at the time of Grid Type Question creation.
    ''' It also allow user to edit his previous input.
    ''' </summary>
    Private Sub btnColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColumns.Click
        Try
            ' A fresh dialog is opened each time, seeded with any headers entered earlier so they
            ' can be edited.
            mfrmHeader = New frmHeadersInfo
            mfrmHeader.SetFormsCaption = "Columns Header"
            mfrmHeader.TotalHeaders = numColumns.Value
            mfrmHeader.HeadersType = frmHeadersInfo.HeadingType.Columns
            If Not IsNothing(msarrColumnHeader) Then
                mfrmHeader.DefaultHeaders = msarrColumnHeader
            End If
            mfrmHeader.ShowDialog()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a form to take a row header info for First Time at the time of Grid Type Question creation.
    ''' It also allow user to edit his previous input.
    ''' </summary>
    Private Sub btnRows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRows.Click
        Try
            mfrmHeader = New frmHeadersInfo
            mfrmHeader.SetFormsCaption = "Rows Header"
            mfrmHeader.TotalHeaders = numRows.Value
            mfrmHeader.HeadersType = frmHeadersInfo.HeadingType.Rows
            If Not IsNothing(msarrRowHeader) Then
                mfrmHeader.DefaultHeaders = msarrRowHeader
            End If
            mfrmHeader.ShowDialog()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether the Grid Type Question is Valid to Save/Update in DevInfo database.
    ''' </summary>
    ''' <returns>
    ''' Returns 
    ''' True - In case Grid Type Question is Valid for Saving/Updating in DevInfo database..
    ''' False - In case Grid Type Question is NOT Valid for Saving/Updating in DevInfo database..
    ''' </returns>
    ''' <remarks></remarks>
    Private Function IsValidGridTypeQuestion() As Boolean
        Dim bReturnValue As Boolean = True
        Dim nColumn As Integer
        Dim nRow As Integer
        Try
            If Not IsNothing(mdtbGridTypeQuestionsTable) Then
                '' Checking whether column's header cells are blank or not.
                For nColumn = 1 To mdtbGridTypeQuestionsTable.Columns.Count - 1
                    ' Header cells start at index 1 on both axes because cell (0,0) is the corner
                    ' and needs no text.
                    If mdtbGridTypeQuestionsTable.Rows(0).Item(nColumn).ToString().Length = 0 Then
                        bReturnValue = False
                        Exit For
                    End If
                Next
                '' Checking whether row's heaader cells are blank or not.
                For nRow = 1 To mdtbGridTypeQuestionsTable.Rows.Count - 1
                    If mdtbGridTypeQuestionsTable.Rows(nRow).Item(0).ToString().Length = 0 Then
                        bReturnValue = False
                        Exit For
                    End If
                Next
            Else
                Return False
            End If
            ' Every body cell of the temp table, from row 1 and column 1 onward, must be filled.
            ' Exit For leaves only the inner loop, but the result stays False.
            If Not IsNothing(mdtbTempGridTypeQuestionsTable) Then
                For nRow = 1 To mdtbTempGridTypeQuestionsTable.Rows.Count - 1
                    For nColumn = 1 To mdtbTempGridTypeQuestionsTable.Columns.Count - 1
                        If mdtbTempGridTypeQuestionsTable.Rows(nRow).Item(nColumn).ToString().Length = 0 Then
                            bReturnValue = False
                            Exit For
                        End If
                    Next
                Next
            Else
                bReturnValue = False
            End If
        Catch ex As Exception
            bReturnValue = False
            showErrorMessage(ex)
        End Try
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Generates information about the current Grid Type Querstion and passes to Main ToolBar form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveGridTypeQuestion()
        Dim nCount As Integer = 0
        Dim sGridID As String = String.Empty
        ' The grid ID is whatever follows the prefix in the temp table name. A shorter name
        ' throws, the error is shown and no event is raised.
        Try
            '' coming from Edit mode of Questions.
            sGridID = mdtbTempGridTypeQuestionsTable.TableName.Substring("Temp_GridTypeTable_".Length)

            ' The question's tables are stored before the event is raised, so listeners find them
            ' already in the dataset.
            updateGridTypeQuestionTableInfo()
            RaiseEvent PassValues("", "", "", "", "", "", cmbHeader.Text, TxtText.Text, CmbType.SelectedValue, mbMultiTypeQuestion, cmbHeader.SelectedValue, txtQuestionNumber.Text, "", msSeletedKey, "", chkRequired.Checked, "", "", "", sGridID)
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates existing Grid Type Quesstion information in respective datatables
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub updateGridTypeQuestionTableInfo()
        Dim nCount As Integer = 0
        Dim drNewQuestion As DataRow
        Dim drQuestions() As DataRow

        Dim nQuestionCount As Integer = 0
        Dim sGridID As String = String.Empty

        Try
            nQuestionCount = gdtsDSetQuestions.Tables.Count
            '' coming from Edit mode of Questions.
            sGridID = mdtbTempGridTypeQuestionsTable.TableName.Substring("Temp_GridTypeTable_".Length)

            ' A table of this name already in the dataset means an edit. It must be removed first
            ' because a DataSet rejects a second table with the same name.
            If gdtsDSetQuestions.Tables.Contains(mdtbTempGridTypeQuestionsTable.TableName.ToString()) Then
                '' coming from Edit mode of Questions.
                gdtsDSetQuestions.Tables.Remove(mdtbTempGridTypeQuestionsTable.TableName.ToString())
                gdtsDSetQuestions.AcceptChanges()
                ' Expects a GridTypeTable row to exist already for this grid ID, otherwise
                ' drQuestions(0) throws.
                drQuestions = gdtsDSetQuestions.Tables("GridTypeTable").Select("Grid_ID='" & sGridID & "'")
                drQuestions(0)("Header") = CInt(cmbHeader.SelectedValue)
                drQuestions(0)("Text") = TxtText.Text
                ' Both counts include the header row and the header column.
                drQuestions(0)("Columns") = mdtbGridTypeQuestionsTable.Columns.Count
                drQuestions(0)("Rows") = mdtbGridTypeQuestionsTable.Rows.Count
                gdtsDSetQuestions.Tables("GridTypeTable").AcceptChanges()
            Else
                '' coming from Add Mode of Questionarire
                drNewQuestion = gdtsDSetQuestions.Tables("GridTypeTable").NewRow
                drNewQuestion("Grid_ID") = sGridID
                drNewQuestion("Header") = CInt(cmbHeader.SelectedValue)
                drNewQuestion("Text") = TxtText.Text
                drNewQuestion("Columns") = mdtbGridTypeQuestionsTable.Columns.Count
                drNewQuestion("Rows") = mdtbGridTypeQuestionsTable.Rows.Count
                gdtsDSetQuestions.Tables("GridTypeTable").Rows.Add(drNewQuestion)
                gdtsDSetQuestions.Tables("GridTypeTable").AcceptChanges()
                drNewQuestion = Nothing
            End If

            drNewQuestion = mdtbGridTypeQuestionsTable.Rows(0)

            '' updating grid's column header info
            For nCount = 1 To mdtbGridTypeQuestionsTable.Columns.Count - 1
                mdtbTempGridTypeQuestionsTable.Rows(0).Item(nCount) = drNewQuestion.Item(nCount).ToString()
            Next
            mdtbTempGridTypeQuestionsTable.AcceptChanges()

            '' updating grid's row header info
            For nCount = 1 To mdtbGridTypeQuestionsTable.Rows.Count - 1
                mdtbTempGridTypeQuestionsTable.Rows(nCount).Item(0) = mdtbGridTypeQuestionsTable.Rows(nCount).Item(0).ToString()
            Next
            mdtbTempGridTypeQuestionsTable.AcceptChanges()
            ' Added back last, after the headers are copied in. Tables.Add throws if the table
            ' still belongs to another DataSet.
            gdtsDSetQuestions.Tables.Add(mdtbTempGridTypeQuestionsTable)
            gdtsDSetQuestions.AcceptChanges()
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub


End Class
