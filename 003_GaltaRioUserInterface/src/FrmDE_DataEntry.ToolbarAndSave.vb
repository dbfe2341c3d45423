' Saves the data entry grid to the database and handles the form's toolbar and context menu
' actions. The toolbar handler dispatches on the button: Save, Export, Sort and Import. Save and
' Import both run Savedata, which walks mDT_Source row by row. For each row it either deletes the
' stored value or hands the row to SaveQuery for an update or insert. SaveQuery links the IUS to
' the source and its parent classification before writing, and returns the new identity after an
' insert. Failures in either routine are shown to the user and set mbSaveFailed, which the offline
' Save path checks before it calls DE_SaveData.
Imports GaltaRio.Lib.DI_LibSDMX
Imports GaltaRio.Lib.DI_LibSDMX.Domain
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports System.Data.OleDb
Imports System.Text
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.Compatibility
Imports Lassalle.WPD
Imports Infragistics.Win
Partial Public Class FrmDE_DataEntry
    Inherits RTLForm

#Region "Member variables"
    ''' <summary>
    ''' Cleared at the start of each Savedata and set when Savedata or SaveQuery catches an
    ''' exception, so the Save button can stop before DE_SaveData runs on a partial save.
    ''' </summary>
    Private mbSaveFailed As Boolean

#End Region


#Region " Windows Form Designer generated code "

#End Region

