' Imports translation text into the form's table mDataTable from three sources: a DataView, an XML
' file read node by node, and an XML file loaded into a DataSet. Each method matches an incoming
' key against column 1 and writes the incoming text into column 2. It asks before overwriting text
' that is already there. A Yes to all answer clears that method's local blnRead flag, so later
' matches in the same import are written without prompts, and Cancel stops the import. Each method
' drives goStatusBar's progress bar, then rebinds moDL_UltraGrid to mDataTable and calls SetGrid.
Option Explicit On 

Imports System.Data
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibDAL.Enums

Partial Public Class frmDL_TranslateLanguage
    Inherits GaltaRio.UserInterface.RTLForm

#Region " Private variables and Enums"
#End Region

#Region " Private functions "

#Region " Import data from MDB or TPL "
    ''' <summary>
    ''' Column 1 of each import row is the key and column 2 the new text. While blnRead is True,
    ''' matching goes through the grid: each grid row whose column-1 text equals the key is a
    ''' target, and replace_gridTxt writes to it. Grid rows are indexed 0 to mDataTable.Rows.Count -
    ''' 1, so the grid must show at least as many rows as the table holds. After Yes to all,
    ''' matching switches to mDataTable.Select and writes to the table directly.
    ''' </summary>
    Private Sub replace_value_importingMDB_TPL(ByVal import_dv As DataView)
        Dim j As Integer
        Dim i As Integer
        Dim iCounter As Integer
        Dim row As DataRowView
        Dim dataview As DataView
        Dim l_moDL_datareplace As DataRow
        Dim blnRead As Boolean = True
        Dim rowCount As Integer = -1
        Dim response As DI5_MessageBox.frmMessage.Msg_Buttons

        dataview = import_dv

        Cursor = Cursors.WaitCursor

        ' Progress is counted in import rows; iCounter advances once per import row, whether or
        ' not it matched.
        Call SetProgressbar(0, dataview.Count)

        For Each row In dataview
            If blnRead Then
                For i = 0 To mDataTable.Rows.Count - 1
                    moDL_UltraGrid.Selected.Rows.Clear()
                    ' The comparison ignores case, so a key "save" matches a grid row showing
                    ' "SAVE".
                    If moDL_UltraGrid.Rows(i).Cells.Item(1).Text.ToUpper = row(1).ToString.ToUpper Then
                        ' Empty import text never replaces anything, so an import row with a key
                        ' but no text is ignored.
                        If Not row(2).ToString = "" Then
                            moDL_UltraGrid.Rows(i).Cells.Item(2).Activated = True
                            ' Ask for overwrite if grid is not empty
                            If moDL_UltraGrid.Rows(i).Cells.Item(2).Text.Length = 0 Then
                                blnRead = True
                                ' The grid cell is empty, so it is filled without asking.
                                Call replace_gridTxt(i, CStr(row(2)))
                            Else
                                ' Asked once per matched cell that already has text; response
                                ' keeps its value after the inner loop, so the Cancel check below
                                ' can see it.
                                response = ShowMsg(MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoYesToAllCancel, True, Nothing)
                                ' Restores the wait cursor after the dialog returns.
                                Cursor = Cursors.WaitCursor
                                If response = DI5_MessageBox.frmMessage.Msg_Buttons.YesToAll Then
                                    ' Do not ask again
                                    blnRead = False
                                    Call replace_gridTxt(i, CStr(row(2)))
                                    ' Leaves the grid scan for this import row, so a second grid
                                    ' row with the same key is not written here; later import rows
                                    ' take the Select path.
                                    Exit For
                                ElseIf response = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                    blnRead = True
                                    Call replace_gridTxt(i, CStr(row(2)))
                                ElseIf response = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                                    blnRead = True
                                Else
                                    ' Cancel, or any other button, ends the grid scan; the outer
                                    ' loop then stops at the Cancel check.
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            ElseIf Not blnRead Then
                Dim lrows() As DataRow
                ' RemoveQuotes is applied to the key before it goes inside the single-quoted
                ' filter; every row the filter returns is written.
                lrows = mDataTable.Select(mDataTable.Columns(1).ColumnName & "='" & RemoveQuotes(CStr(row(1))) & "'")
                For j = 0 To lrows.Length - 1
                    l_moDL_datareplace = lrows(j)
                    ' Empty text is skipped here too, as on the prompting path.
                    If Not row(2).ToString = "" Then l_moDL_datareplace(2) = row(2)
                    ' Commits after each write, so the row goes back to Unchanged.
                    mDataTable.AcceptChanges()
                Next
            End If

            ' Cancel by user
            If response = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then
                ' Checked after each import row, so the loop leaves before the progress bar
                ' advances.
                Exit For
            End If

            iCounter += 1
            goStatusBar.progressBar.Value = iCounter
        Next

        ' Runs both at the normal end and after Cancel.
        goStatusBar.progressBar.Visible = False

        Me.Cursor = Cursors.Default

        If mDataTable.Rows.Count > 0 Then
            ' Rebinding makes the grid show values written straight into mDataTable on the Select
            ' path.
            moDL_UltraGrid.DataSource = mDataTable
            Call SetGrid(gdL_SelectedTblName)
        End If
    End Sub
#End Region

#Region " Import data from XML "
    ''' <summary>
    ''' Reads attribute 0 of an element as the key and attribute 1 as the new text; elements with
    ''' fewer than two attributes or with empty text are skipped. Writes go to mDataTable through
    ''' Rows.Find, which looks the key up in the table's primary key; a key it does not find leaves
    ''' the table unchanged.
    ''' </summary>
    Private Sub importDataValues_XML(ByVal filename As String)
        Cursor = Cursors.WaitCursor


        Dim xmlTextRead As System.Xml.XmlTextReader
        ' iCtr is an Object, so the comparison and the addition below are late-bound.
        Dim iCtr As Object = 1

        Call SetProgressbar(0, mDataTable.Rows.Count)
        xmlTextRead = New System.Xml.XmlTextReader(filename)
        ' With no resolver, the reader does not fetch external DTDs or entities that the file
        ' refers to.
        xmlTextRead.XmlResolver = Nothing
        ' Holds the last grid row found by select_GridTxt; -1 means no row was found.
        Dim l_rowindx As Int32 = -1
        Dim blnRead As Boolean = True
        Try
            Do While (xmlTextRead.Read())
                If xmlTextRead.HasAttributes = True And xmlTextRead.NodeType = System.Xml.XmlNodeType.Element Then
                    If xmlTextRead.AttributeCount > 1 AndAlso Not xmlTextRead.Item(1) Is Nothing AndAlso Not xmlTextRead.Item(1) = "" Then
                        If blnRead Then
                            ' Looked up only while prompting. After Yes to all it is no longer
                            ' updated, and each later element with text is written through
                            ' Rows.Find.
                            l_rowindx = select_GridTxt(xmlTextRead.Item(0), l_rowindx, False)
                        End If
                        If l_rowindx <> -1 Then
                            ' Ask for overwrite if grid is not empty
                            If moDL_UltraGrid.Rows(l_rowindx).Cells.Item(2).Text.Length = 0 Then
                                blnRead = True
                                ' The grid cell is empty, so the text is written without asking.
                                Dim l_moDL_datareplace As DataRow = mDataTable.Rows.Find(xmlTextRead.Item(0))
                                If l_moDL_datareplace IsNot Nothing Then
                                    l_moDL_datareplace(2) = xmlTextRead.Item(1)
                                    mDataTable.AcceptChanges()
                                End If
                            ElseIf blnRead Then
                                ' One prompt for each matched element whose grid cell already has
                                ' text.
                                Dim l_res As DI5_MessageBox.frmMessage.Msg_Buttons = ShowMsg(MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoYesToAllCancel, True, Nothing)
                                Cursor = Cursors.WaitCursor
                                If l_res = DI5_MessageBox.frmMessage.Msg_Buttons.YesToAll Then
                                    ' Do not ask again
                                    blnRead = False
                                    Dim l_moDL_datareplace As DataRow = mDataTable.Rows.Find(xmlTextRead.Item(0))
                                    If l_moDL_datareplace IsNot Nothing Then
                                        l_moDL_datareplace(2) = xmlTextRead.Item(1)
                                        mDataTable.AcceptChanges()
                                    End If
                                ElseIf l_res = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                    blnRead = True
                                    Dim l_moDL_datareplace As DataRow = mDataTable.Rows.Find(xmlTextRead.Item(0))
                                    If l_moDL_datareplace IsNot Nothing Then
                                        l_moDL_datareplace(2) = xmlTextRead.Item(1)
                                        mDataTable.AcceptChanges()
                                    End If
                                ElseIf l_res = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                                    blnRead = True
                                Else
                                    ' Cancel, or any other answer, stops reading; Finally still
                                    ' closes the reader.
                                    Exit Do
                                End If
                            ElseIf Not blnRead Then
                                Dim l_moDL_datareplace As DataRow = mDataTable.Rows.Find(xmlTextRead.Item(0))
                                If l_moDL_datareplace IsNot Nothing Then
                                    l_moDL_datareplace(2) = xmlTextRead.Item(1)
                                    mDataTable.AcceptChanges()
                                End If
                            End If
                        End If
                    End If
                End If
                ' The bar moves once per node read, not per element, and stops at the table's row
                ' count, so it only roughly tracks progress through the file.
                If iCtr < mDataTable.Rows.Count Then
                    iCtr += 1
                    goStatusBar.progressBar.Value = iCtr
                End If
            Loop
        Catch notNull As NullReferenceException
        Catch ex As Exception
            ' A NullReferenceException is swallowed without a message. Any other error is shown
            ' here, such as Rows.Find failing on a table without a primary key.
            ShowErrorMessage(ex)
        Finally
            goStatusBar.progressBar.Visible = False
            ' Closing in Finally releases the file even when reading stops early.
            xmlTextRead.Close()
            xmlTextRead = Nothing
        End Try

        ' Rebinding refreshes the grid with the values written into mDataTable.
        If mDataTable.Rows.Count > 0 Then
            moDL_UltraGrid.DataSource = mDataTable

            Call SetGrid(gdL_SelectedTblName)
        End If

        Cursor = Cursors.Default

    End Sub
#End Region

#Region " Import data from XML "

    ''' <summary>
    ''' Loads the whole file into a DataSet, then runs the same matching as the DataView import,
    ''' with the loaded table's column 0 as the key and column 1 as the text. The file is used only
    ''' when its first column has the same name as column 1 of mDataTable; otherwise nothing is
    ''' imported and no message is shown.
    ''' </summary>
    Private Sub importData_XML_MDB_or_TPL(ByVal filename As String)
        Dim j As Int32
        Dim i As Int32

        Dim oData As DataSet
        Dim oTable As DataTable
        Dim l_moDL_datareplace As DataRow
        Dim blnRead As Boolean = True
        Dim rowCount As Integer = -1
        Dim response As DI5_MessageBox.frmMessage.Msg_Buttons

        Cursor = Cursors.WaitCursor

        oData = New DataSet
        oTable = New DataTable(gDL_trglng & gDL_srclng)

        Try
            oData.Tables.Add(oTable)
            ' The schema is read before the data, so column names and types come from the file.
            oTable.DataSet.ReadXmlSchema(filename)
            oTable.DataSet.ReadXml(filename)

            Dim col As DataColumn = oTable.Columns(0)
            If col.ColumnName = mDataTable.Columns(1).ColumnName Then
                ' Exit Try still runs Finally and the steps after End Try.
                If mDataTable.Rows.Count = 0 Then Exit Try
                Call SetProgressbar(0, oTable.Rows.Count)
                For i = 0 To oTable.Rows.Count - 1
                    If blnRead Then
                        For j = 0 To mDataTable.Rows.Count - 1
                            moDL_UltraGrid.Selected.Rows.Clear()
                            ' Same case-insensitive key match against grid column 1 as in the
                            ' DataView import.
                            If moDL_UltraGrid.Rows(j).Cells.Item(1).Text.ToUpper = oTable.Rows(i).Item(0).ToString.ToUpper Then
                                If Not oTable.Rows(i).Item(1).ToString = "" Then
                                    moDL_UltraGrid.Rows(j).Cells.Item(2).Activated = True
                                    ' Ask for overwrite if grid is not empty
                                    If moDL_UltraGrid.Rows(j).Cells.Item(2).Text.Length = 0 Then
                                        blnRead = True
                                        Call replace_gridTxt(j, CStr(oTable.Rows(i).Item(1)))
                                    Else
                                        response = ShowMsg(MessageStrings.Overwrite, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNoYesToAllCancel, True, Nothing)
                                        Cursor = Cursors.WaitCursor
                                        If response = DI5_MessageBox.frmMessage.Msg_Buttons.YesToAll Then
                                            ' Do not ask again
                                            blnRead = False
                                            Call replace_gridTxt(j, CStr(oTable.Rows(i).Item(1)))
                                            ' Yes to all leaves the grid scan for this row; later
                                            ' rows use the Select path.
                                            Exit For
                                        ElseIf response = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                                            blnRead = True
                                            Call replace_gridTxt(j, CStr(oTable.Rows(i).Item(1)))
                                        ElseIf response = DI5_MessageBox.frmMessage.Msg_Buttons.No Then
                                            blnRead = True
                                        Else
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    ElseIf Not blnRead Then
                        Dim lrows() As DataRow
                        ' On this path the text is written even when it is empty, unlike the
                        ' prompting path above.
                        lrows = mDataTable.Select(mDataTable.Columns(1).ColumnName & "='" & RemoveQuotes(CStr(oTable.Rows(i).Item(0))) & "'")
                        For j = 0 To lrows.Length - 1
                            l_moDL_datareplace = lrows(j)
                            l_moDL_datareplace(2) = oTable.Rows(i).Item(1)
                            mDataTable.AcceptChanges()
                        Next
                    End If

                    ' response keeps the last answer, so Cancel stops the outer loop here.
                    If response = DI5_MessageBox.frmMessage.Msg_Buttons.Cancel Then Exit For
                    ' Value is the 0-based row index, so for 10 rows the bar ends at 9.
                    goStatusBar.progressBar.Value = i
                Next
            End If

        Catch notNull As NullReferenceException
        Catch ex As Exception
            ' Any error other than NullReferenceException is reported as an invalid file format,
            ' including a file that ReadXmlSchema or ReadXml rejects.
            ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Finally
            ' Disposing here frees the loaded copy; only mDataTable keeps the imported text.
            oTable.Dispose()
            oData.Dispose()
        End Try

        ' Hidden even when nothing was imported.
        goStatusBar.progressBar.Visible = False

        Me.Cursor = Cursors.Default

        If mDataTable.Rows.Count > 0 Then
            moDL_UltraGrid.DataSource = mDataTable
            Call SetGrid(gdL_SelectedTblName)
        End If
    End Sub

#End Region

#End Region

End Class
