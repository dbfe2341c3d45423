' Builds, parses and checks the formula text typed for a question and the aggregate formula shown
' in txtAggFormula, and keeps the aggregate controls in step with that text. Picking an aggregate
' type fills the question lists from the shared question data set, and list clicks rebuild the
' formula through createAggregateFormula. SelectQuestionsUsedInAggFormula does the reverse: it
' splits saved text back into parts to restore selections. For percentages,
' msNumFormula/msDeFormula and msNumType/msDeType hold the numerator and denominator state for
' each tab, and meAggType picks which formula shape every method expects.
Imports GaltaRio.Lib.DI_LibRTL

Partial Public Class FrmSelectIUS
    Inherits RTLForm

    ''' <summary>
    ''' Wraps each Q or S reference in single quotes and collects the distinct upper-cased
    ''' references. For example, "Q12+S3" becomes "'Q12'+'S3'" with keys "Q12,S3". Pass a
    ''' non-Nothing string as sQuestionIDs to receive the keys separately; otherwise they are
    ''' appended after " @@@".
    ''' </summary>
    Private Function parseFormula(ByVal sFormulaText As String, Optional ByRef sQuestionIDs As String = Nothing) As String
        Dim i As Integer
        Dim newI As Integer
        ' The check reads txtFormula, not the argument, and leaves the function returning Nothing.
        If txtFormula.Text.Trim.Length = 0 Then Exit Function

        Dim loPattern As String = sFormulaText
        Dim lsUsedQ As String = ""
        Dim lsLoopDummy As String = ""

        Try
            loPattern = loPattern.Replace(vbCrLf, "")
            loPattern = loPattern.Replace(vbCrLf, "")
            loPattern = loPattern.Replace(vbCr, "")

            ' For Each walks the original text, while i tracks where the current original
            ' character now sits in the growing loPattern. Each inserted quote adds one to i.
            For Each lschar As Char In loPattern
                If lschar.ToString.ToUpper = "Q" Or lschar.ToString.ToUpper = "S" Then
                    lsLoopDummy = ""
                    Dim lbClosed As Boolean = False
                    newI = i
                    ' Opening quote goes in front of the letter, so the letter moves to i after
                    ' the increment and its digits start at i + 1.
                    loPattern = loPattern.Substring(0, newI) & "'" & loPattern.Substring(newI)
                    i += 1

                    ' Only the run of digits right after the letter is taken; the closing quote
                    ' goes before the first non-digit. If the letter has no digits, the key is
                    ' just "Q" or "S".
                    For j As Integer = i + 1 To loPattern.Length - 1
                        If loPattern.Chars(j).ToString >= "0" And loPattern.Chars(j).ToString <= "9" Then
                            lsLoopDummy &= loPattern.Chars(j).ToString
                        Else
                            newI = j
                            loPattern = loPattern.Substring(0, newI) & "'" & loPattern.Substring(newI)
                            i += 1
                            lbClosed = True
                            Exit For
                        End If
                    Next j

                    ' Digits ran to the end of the text, so the closing quote is appended instead.
                    If Not lbClosed Then
                        loPattern &= "'"
                    End If

                    ' Skips keys already recorded, so repeated references are listed once in
                    ' first-seen order.
                    If Array.IndexOf(Split(lsUsedQ, ","), (lschar & lsLoopDummy).ToUpper) < 0 Then
                        If lsUsedQ.Trim.Length > 0 Then
                            lsUsedQ &= "," & (lschar & lsLoopDummy).ToUpper
                        Else
                            lsUsedQ = (lschar & lsLoopDummy).ToUpper
                        End If
                    End If

                End If

                i += 1
            Next

        Catch ex As Exception
            showErrorMessage(ex)
        End Try

        If Not IsNothing(sQuestionIDs) Then
            ' Out Parameter specified. Only return the Question Keys
            sQuestionIDs = lsUsedQ
            Return loPattern
        Else
            Return loPattern & " @@@" & lsUsedQ
        End If
    End Function
    ''' <summary>
    ''' Returns False on blank text. Otherwise it checks only that the counts of "(" and ")" match,
    ''' not their order, then checks every collected key against the data set and shows a message on
    ''' the first failure.
    ''' </summary>
    Private Function isValidFormula(ByVal sFormulaText As String, ByVal sQuestionIDs As String) As Boolean
        If sFormulaText.Trim.Length = 0 Then Exit Function

        Dim lschar As Char
        Dim loPattern As String = sFormulaText
        Dim i As Integer
        Dim lsqueID As String
        Dim open As Integer
        Dim close As Integer

        For i = 0 To loPattern.Length - 1
            lschar = loPattern.Chars(i)
            If lschar.ToString = "(" Then
                open += 1
            ElseIf lschar.ToString = ")" Then
                close += 1
            End If
        Next

        If Not open = close Then
            showMsg(MessageStrings.Invalid_Formula, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If

        ' Keys come upper-cased from parseFormula, so the case-sensitive StartsWith tests match
        ' them. Keys starting with any other letter are not checked.
        For Each lsqueID In Split(sQuestionIDs, ",")

            If lsqueID.StartsWith("Q") Then
                If gdtsDSetQuestions.Tables("Question").Select("key='" & lsqueID & "'").Length = 0 Then
                    showMsg(MessageStrings.Question_Not_Found, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
            ElseIf lsqueID.StartsWith("S") Then
                ' A bare "S" has no ID to look up. Otherwise the digits after S must be a
                ' StringTbl ID.
                If lsqueID.Length = 1 OrElse gdtsDSetQuestions.Tables("StringTbl").Select("ID=" & lsqueID.Substring(1)).Length = 0 Then
                    showMsg(MessageStrings.String_Not_Found, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return False
                End If
            End If

        Next
        Return True
    End Function
    ''' <summary>
    ''' Restores the list selections from the saved text in txtAggFormula, splitting it the same way
    ''' createAggregateFormula joined it.
    ''' </summary>
    Private Sub SelectQuestionsUsedInAggFormula()
        If txtAggFormula.Text.Length = 0 Then Exit Sub
        If cmbAggType.Text.Length = 0 Then Exit Sub
        Dim lsFormula As String
        Dim larrParts() As String

        lsFormula = txtAggFormula.Text

        ' SUM/AVG/COUNT text such as "COUNT,Q3,12" splits on commas. Percentage and composite text
        ' wraps each part in brackets, so it splits on ",[" and each part keeps a trailing "]".
        larrParts = Split(lsFormula, ",")

        If meAggType = meAggregateType.PERCENT Or meAggType = meAggregateType.COMPOSITE_INDEX Then
            larrParts = Split(lsFormula, ",[")
        End If

        Select Case meAggType
            Case meAggregateType.SUM, meAggregateType.AVG, meAggregateType.COUNT
                ' Only the question key is reselected. Any option ID in part 2 is not restored.
                SelectQuestionsInListView(larrParts(1))

            Case meAggregateType.PERCENT
                ' The numerator tab is selected before its sub-formula is applied, and the
                ' denominator tab before its own. This lets the percentage type and list state
                ' follow the tab. Example: "PERC,[COUNT,Q3,12],[SUM,Q5]" gives "COUNT,Q3,12" and
                ' "SUM,Q5".
                TabControl1.SelectTab(0)
                msNumFormula = larrParts(1).Replace("]", "")
                SelectValuesForPercentFormula(larrParts(1).Replace("]", ""))
                TabControl1.SelectTab(1)

                msDeFormula = larrParts(2).Replace("]", "")
                SelectValuesForPercentFormula(larrParts(2).Replace("]", ""))

            Case meAggregateType.COMPOSITE_INDEX
                Try
                    Dim li As Integer
                    Dim larrstr() As String
                    Dim lsKey As String
                    Dim j As Integer
                    ' Parts 1 to 3 hold the decimal places and the minimum and maximum scale.
                    ' Parts from index 4 on hold "key,weight,highIsGood]". A value that cannot be
                    ' converted ends in the Catch below.
                    numDecimal.Value = CDec(larrParts(1).Replace("]", ""))
                    numMinScale.Value = CDec(larrParts(2).Replace("]", ""))
                    numMaxScale.Value = CDec(larrParts(3).Replace("]", ""))

                    ' Select Questions
                    For li = 4 To larrParts.Length - 1
                        SelectQuestionsInListView(larrParts(li), True)
                    Next

                    '' Now set the weight to the saved one
                    lvwCompositeIndices_ItemChecked(Me, Nothing)
                    ' Runs after the ItemChecked call so the saved weight and direction are
                    ' written onto rows of mdtbComIdx, matched by the Tag column.
                    For j = 4 To larrParts.Length - 1
                        lsKey = larrParts(j).Replace("]", "")
                        larrstr = Split(lsKey, ",")

                        If larrstr.Length > 0 Then
                            Dim drComIdx() As DataRow = mdtbComIdx.Select("Tag='" & larrstr(0) & "'")
                            If drComIdx.Length > 0 Then
                                drComIdx(0)("Weight") = CInt(larrstr(1))
                                drComIdx(0)("High Is Good") = CBool(larrstr(2))
                            End If
                            drComIdx = Nothing
                        End If

                    Next

                    ' Rebuilds txtAggFormula from the restored state.
                    createAggregateFormula()
                Catch ex As Exception
                    showErrorMessage(ex)
                End Try
        End Select

    End Sub
    ''' <summary>
    ''' Finds the list item whose text begins with "Key - IUS", the same text the fill loops give
    ''' each item. For a composite index it checks the item in lvwCompositeIndices; otherwise it
    ''' selects it in lvwAggQuestions.
    ''' </summary>
    Private Sub SelectQuestionsInListView(ByVal sKey As String, Optional ByVal bForCompositeIndex As Boolean = False)
        Try
            Dim bHighIsGood As Boolean
            Dim iWeight As Integer
            If bForCompositeIndex Then
                Dim lsParts() As String
                ' Composite parts arrive as "Q1,3,True]". The key is taken from the first field,
                ' and the weight and flag must convert or the Catch shows the error.
                lsParts = Split(sKey.Replace("]", ""), ",")
                sKey = lsParts(0)
                iWeight = CInt(lsParts(1))
                bHighIsGood = CBool(lsParts(2))
            End If

            Dim larrQue() As DataRow
            larrQue = gdtsDSetQuestions.Tables("Question").Select("Key='" & sKey & "'")
            If larrQue.Length > 0 Then
                If bForCompositeIndex Then
                    If Not IsNothing(lvwCompositeIndices.FindItemWithText(larrQue(0)("Key").ToString & " - " & larrQue(0)("IUS").ToString, False, 0)) Then
                        lvwCompositeIndices.FindItemWithText(larrQue(0)("Key").ToString & " - " & larrQue(0)("IUS").ToString, False, 0).Checked = True
                    End If
                Else
                    If Not IsNothing(lvwAggQuestions.FindItemWithText(larrQue(0)("Key").ToString & " - " & larrQue(0)("IUS").ToString, False, 0)) Then
                        lvwAggQuestions.FindItemWithText(larrQue(0)("Key").ToString & " - " & larrQue(0)("IUS").ToString, False, 0).Selected = True
                    End If
                End If
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Takes a sub-formula such as "COUNT,Q3,12", sets the percentage type from its head, then
    ''' selects the question in part 1.
    ''' </summary>
    Private Sub SelectValuesForPercentFormula(ByVal sFormula As String)
        Dim larrParts() As String
        larrParts = Split(sFormula, ",")

        ' Setting the combo text can raise cmbPercType_SelectedIndexChanged, which refills
        ' lvwAggQuestions before the question is selected.
        If sFormula.StartsWith("COUNT") Then
            cmbPercType.Text = "Count"
        ElseIf sFormula.StartsWith("SUM") Then
            cmbPercType.Text = "Sum"
        End If
        SelectQuestionsInListView(larrParts(1))

    End Sub
    ''' <summary>
    ''' Shows the aggregate panel only when the question type is "AGGREGATE". Any other type clears
    ''' the formula text.
    ''' </summary>
    Private Sub ShowPanelAggType()

        If CmbType.Text.ToUpper = "AGGREGATE" Then
            chkRequired.Visible = False
            ' Fits the single column to the list width, less the vertical scroll bar and a 6-pixel
            ' margin.
            lvwAggQuestions.Columns(0).Width = lvwAggQuestions.Width - SystemInformation.VerticalScrollBarWidth - 6
            pnlAggType.Visible = True
            pnlAggType.BringToFront()
            SetControlsToDefaultForAggregate()
        Else
            txtAggFormula.Text = ""
            pnlAggType.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Lists the answer options of the selected question. Its Str_ID column holds comma-separated
    ''' StringTbl IDs, and each ID becomes an item showing Display_String with the ID as Tag.
    ''' </summary>
    Private Sub lvwAggQuestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAggQuestions.SelectedIndexChanged
        Dim lsKey As String = ""
        Dim lsstr As String = ""
        Dim litem As ListViewItem
        Dim larrParts() As String

        lvwAggOptions.Items.Clear()

        If lvwAggQuestions.SelectedItems.Count = 0 Then Exit Sub

        lsKey = lvwAggQuestions.SelectedItems.Item(0).Tag.ToString
        ' Assumes the item's Tag matches a row in the Question table, since element 0 is read
        ' without a check.
        lsstr = gdtsDSetQuestions.Tables("Question").Select("Key='" & lsKey & "'")(0)("Str_ID").ToString


        If lsstr.Length > 0 Then
            larrParts = Split(lsstr, ",")
            For Each lsstr In larrParts
                litem = New ListViewItem
                litem.Text = gdtsDSetQuestions.Tables("StringTbl").Select("ID=" & lsstr)(0)("Display_String").ToString
                litem.Tag = lsstr
                lvwAggOptions.Items.Add(litem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A double-click commits the current pick. For a percentage it first rebuilds the sub-formula
    ''' of whichever tab is showing.
    ''' </summary>
    Private Sub lvwAggQuestions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAggQuestions.DoubleClick
        If lvwAggQuestions.SelectedItems.Count = 0 Then Exit Sub

        If meAggType = meAggregateType.PERCENT Then
            If TabControl1.SelectedTab.Text.ToUpper = "NUMERATOR" Then
                msNumFormula = createAggFormulaForPercent(msNumFormula)
            Else
                msDeFormula = createAggFormulaForPercent(msDeFormula)
            End If
        End If
        createAggregateFormula()
    End Sub
    Private Sub lvwAggOptions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAggOptions.DoubleClick
        If lvwAggOptions.SelectedItems.Count = 0 Then Exit Sub
        If meAggType = meAggregateType.PERCENT Then
            If TabControl1.SelectedTab.Text.ToUpper = "NUMERATOR" Then
                msNumFormula = createAggFormulaForPercent(msNumFormula)
            Else
                msDeFormula = createAggFormulaForPercent(msDeFormula)
            End If
        End If
        createAggregateFormula()
    End Sub
    ''' <summary>
    ''' Restarts the sub-formula from the chosen type and appends the selected question and option,
    ''' giving, for example, "COUNT,Q3,12". With no type chosen, the incoming text is kept and
    ''' extended.
    ''' </summary>
    Private Function createAggFormulaForPercent(ByVal sformula As String) As String
        If cmbPercType.Text.ToUpper = "SUM" Then
            sformula = "SUM"
        ElseIf cmbPercType.Text.ToUpper = "COUNT" Then
            sformula = "COUNT"
        End If

        sformula = insertQuestionAndOptionsInFormula(sformula)
        Return sformula
    End Function
    ''' <summary>
    ''' Builds the full formula for meAggType and writes it to txtAggFormula, which
    ''' IsValidAggregateFormula and SelectQuestionsUsedInAggFormula later read.
    ''' </summary>
    Private Sub createAggregateFormula()
        Dim lsFormula As String = ""
        Select Case meAggType
            Case meAggregateType.SUM
                lsFormula = "SUM"
            Case meAggregateType.AVG
                lsFormula = "AVG"
            Case meAggregateType.COUNT
                lsFormula = "COUNT"
            Case meAggregateType.PERCENT
                ' Brackets mark each sub-formula so the text can be split back on ",[".
                lsFormula = "PERC,[" & msNumFormula & "],[" & msDeFormula & "]"
            Case meAggregateType.COMPOSITE_INDEX
                lsFormula = CreateCompositeIndexFormula()
        End Select

        ' Only the simple types take the list selection here. Percentage sub-formulas were already
        ' built per tab.
        Select Case meAggType
            Case meAggregateType.SUM, meAggregateType.AVG, meAggregateType.COUNT
                lsFormula = insertQuestionAndOptionsInFormula(lsFormula)
        End Select

        txtAggFormula.Text = lsFormula

    End Sub

    ''' <summary>
    ''' Appends the first selected question key and, only if a question is selected, the first
    ''' selected option ID, each after a comma.
    ''' </summary>
    Private Function insertQuestionAndOptionsInFormula(ByVal sFormula As String) As String
        If lvwAggQuestions.SelectedItems.Count > 0 Then
            sFormula = sFormula & "," & lvwAggQuestions.SelectedItems(0).Tag
            If lvwAggOptions.SelectedItems.Count > 0 Then
                sFormula = sFormula & "," & lvwAggOptions.SelectedItems(0).Tag
            End If
        End If
        Return sFormula
    End Function
    ''' <summary>
    ''' Checks the formula text against the shape that meAggType expects and the answer type of the
    ''' referenced question. It returns False on the first mismatch and shows no message.
    ''' </summary>
    Private Function IsValidAggregateFormula() As Boolean
        If txtAggFormula.Text.Length = 0 Then Return False
        If cmbAggType.Text.Length = 0 Then Return False
        Dim lsFormula As String
        Dim larrParts() As String
        Dim larrQue() As DataRow
        Dim litem As Integer

        lsFormula = txtAggFormula.Text

        larrParts = Split(lsFormula, ",")

        If meAggType = meAggregateType.PERCENT Or meAggType = meAggregateType.COMPOSITE_INDEX Then
            larrParts = Split(lsFormula, ",[")
        End If

        ' Every type needs at least a head and one more part, so text such as "SUM" alone fails.
        If larrParts.Length < 2 Then Return False

        Select Case meAggType
            Case meAggregateType.SUM, meAggregateType.AVG
                If meAggType = meAggregateType.SUM Then
                    If larrParts(0) <> "SUM" Then Return False
                Else
                    If larrParts(0) <> "AVG" Then Return False
                End If
                ' SUM and AVG take exactly one question and no option, and that question must have
                ' answer type TBN.
                If larrParts.Length > 2 Then Return False
                larrQue = gdtsDSetQuestions.Tables("Question").Select("Key='" & larrParts(1) & "'")
                If larrQue.Length = 0 Then Return False
                If larrQue(0)("AnsType").ToString.ToUpper <> "TBN" Then Return False
            Case meAggregateType.COUNT
                If larrParts(0) <> "COUNT" Then Return False
                larrQue = gdtsDSetQuestions.Tables("Question").Select("Key='" & larrParts(1) & "'")
                If larrQue.Length = 0 Then Return False
                ' A COUNT of a TBN or TB question takes no option. Any other answer type needs
                ' exactly one option, as in "COUNT,Q3,12".
                Select Case larrQue(0)("AnsType").ToString.ToUpper
                    Case "TBN", "TB"
                        If larrParts.Length > 2 Then Return False
                    Case Else
                        If larrParts.Length <> 3 Then Return False
                End Select

            Case meAggregateType.PERCENT
                If larrParts(0) <> "PERC" Then Return False
                ' Needs exactly the numerator and denominator parts, each checked after stripping
                ' its "]".
                If larrParts.Length <> 3 Then Return False
                If IsValidPercentFormula(larrParts(1).Replace("]", "")) = False Then Return False
                If IsValidPercentFormula(larrParts(2).Replace("]", "")) = False Then Return False

            Case meAggregateType.COMPOSITE_INDEX
                If larrParts(0) <> "COM" Then Return False
                ' At least six parts means the head, three numeric settings and two or more
                ' indicator parts.
                If larrParts.Length < 6 Then Return False
                'Test Decimal places, Max and Min scale. These should be numeric
                If IsNumeric(larrParts(1).Replace("]", "")) = False Then Return False
                If IsNumeric(larrParts(2).Replace("]", "")) = False Then Return False
                If IsNumeric(larrParts(3).Replace("]", "")) = False Then Return False
                For litem = 4 To larrParts.Length - 1
                    If IsValidCompositeIdxFormula(larrParts(litem)) = False Then Return False
                Next

        End Select
        Return True
    End Function

    ''' <summary>
    ''' Resets the aggregate state, then fills the question list for the chosen type. SUM, AVERAGE
    ''' and COMPOSITE INDEX list only TBN questions. COUNT and unmatched text use
    ''' IsValidAnwerTypeForAggregateType.
    ''' </summary>
    Private Sub cmbAggType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAggType.SelectedIndexChanged
        Dim bvalidQuestionType As Boolean
        Dim drowview As DataRowView
        Dim litem As ListViewItem

        ' Resetting first also disposes mdtbComIdx through SetControlsToDefaultForAggregate.
        meAggType = -1
        SetControlsToDefaultForAggregate()

        Select Case cmbAggType.Text.ToUpper
            Case "SUM"
                meAggType = meAggregateType.SUM
                bvalidQuestionType = True
            Case "AVERAGE"
                meAggType = meAggregateType.AVG
                bvalidQuestionType = True
            Case "COUNT"
                meAggType = meAggregateType.COUNT
            ' Percentage leaves the list empty and exits early. cmbPercType_SelectedIndexChanged
            ' fills it once a SUM or COUNT type is chosen for the tab.
            Case "PERCENTAGE"
                meAggType = meAggregateType.PERCENT
                TabControl1.Visible = True
                cmbPercType.Visible = True
                pnlAggQuestions.BorderStyle = BorderStyle.FixedSingle
                cmbPercType.SelectedIndex = -1
                txtAggFormula.Text = ""
                tb1.Text = "Numerator"
                tb2.Text = "Denominator"
                lvwAggQuestions.Items.Clear()
                lvwAggOptions.Items.Clear()
                Exit Sub
            Case "COMPOSITE INDEX"
                meAggType = meAggregateType.COMPOSITE_INDEX
                bvalidQuestionType = True
                tbcComIdx.Visible = True
                pnlAggQuestions.Visible = False

                SetComIdxDataSource()

        End Select

        txtAggFormula.Text = ""
        lvwCompositeIndices.Items.Clear()

        lvwAggQuestions.Items.Clear()

        lvwAggOptions.Items.Clear()

        ' Fill the listview in sorted order.
        gdtsDSetQuestions.Tables("Question").DefaultView.ApplyDefaultSort = True
        ' This sorts the table's shared DefaultView by SNO, so other code reading that view sees
        ' the same order.
        gdtsDSetQuestions.Tables("Question").DefaultView.Sort = "SNO"

        For Each drowview In gdtsDSetQuestions.Tables("Question").DefaultView
            ' Composite-index questions go to lvwCompositeIndices instead of lvwAggQuestions.
            If bvalidQuestionType And drowview("AnsType").ToString = "TBN" Then
                litem = New ListViewItem
                litem.Text = drowview("Key").ToString & " - " & drowview("IUS").ToString
                litem.Tag = drowview("Key").ToString
                If meAggType = meAggregateType.COMPOSITE_INDEX Then
                    lvwCompositeIndices.Items.Add(litem)
                Else
                    lvwAggQuestions.Items.Add(litem)
                End If
            ElseIf bvalidQuestionType = False Then
                If IsValidAnwerTypeForAggregateType(drowview("AnsType").ToString) Then
                    litem = New ListViewItem
                    litem.Text = drowview("Key").ToString & " - " & drowview("IUS").ToString
                    litem.Tag = drowview("Key").ToString
                    lvwAggQuestions.Items.Add(litem)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Hides the percentage and composite controls and shows the plain question panel. It disposes
    ''' and releases mdtbComIdx so composite data is rebuilt next time.
    ''' </summary>
    Private Sub SetControlsToDefaultForAggregate()
        TabControl1.Visible = False
        tbcComIdx.Visible = False
        cmbPercType.Visible = False
        pnlAggQuestions.Visible = True
        pnlAggQuestions.BringToFront()
        pnlAggQuestions.BorderStyle = BorderStyle.None

        If Not IsNothing(mdtbComIdx) Then
            mdtbComIdx.Dispose()
            mdtbComIdx = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Checks one percentage sub-formula. It needs a head, an existing question in part 1, and a
    ''' head of COUNT or SUM; any other head returns False.
    ''' </summary>
    Private Function IsValidPercentFormula(ByVal sFormula As String) As Boolean
        Dim larrParts() As String
        Dim larraQue() As DataRow

        larrParts = Split(sFormula, ",")

        If larrParts.Length < 2 Then Return False

        larraQue = gdtsDSetQuestions.Tables("Question").Select("Key='" & larrParts(1) & "'")
        If larraQue.Length = 0 Then Return False

        ' Inside a percentage, COUNT on a type other than TBN or TB allows at most one option. The
        ' top-level COUNT instead requires exactly one.
        If sFormula.StartsWith("COUNT") Then
            Select Case larraQue(0)("AnsType").ToString.ToUpper
                Case "TBN", "TB"
                    If larrParts.Length > 2 Then Return False
                Case Else
                    If larrParts.Length > 3 Then Return False
            End Select

        ElseIf sFormula.StartsWith("SUM") Then
            If larraQue(0)("AnsType").ToString.ToUpper <> "TBN" Then Return False
            If larrParts.Length > 2 Then Return False
        Else
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Restores the percentage type saved for the tab now showing, or clears the combo if none was
    ''' saved. That change can refill the question list through cmbPercType_SelectedIndexChanged.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case meAggType
            Case meAggregateType.PERCENT
                If TabControl1.SelectedTab.Text.ToUpper = "NUMERATOR" Then
                    If msNumType.Length = 0 Then
                        cmbPercType.SelectedIndex = -1
                    Else
                        cmbPercType.Text = msNumType

                    End If
                Else
                    If msDeType.Length = 0 Then
                        cmbPercType.SelectedIndex = -1
                    Else
                        cmbPercType.Text = msDeType

                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Stores the chosen type for the visible tab, even when it is empty, then refills
    ''' lvwAggQuestions. SUM lists TBN questions only, and COUNT lists those that pass
    ''' IsValidAnwerTypeForAggregateType.
    ''' </summary>
    Private Sub cmbPercType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPercType.SelectedIndexChanged

        Dim drowview As DataRowView
        Dim litem As ListViewItem

        lvwAggQuestions.Items.Clear()

        If TabControl1.SelectedTab.Text.ToUpper = "NUMERATOR" Then
            msNumType = cmbPercType.Text
        Else
            msDeType = cmbPercType.Text
        End If

        ' The list was already cleared, so a blank type leaves it empty.
        If cmbPercType.Text.Length = 0 Then Exit Sub

        ' Fill the listview in sorted order.
        gdtsDSetQuestions.Tables("Question").DefaultView.ApplyDefaultSort = True
        gdtsDSetQuestions.Tables("Question").DefaultView.Sort = "SNO"

        For Each drowview In gdtsDSetQuestions.Tables("Question").DefaultView

            If cmbPercType.Text.ToUpper = "SUM" And drowview("AnsType").ToString = "TBN" Then
                litem = New ListViewItem
                litem.Text = drowview("Key").ToString & " - " & drowview("IUS").ToString
                litem.Tag = drowview("Key").ToString
                lvwAggQuestions.Items.Add(litem)
            ElseIf cmbPercType.Text.ToUpper = "COUNT" Then
                If IsValidAnwerTypeForAggregateType(drowview("AnsType").ToString) Then
                    litem = New ListViewItem
                    litem.Text = drowview("Key").ToString & " - " & drowview("IUS").ToString
                    litem.Tag = drowview("Key").ToString
                    lvwAggQuestions.Items.Add(litem)
                End If
            End If
        Next
    End Sub

End Class