#Region "Event handlers"
    ''' <summary>
    ''' Receives the toolbar button type as an Integer and compares it against the ButtonTypes
    ''' values. Any button not listed here does nothing.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        Select Case iButtonLocation
            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                ' In offline mode, saving the rows is followed by DE_SaveData, and its result
                ' decides whether the form closes. In online mode only Savedata runs, and
                ' mbSaveFailed is not checked afterwards.
                If DE_Module.geDBLocation = DE_Module.DBLocation.offline Then
                    ' A NEW database has no file yet, so the user is asked where to store it
                    ' before anything is written.
                    If AppGeneral.gsCurrentDE_Operation.ToUpper = "NEW" Then
                        'added code to show Save dilaog box if the Database is NEW.
                        AppGeneral.gfrmMain.savetplFile.InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory)

                        ' The suggested file name is the selected database name up to its first
                        ' period, for example "Survey.mdb" becomes "Survey".
                        AppGeneral.gfrmMain.savetplFile.FileName = DE_Module.goUserSelection.SelectedDbName.Substring(0, DE_Module.goUserSelection.SelectedDbName.IndexOf("."))

                        AppGeneral.gfrmMain.savetplFile.Filter = "Microsoft Access(*.mdb)|*.mdb"
                        If AppGeneral.gfrmMain.savetplFile.ShowDialog = DialogResult.OK Then
                            If AppGeneral.gfrmMain.savetplFile.FileName = "" Then
                                ' mbDontExit keeps the form open whenever the save is abandoned or
                                ' fails.
                                mbDontExit = True
                                Return
                            Else
                                Me.Refresh()
                                Call Savedata()
                                If mbSaveFailed Then
                                    mbDontExit = True
                                    Return
                                End If
                                ' The one second pause comes between writing the rows and
                                ' DE_SaveData. Do not reorder these steps: the rows must be
                                ' written first.
                                Threading.Thread.Sleep(1000)
                                ' After the first successful save the database is treated as
                                ' existing, so the next Save takes the OPEN branch.
                                AppGeneral.gsCurrentDE_Operation = "OPEN"
                                mbCloseForm = AppGeneral.DE_SaveData(AppGeneral.gfrmMain.savetplFile.FileName, False)
                            End If
                        Else
                            mbDontExit = True
                        End If
                    ElseIf AppGeneral.gsCurrentDE_Operation.ToUpper = "OPEN" Then
                        Call Savedata()
                        If mbSaveFailed Then
                            mbDontExit = True
                            Return
                        End If
                        Threading.Thread.Sleep(1000)
                        ' An empty file name is passed because an opened database already has a
                        ' location.
                        mbCloseForm = AppGeneral.DE_SaveData("", False) 'To save the Data in Offline mode
                    End If

                Else
                    Call Savedata()
                End If

            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button

                ' Commits the pending edit in the active grid row so that the exported data
                ' includes it.
                UltraGrid.PerformAction(UltraGridAction.CommitRowUpdate)
                If UltraGrid.Rows.Count = 0 Then
                    Exit Select
                End If
                Dim frmExpOption As frmExportOptions
                frmExpOption = New frmExportOptions()

                Try
                frmExpOption.ShowDialog()

                Me.Refresh()
                If frmExpOption.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor

                    If frmExpOption.GetExportOption() = ExportData.DI5ExportType.XML Then
                        ' XML and every type other than XLS are exported straight from the grid,
                        ' while XLS is built from mDT_Source.
                        ExportData.ExportDataValues(UltraGrid, frmExpOption.GetExportOption(), "", True, Nothing, "", ExportData.TranslationType.None, "")
                    ElseIf frmExpOption.GetExportOption() = ExportData.DI5ExportType.XLS Then
                        Dim MyDataRow As DataRow
                        Dim sSql As String
                        Dim sFootnote As String
                        ' Before the XLS export, each row with a footnote id above zero in column
                        ' 17 gets its footnote text looked up and written to column 25. Rows with
                        ' DBNull or a non-positive id keep whatever column 25 already holds.
                        For Each MyDataRow In mDT_Source.Rows
                            If Not IsDBNull(MyDataRow.Item(17)) AndAlso MyDataRow.Item(17) > 0 Then
                                sSql = AppGeneral.goDE_Queries.Get_Footnotes(MyDataRow.Item(17), DI5_DAQuery.Queries.IDType.NId)
                                ' Takes the first column of the first returned row. This assumes
                                ' the footnote id exists in the database.
                                sFootnote = AppGeneral.goDE_DB.ExecuteDataset(sSql).Tables(0).Rows(0).Item(0)
                                MyDataRow.Item(25) = sFootnote
                            End If
                        Next
                        Call DEExport_XLS(mDT_Source)
                    Else
                        ExportData.ExportDataValues(UltraGrid, frmExpOption.GetExportOption(), "", True, Nothing, "", ExportData.TranslationType.None, "")
                    End If
                    Me.Cursor = Cursors.Default
                End If
                Finally
                    ' The export options form is disposed in Finally so it is released even if the
                    ' export throws.
                    frmExpOption.Dispose()
                End Try
            Case DI5_ToolBar.clsButton.ButtonTypes.Sort_button
                UltraGrid.PerformAction(UltraGridAction.CommitRowUpdate)
                oFrm_sort = New FrmDE_Sort()
                ' The current grid sort is stored in the shared user selection before the sort
                ' form's Getsort is called and the dialog is shown.
                DE_Module.goUserSelection.Sort = SetSort()
                oFrm_sort.Getsort()
                oFrm_sort.ShowDialog()
            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                With OpenFileDialog
                    ' Reset clears settings left from earlier uses of the shared dialog before the
                    ' folder, filter and multi-select are set again.
                    .Reset()
                    .InitialDirectory = AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.SPREADSHEETS, AppGeneral.gfrmMain.savetplFile.InitialDirectory)
                    .FileName = ""
                    .Filter = "Microsoft Excel Files(*.xls)|*.xls"
                    .Multiselect = True
                    If .ShowDialog <> DialogResult.OK Then
                        Exit Select
                    End If
                End With

                Me.Cursor = Cursors.WaitCursor

                ' Importing changes the data, so the application is marked as unsaved.
                AppGeneral.gbDE_AppSaved = False

                Me.Refresh()
                ' The grid's current rows are written to the database before the chosen files are
                ' imported. All selected file names are passed together.
                Call Savedata()
                Call DE_Import_XLS(OpenFileDialog.FileNames)

                Me.Refresh()
                Me.Cursor = Cursors.Default
        End Select
    End Sub

#End Region

#Region "Event handlers"

    Private Sub Mnusort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnusort.Click
        ' The Sort menu item reuses the toolbar's sort path, so both give the same behavior.
        DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.clsButton.ButtonTypes.Sort_button)
    End Sub
#End Region

    ''' <summary>
    ''' Copies grid content to the clipboard in one of three ways. Selected cells go to
    ''' copyTransCell. Selected rows are copied when there is no active cell. The selected text is
    ''' copied when the active cell is being edited. An active cell that is not in edit mode copies
    ''' nothing.
    ''' </summary>
    Private Sub MnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCopy.Click

        Dim iSelectedItemCount As Integer
        Dim sb As New StringBuilder

        If UltraGrid.Selected.Cells.Count = 0 Then
            If UltraGrid.ActiveCell Is Nothing Then
                If UltraGrid.ActiveRow Is Nothing Then Exit Sub
                For localRowIndex As Integer = 0 To UltraGrid.Selected.Rows.Count - 1
                    iSelectedItemCount = 0
                    ' Copies cells 0 through 6 of each selected row, seven values per row, each on
                    ' its own line. For two selected rows that makes fourteen lines.
                    Do Until iSelectedItemCount > 6
                        If UltraGrid.Selected.Rows(localRowIndex).Cells Is Nothing Then Exit Sub
                        ' A missing cell value ends the whole copy, and nothing is placed on the
                        ' clipboard.
                        If UltraGrid.Selected.Rows(localRowIndex).Cells.Item(iSelectedItemCount).Value Is Nothing Then Exit Sub

                        sb.Append(UltraGrid.Selected.Rows(localRowIndex).Cells.Item(iSelectedItemCount).Value)
                        sb.Append(System.Environment.NewLine)
                        iSelectedItemCount = iSelectedItemCount + 1
                    Loop

                Next

                sb.Append(ControlChars.NullChar)
                ' The second argument True asks the clipboard to keep the text after the
                ' application exits.
                Clipboard.SetDataObject(sb.ToString(), True)
            ElseIf UltraGrid.ActiveCell.IsInEditMode Then

                sb.Append(UltraGrid.ActiveCell.SelText)
                sb.Append(System.Environment.NewLine)
                sb.Append(ControlChars.NullChar)

                Clipboard.SetDataObject(sb.ToString(), True)
            End If
        Else
            Call copyTransCell()
        End If


    End Sub

    Private Sub MnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPaste.Click
        ' The form is marked unsaved even when there is no active cell and nothing gets pasted.
        AppGeneral.gbDE_AppSaved = False
        If UltraGrid.ActiveCell Is Nothing Then Exit Sub
        Call pasteTranslatedCell()
    End Sub

    Private Sub MnuCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCount.Click
        ' Counts every row in mDT_Source, including empty rows that Savedata would skip.
        AppGeneral.ShowMsg(mDT_Source.Rows.Count, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, Nothing)
    End Sub

    Private Sub MnuFootnotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFootnotes.Click
        AppGeneral.gfrmDEFootnote = New frmDE_Footnotes()
        If UltraGrid.ActiveCell Is Nothing Then
            AppGeneral.gfrmDEFootnote.CurrentIndex = -1
        Else
            ' The footnote form starts at the active row's footnote id in cell 17. It starts at -1
            ' when there is no active cell or the id is DBNull.
            AppGeneral.gfrmDEFootnote.CurrentIndex = IIf(IsDBNull(UltraGrid.ActiveRow.Cells(17).Value), -1, UltraGrid.ActiveRow.Cells(17).Value)
        End If

        AppGeneral.gfrmDEFootnote.ShowDialog()
    End Sub

    Private Sub MnuDenominator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDenominator.Click
        If MnuDenominator.Checked Then
            ' Column 6 of the first band is hidden or shown, and the menu check mark is kept in
            ' step with it.
            UltraGrid.DisplayLayout.Bands(0).Columns(6).Hidden = True
            MnuDenominator.Checked = False
        Else
            UltraGrid.DisplayLayout.Bands(0).Columns(6).Hidden = False
            MnuDenominator.Checked = True
        End If
    End Sub

    Private Sub MenuDecimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDecimal.Click
        ' A new decimal form is created on each click and shown modeless, so the grid stays usable
        ' while it is open.
        ofrm_Decimal = New FrmDE_Decimal()
        ofrm_Decimal.Show()
    End Sub

#Region "Procedures/Functions "
    ''' <summary>
    ''' Applies the font and takes captions, navigation text, the group-by prompt and the validate
    ''' tooltip from the language file. Only the window title is fixed text.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim xmlDocPref As Xml.XmlDocument
        xmlDocPref = AppGeneral2.GetLanguageFile("")
        Me.Text = "Data Entry" & " - " & "Data Entry"
        'Set data entry captionbar caption
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDocPref, "DE_STEP_6")
        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDEForms
        AppGeneral.SetNavigationBarText(xmlDocPref, Me.uc_DI5_NavigationBar1)
        UltraGrid.DisplayLayout.GroupByBox.Prompt = AppGeneral2.GetLngStringValue(xmlDocPref, "GROUPDATA")
        ToolTip1.SetToolTip(btnValidate, AppGeneral2.GetLngStringValue(xmlDocPref, "VALIDATE"))
        xmlDocPref = Nothing
    End Sub

    ''' <summary>
    ''' Only Save, Sort, Export and Import are enabled. The enable flags are all set first, and
    ''' diMet_LoadToolBarButtons is called last.
    ''' </summary>
    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SaveAs_Enable, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DataEntryForms, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.InterpretData, False)
            .diMet_LoadToolBarButtons()
        End With

    End Sub

    ''' <summary>
    ''' Applies a footnote id chosen in the footnote form. It does nothing when no cell is active,
    ''' even for the select-all case.
    ''' </summary>
    Public Sub Footnote_Selected(ByVal sid As String, ByVal bSelectall As Boolean, ByVal sDeleteditem As String)
        If UltraGrid.ActiveCell Is Nothing Then Exit Sub

        If bSelectall = False Then
            ' Only the active row is changed. Cell 3 shows the comment icon while the row has a
            ' footnote, and the icon is cleared when the id is -1.
            UltraGrid.ActiveRow.Cells(17).Value = sid
            If sid = -1 Then
                UltraGrid.ActiveRow.Cells(3).Appearance.Image = Nothing
            Else
                ' The comment icon is loaded once and shared with the rows that InitializeRow marks.
                If moCommentsImage Is Nothing Then moCommentsImage = Image.FromFile(AppGeneral.gsFldrImages & "Comments.gif")
                UltraGrid.ActiveRow.Cells(3).Appearance.Image = moCommentsImage
                UltraGrid.ActiveRow.Cells(3).Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
            End If
        Else
            Dim i As Integer
            ' With no deleted items, every row in mDT_Source gets the chosen footnote id.
            If sDeleteditem.Length = 0 Then
                For i = 0 To mDT_Source.Rows.Count - 1
                    mDT_Source.Rows(i).Item(17) = sid
                Next
            Else
                ' Deleted ids arrive joined by "{{~}}". For example, "4{{~}}9" resets every row
                ' whose footnote id is 4 or 9 back to -1. Other rows, and the chosen sid, are left
                ' as they are.
                Dim arrDeletedItems() As String = Split(sDeleteditem, "{{~}}")
                Dim j As Integer
                For j = 0 To arrDeletedItems.Length - 1
                    For i = 0 To mDT_Source.Rows.Count - 1
                        ' A DBNull footnote id is compared as -1.
                        If arrDeletedItems(j) = IIf(IsDBNull(mDT_Source.Rows(i).Item(17)), -1, mDT_Source.Rows(i).Item(17)) Then
                            mDT_Source.Rows(i).Item(17) = -1
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each row of mDT_Source to the database. Column 22 holds the stored data id and column
    ''' 3 the value text. A row with an id but no text is deleted, and a row with text is saved
    ''' through SaveQuery. Ids of deleted or changed values are collected for the notes check at the
    ''' end.
    ''' </summary>
    Private Sub Savedata()
        Dim iCount As Integer
        Dim iIUSId As Integer
        Dim iFootnoteId As Integer
        Dim sRecordCount As String = ""
        Dim sdata As Object = ""
        Dim sTimeID As String
        Dim sSourceID As Object = ""
        Dim sRemarks As Object = ""
        Dim sMultimedia As String
        Dim sIUS As String
        Dim sdat_val As String = ""
        Dim sArea As Object = ""
        iFootnoteId = -1
        iIUSId = -1

        Dim sChangedNids As String

        ' change thousand seperator and decimal seperator to built-in seperators depending upon Decimal Symbol selection.   
        Dim nsThousand As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim nsDecimal As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator

        sChangedNids = String.Empty
        mbSaveFailed = False

        Try

            ' The pending grid edit is committed first so the loop reads current values.
            UltraGrid.PerformAction(UltraGridAction.CommitRowUpdate)
            Me.Refresh()
            AppGeneral.SetProgressbar(0, mDT_Source.Rows.Count)
            For iCount = 0 To mDT_Source.Rows.Count - 1
                AppGeneral.goStatusBar.progressBar.Value = iCount
                ' Rows with no stored id and no value were never saved and have nothing to delete,
                ' so they are skipped.
                If (IsDBNull(mDT_Source.Rows(iCount).Item(22)) AndAlso IsDBNull(mDT_Source.Rows(iCount).Item(3))) Then
                    Continue For
                End If
                Dim strData As String
                strData = ""

                sdat_val = mDT_Source.Rows(iCount).Item(11)
                sdata = mDT_Source.Rows(iCount).Item(10)
                sArea = mDT_Source.Rows(iCount).Item(9)
                iFootnoteId = IIf(IsDBNull(mDT_Source.Rows(iCount).Item(17)), -1, mDT_Source.Rows(iCount).Item(17))
                sTimeID = mDT_Source.Rows(iCount).Item(12)

                sMultimedia = IIf(IsDBNull(mDT_Source.Rows(iCount).Item(6)), "", mDT_Source.Rows(iCount).Item(6))

                strData = IIf(IsDBNull(mDT_Source.Rows(iCount).Item(3)), "", mDT_Source.Rows(iCount).Item(3))

                If strData.Length = 0 Then ' i.e. have to delete entire row
                    If Not IsDBNull(mDT_Source.Rows(iCount).Item(22)) Then ' row in database
                        ' Each id is prefixed with a comma, so the list starts with one, for
                        ' example ",12,15".
                        sChangedNids = sChangedNids & "," & mDT_Source.Rows(iCount).Item(22).ToString
                        sRecordCount = AppGeneral.goDE_Queries.Delete_Data(mDT_Source.Rows(iCount).Item(22))
                        AppGeneral.goDE_DB.ExecuteDataset(sRecordCount)
                    End If
                Else
                    sIUS = mDT_Source.Rows(iCount).Item(0)
                    ' setDate runs for the row before columns 26 and 27 are read below.
                    setDate(sIUS, iCount)

                    sRemarks = IIf(IsDBNull(mDT_Source.Rows(iCount).Item(26)), "", mDT_Source.Rows(iCount).Item(26))

                    sSourceID = IIf(IsDBNull(mDT_Source.Rows(iCount).Item(27)), "", mDT_Source.Rows(iCount).Item(27))

                    'to check whether given sdata is number.
                    'If yes, then replace grouping seperator and replace decimal sperator by period(".")

                    If IsNumeric(strData) Then
                        ' For a culture with "," as decimal and "." as group separator, "1.234,5"
                        ' first becomes "1234,5" and then "1234.5".
                        strData = strData.Replace(nsDecimal, "")
                        strData = strData.Replace(nsThousand, ".")
                    End If

                    ' Arguments bind by position. Column 12 fills SaveQuery's first parameter,
                    ' then column 9, column 11 and column 10 fill the next three. Columns 26 and
                    ' 27 fill the date pair, column 6 the denominator, and the cleaned, unquoted
                    ' text the data value. sChangedNids is passed ByRef, so SaveQuery appends to
                    ' it.
                    iIUSId = SaveQuery(sTimeID, sArea, sdat_val, sdata, sRemarks, sSourceID, sMultimedia, AppGeneral2.RemoveQuotes(strData), iFootnoteId, sChangedNids)
                    ' SaveQuery returns a new id only after an insert. After an update, a skipped
                    ' row or an error it returns 0, and the row keeps its old id.
                    If Not iIUSId = 0 Then
                        mDT_Source.Rows(iCount).Item(22) = iIUSId
                    End If
                End If
            Next

            ' Removes the leading comma, so ",12,15" becomes "12,15".
            sChangedNids = sChangedNids.Trim(","c)

            If AppGeneral.gbPiSP2 AndAlso sChangedNids.Length > 0 Then
                Dim iChangedNodes As ChangedDataNids
                If DE_Module.geDBLocation = DE_Module.DBLocation.online Then
                    ' Online databases need the data prefix, while offline ones use an empty
                    ' prefix.
                    iChangedNodes = New ChangedDataNids(AppGeneral.goDE_DB, sChangedNids, DE_Module.goUserSelection.DataPrefix)
                Else
                    iChangedNodes = New ChangedDataNids(AppGeneral.goDE_DB, sChangedNids, "")
                End If

                iChangedNodes.CheckDataNidExistenceForNotes()
            End If
        Catch ex As Exception
            ' Any exception stops the remaining rows. Errors caught inside SaveQuery are shown
            ' there and the loop continues with the next row.
            mbSaveFailed = True
            AppGeneral.ShowErrorMessage(ex)
        Finally
            ' The progress bar is hidden on both success and failure.
            AppGeneral.goStatusBar.progressBar.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns the identity of a newly inserted row. It returns 0 when a required key is empty,
    ''' after an update, or on error. The False return converts to 0 because the result is a Double.
    ''' </summary>
    Private Function SaveQuery(Optional ByVal sIUSid As String = "", _
                               Optional ByVal sTimeId As String = "", _
                               Optional ByVal sSourceId As String = "", _
                               Optional ByVal sAreaID As String = "", _
                               Optional ByVal sStart_Date As String = "", _
                               Optional ByVal sEnd_Date As String = "", _
                               Optional ByVal sDenominator As String = "", _
                               Optional ByVal sData As String = "", _
                               Optional ByVal iFootnote As Integer = -1, _
                               Optional ByRef sChangedDataNids As String = "") As Double
        Dim sQuery As String = ""
        Dim dtResult As DataTable
        Dim drResult As DataRow
        Dim sLinkedICNid As String
        Dim sIUSExistance As String = String.Empty

        Dim sParentICIN As String = String.Empty

        Try
            If sIUSid.Length = 0 Or sTimeId.Length = 0 Or sAreaID.Length = 0 Or sSourceId.Length = 0 Then
                Return False
            End If

            ' Adds the IUS to the source classification if ExecuteScalar finds no existing link.
            sLinkedICNid = AppGeneral.goDE_DB.ExecuteScalar(AppGeneral.goDE_Queries.CheckIUSExistance_IUS(sIUSid, sSourceId))
            If sLinkedICNid Is Nothing Then
                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.InsertSourceIUS_IUS(sIUSid, sSourceId))
                AppGeneral2.TruncateTransactionLog()
            End If

            'If a parent source is assigned an IUS inside Data Entry, this is not added to the IUS table automatically
            sParentICIN = AppGeneral.goDE_DB.ExecuteScalar(AppGeneral.goDE_Queries.SPT_GetParent_IC_NID_SR_TYPE_IndicatorClassifications(sSourceId))

            sLinkedICNid = AppGeneral.goDE_DB.ExecuteScalar(AppGeneral.goDE_Queries.CheckIUSExistance_IUS(sIUSid, sParentICIN))
            If sLinkedICNid Is Nothing Then
                AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.InsertSourceIUS_IUS(sIUSid, sParentICIN))
                AppGeneral2.TruncateTransactionLog()
            End If

            ' Start and end dates are not stored for online databases.
            If DE_Module.geDBLocation = DE_Module.DBLocation.online Then
                sStart_Date = ""
                sEnd_Date = ""
            End If

            sIUSExistance = AppGeneral.goDE_Queries.Check_Existance(sIUSid, _
                                                                    sTimeId, _
                                                                    sAreaID, _
                                                                    sSourceId)

            dtResult = AppGeneral.goDE_DB.ExecuteDataset(sIUSExistance).Tables(0)


            If dtResult.Rows.Count > 0 Then
                drResult = dtResult.Rows(0)
                ' A stored value whose text differs from the new data has its id, taken from the
                ' first column, appended to the caller's changed list.
                If Not drResult("Data_Value").ToString = sData Then
                    sChangedDataNids &= "," & drResult(0).ToString
                End If

                sQuery = AppGeneral.goDE_Queries.Save_Data(DI5_DAQuery.Queries.QueryType.Update, _
                                                            sIUSid, _
                                                            sTimeId, _
                                                            sAreaID, _
                                                            sSourceId, _
                                                            sData, _
                                                            sStart_Date, _
                                                            sEnd_Date, _
                                                            IIf(IsDBNull(sDenominator), "", sDenominator), _
                                                            iFootnote, _
                                                            drResult(0))

                AppGeneral.goDE_DB.ExecuteNonQuery(sQuery)
                AppGeneral2.TruncateTransactionLog()

            Else
                AppGeneral2.TruncateTransactionLog()

                sQuery = AppGeneral.goDE_Queries.Save_Data(DI5_DAQuery.Queries.QueryType.Insert, _
                                                sIUSid, _
                                                sTimeId, _
                                                sAreaID, _
                                                sSourceId, _
                                                sData, _
                                                sStart_Date, _
                                                sEnd_Date, _
                                                IIf(IsDBNull(sDenominator), "", sDenominator), _
                                                iFootnote, _
                                                "")

                AppGeneral.goDE_DB.ExecuteNonQuery(sQuery)

                ' @@Identity gives the identity generated by the insert on this connection, which
                ' Savedata stores in column 22.
                Return AppGeneral.goDE_DB.ExecuteScalar("Select @@Identity")
            End If

            dtResult = Nothing

        Catch ex As Exception
            ' The error is shown here and mbSaveFailed is set, but no exception is passed back to
            ' Savedata.
            mbSaveFailed = True
            AppGeneral.ShowErrorMessage(ex)
        End Try
        Return 0
    End Function


#End Region

End Class
