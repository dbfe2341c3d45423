''' <summary>
''' Lets the user pick at most one footnote and hand it to the active MDI child window, and also
''' add, rename, delete, import, export and print footnotes. FillDataset loads every footnote into
''' moDS_Ind, bindgrid copies the rows into lstAvl, and the chosen footnote sits in lstSel with its
''' Nid in Tag. Each write loops over the language suffixes in
''' AppGeneral.LanguageTblInformationForDE and runs one query per language table, putting "#" before
''' the text for every language except "en". On OK, the selected Nid, the apply-all flag and the
''' accumulated deleted Nids go to the MDI child's Footnote_Selected. Load must fill the dataset
''' before SelectValue reads it.
''' </summary>
Public Class frmDE_Footnotes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AppGeneral2.SetRTL(Me, True)

        DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        pnlSel.Mirrored = AppGeneral.gbRTL
        pnlBottom.Mirrored = AppGeneral.gbRTL

        Call AppGeneral2.SetRightToLeft(pnlSel)
        Call AppGeneral2.SetRightToLeft(pnlBottom)

        Splitter2.Mirrored = AppGeneral.gbRTL

    End Sub

#Region "Declaration"
    Event Footnote_Selected(ByVal sid As String)

    'declare OLEdb objects
    Dim bFootEdited As Boolean = False
    Dim moDA_Ind As System.Data.OleDb.OleDbDataAdapter
    'declare datasets
    Dim moDS_Ind As DataSet
    Dim moDA_SrcQueries As DI5_DAQuery.Queries
    Dim mFrmLookIn As New frmDE_LookIn

    'Field of the form 
    Const DATA_SET_TBL_NAME As String = "Footnote"

    'dataset column indices
    Const TOTAL_COLS As Integer = 5
    Const COL_NID As Integer = 0
    Const COL_NAME As Integer = 1
    Const COL_GID As Integer = 2
    Const COL_GLOBAL As Integer = 3

    ''' <summary>
    ''' Nid of the footnote to preselect, set through CurrentIndex before the form loads; -1 means
    ''' no preselection and leaves lstSel empty.
    ''' </summary>
    Dim m_CurrentIndex As Integer = -99
    ''' <summary>
    ''' Nids of every footnote deleted while the form is open, joined by "{{~}}", so deleting Nids
    ''' 12 and then 15 gives "12{{~}}15"; it is passed to the MDI child on OK.
    ''' </summary>
    Dim sDeleteditem As String = ""
    'Used to add Apply All functionality in de ind	
    Dim bDeleted As Boolean = False
    Dim mInfoText As String = ""
    Dim yDelta As String
    Dim mInfo_Indicator_Name As String
    Dim _gbError As Boolean
    Dim bFlag As Boolean = False
#End Region


#Region " Properties "

    WriteOnly Property CurrentIndex() As Integer
        Set(ByVal Value As Integer)
            ' Takes effect only through frmFootnote_Load, which passes it to SelectValue, so it
            ' must be set before the form is shown.
            m_CurrentIndex = Value
        End Set
    End Property
#End Region
#Region "ToolTip"
    Private moToolTip As System.Windows.Forms.ToolTip
#End Region
#Region "From Load"

    Private Sub frmFootnote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        sDeleteditem = ""
        SetToolBar()
        DE_Module.SetControlGradientEffect(pnlbottombar, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        ' GetFootnote fills moDS_Ind, which SelectValue queries next, so this order is required.
        GetFootnote()

        ApplyUserPreferences()

        SelectValue(m_CurrentIndex)
        chkApplyAll.Checked = False
    End Sub


#End Region

#Region "Other User defined function"

    ''' <summary>
    ''' Rebuilds lstSel from the dataset row whose Footnote_Nid matches; for 7 the filter is
    ''' "Footnote_Nid = 7". When no row matches, it returns before SetCount, leaving lstSel empty
    ''' and the counters unchanged.
    ''' </summary>
    Private Sub SelectValue(ByVal iValue As Integer)
        lstSel.Items.Clear()
        If iValue <> -1 Then

            Dim mRow As DataRow()
            mRow = moDS_Ind.Tables(0).Select("Footnote_Nid = " & CStr(iValue) & "")
            If mRow.Length = 0 Then Return
            Dim Item As New ListViewItem
            ' DATA_SET_TBL_NAME is "Footnote", which is both the table name and the name of the
            ' text column read here.
            Item.Text = CStr(mRow(0).Item(DATA_SET_TBL_NAME))
            Item.Tag = mRow(0).Item("Footnote_Nid")
            lstSel.Items.Add(Item)
        End If

        SetCount()

    End Sub
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        ' Captions and tooltips are read from the language XML file so the form follows the user's
        ' chosen interface language.
        Dim mLngDoc As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(mLngDoc, "FOOTNOTES")
        Me.Text = AppGeneral2.GetLngStringValue(mLngDoc, "FOOTNOTES")
        ' The tooltip object is created only once, so calling this again replaces the tooltip
        ' texts instead of adding another ToolTip.
        If moToolTip Is Nothing Then
            moToolTip = New System.Windows.Forms.ToolTip()
        End If
        moToolTip.SetToolTip(Me.btnSelRemoveHighlighted, AppGeneral2.GetLngStringValue(mLngDoc, "REMOVEHIGHLIGHTED"))
        moToolTip.SetToolTip(Me.btnAvlSelHighlite, AppGeneral2.GetLngStringValue(mLngDoc, "SELECTHIGHLIGHTED"))
        moToolTip.SetToolTip(Me.BtnOk, AppGeneral2.GetLngStringValue(mLngDoc, "Ok"))
        moToolTip.SetToolTip(Me.BtnCancel, AppGeneral2.GetLngStringValue(mLngDoc, "CANCEL"))
        chkApplyAll.Text = AppGeneral2.GetLngStringValue(mLngDoc, "APPLY_ALL")
        mLngDoc = Nothing
    End Sub

#End Region
#Region "Ok And Cancel Button"
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()

    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' -1 is sent when nothing is selected; otherwise the Nid stored in the single lstSel
        ' item's Tag is sent.
        Dim l_sel As Integer = -1
        If lstSel.Items.Count = 0 Then
            l_sel = -1
        Else
            l_sel = lstSel.Items(0).Tag
        End If
        AppGeneral.gbDE_AppSaved = False
        ' Held as Object, so Footnote_Selected is resolved by late binding at run time, and the
        ' active MDI child must expose a method taking these three arguments.
        Dim frm As Object = AppGeneral.gfrmMain.ActiveMdiChild
        'Used to add Apply All functionality in de ind	
        If bDeleted Then
            chkApplyAll.Checked = True
        End If

        frm.Footnote_Selected(l_sel, chkApplyAll.Checked, sDeleteditem)
        ' Closes the form through the Cancel handler after the result has been handed over.
        BtnCancel_Click(Nothing, Nothing)

    End Sub
#End Region

#Region " Tool Bar buttons"

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        bDeleted = False

        Select Case iButtonLocation
            ' Appends a placeholder item and opens it for editing; the insert happens in
            ' lstAvl_AfterLabelEdit once the user commits the text.
            Case DI5_ToolBar.DiToolBarButtons.ADD
                Dim Item As ListViewItem
                Item = New ListViewItem("-- New--")
                lstAvl.Items.Add(Item)
                Item.EnsureVisible()                ' Scroll so that item is visible
                lstAvl.LabelEdit = True             ' start label editing
                Item.BeginEdit()                    ' enter item edit mode
                bFootEdited = False
            Case DI5_ToolBar.DiToolBarButtons.EDIT
                bFootEdited = True
                lstAvl.LabelEdit = True             ' start label editing
                ' EDIT turns label editing on even when nothing is highlighted, but it starts
                ' editing only for the first highlighted item.
                If lstAvl.SelectedItems.Count = 0 Then Return
                lstAvl.SelectedItems(0).BeginEdit() ' enter item edit mode


            Case DI5_ToolBar.DiToolBarButtons.DELETE
                '#/ Delete selected Footnote
                Dim l_sel As Integer = -1

                If lstAvl.SelectedItems.Count = 0 Then Return
                bDeleted = True
                'creating string for deletion of Footnote into other previously selected language
                If sDeleteditem.Length = 0 Then
                    ' The Tag of the highlighted footnote is appended to the running list of
                    ' deleted Nids before the rows themselves are removed.
                    sDeleteditem = lstAvl.SelectedItems(0).Tag
                Else
                    sDeleteditem = sDeleteditem & "{{~}}" & lstAvl.SelectedItems(0).Tag
                End If

                If sDeleteditem Is Nothing Then
                    sDeleteditem = ""
                    Return
                End If

                Dim sLangInfo As String = AppGeneral.LanguageTblInformationForDE
                Dim sLangInfoCol() As String
                If sLangInfo <> "" Then
                    ' Microsoft.VisualBasic.Split uses the whole "[{~~}]" string as the separator,
                    ' so "en[{~~}]fr" yields "en" and "fr", which become the table suffixes "_en"
                    ' and "_fr".
                    sLangInfoCol = Split(sLangInfo, "[{~~}]")
                End If

                'deletes all footnotes which was in different langauges.
                For langcount As Integer = 0 To sLangInfoCol.Length - 1
                    ' One delete runs per language table so the footnote disappears from every
                    ' language, not just the current one.
                    AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Delete_Footnotes(lstAvl.SelectedItems(0).Tag, "_" & sLangInfoCol(langcount)))
                Next

                AppGeneral2.TruncateTransactionLog()

                If lstSel.Items.Count <> 0 Then
                    l_sel = Me.lstSel.Items(0).Tag
                End If

                ' When the deleted footnote is also the selected one, it is dropped from lstSel as
                ' well so OK cannot return a deleted Nid.
                If l_sel = lstAvl.SelectedItems(0).Tag Then
                    lstSel.Items(0).Remove()
                End If

                lstAvl.SelectedItems(0).Remove()

                SetCount()

            Case DI5_ToolBar.DiToolBarButtons.EXPORT
                '#/ Exports selections to a file
                If lstSel.Items.Count = 0 Then Return

                ' The export dialog is modal; only the XML export receives a DataTable built from
                ' lstSel, and the other formats get Nothing.
                Dim frmExport As New frmExportOptions()
                frmExport.ShowDialog()
                Me.Refresh()
                If frmExport.IsCanceled = False Then
                    Me.Cursor = Cursors.WaitCursor
                    If frmExport.GetExportOption = ExportData.DI5ExportType.XML Then
                        ExportData.ExportDataValues(lstSel, frmExport.GetExportOption, "", True, GetDTFromList(lstSel), "", ExportData.TranslationType.None, "")
                    Else
                        ExportData.ExportDataValues(lstSel, frmExport.GetExportOption, "", True, Nothing, "", ExportData.TranslationType.None, "")
                    End If
                    Me.Cursor = Cursors.Default
                End If
                frmExport.Dispose()

            Case DI5_ToolBar.DiToolBarButtons.LOOKIN
                Try
                    AppGeneral.gbDE_AppSaved = False
                    ' Tells the shared look-in dialog which form opened it, since the same dialog
                    ' instance serves several forms.
                    AppGeneral.gfrmDELookin.SetCallingForm = "frmde_footnotes"
                    AppGeneral.gfrmDELookin.ShowDialog(Me)
                Catch ex As Exception
                    AppGeneral.ShowErrorMessage(ex)
                End Try


            Case DI5_ToolBar.DiToolBarButtons.PRINT
                Me.Cursor = Cursors.WaitCursor
                ' Printing sends the whole available list, not the selection, to a PDF export.
                ExportData.ExportDataValues(lstAvl, ExportData.DI5ExportType.PDF, "", True, Nothing, "", ExportData.TranslationType.None, "")
                Me.Cursor = Cursors.Default


            Case DI5_ToolBar.DiToolBarButtons.NEXT, DI5_ToolBar.DiToolBarButtons.PREVIOUS
                ' Re-reads all footnotes from the database and refills lstAvl with only those
                ' whose text contains the toolbar search value.
                FillDataset()
                lstAvl.Items.Clear()
                Dim mDataView As DataView = moDS_Ind.Tables(DATA_SET_TBL_NAME).DefaultView
                ' Square brackets and single quotes are removed before the value goes into the
                ' RowFilter LIKE pattern; for example "[O'Neil" becomes "Footnote like '%ONeil%'".
                DI5_ToolBar1.diprop_SearchValue = DI5_ToolBar1.diprop_SearchValue.Replace("[", "")
                mDataView.RowFilter = "Footnote like '%" & DI5_ToolBar1.diprop_SearchValue.Replace("'", "") & "%'"
                bindgrid(mDataView)

        End Select

    End Sub
    ''' <summary>
    ''' Builds a two-column table from lstSel rather than from oLstView; FootNote_NId is the primary
    ''' key, so two items with the same Tag would make Rows.Add throw.
    ''' </summary>
    Private Function GetDTFromList(ByVal oLstView As ListView) As DataTable
        Dim mDT As New DataTable
        With mDT
            Dim mDC(0) As DataColumn
            mDC(0) = .Columns.Add("FootNote_NId", GetType(System.Int32))
            mDC(0).Unique = True
            .PrimaryKey = mDC
            .Columns.Add("FootNote", GetType(System.String))
        End With

        For i As Integer = 0 To lstSel.Items.Count - 1
            Dim mDR As DataRow = mDT.NewRow
            mDR.Item("FootNote_NId") = lstSel.Items(i).Tag
            mDR.Item("FootNote") = lstSel.Items(i).Text
            mDT.Rows.Add(mDR)
        Next
        ' AcceptChanges marks the rows as unchanged, so the export receives them as plain data and
        ' not as pending additions.
        mDT.AcceptChanges()

        Dim mDS As New DataSet()
        ' The table is placed in a DataSet, so the returned table has a parent DataSet.
        mDS.Tables.Add(mDT)
        Return mDS.Tables(0)
    End Function

    Private Sub FillDataset()
        'Create DataSet
        moDS_Ind = New DataSet

        ' Each call replaces moDS_Ind with a fresh dataset, read through the database object of
        ' the module so that an online database is read as well as an Access file.
        moDS_Ind = AppGeneral.goDE_DB.ExecuteDataset(AppGeneral.goDE_Queries.Select_Footnotes)
        ' Renaming the first table lets the other methods reach it as Tables("Footnote").
        moDS_Ind.Tables(0).TableName = DATA_SET_TBL_NAME
    End Sub

    ''' <summary>
    ''' Full reload: it reads the database again, clears and re-creates the list columns through
    ''' setlist, and then refills lstAvl; any error is shown in a message and not rethrown.
    ''' </summary>
    Private Sub GetFootnote()
        Try
            FillDataset()
            Dim mDataView As DataView = moDS_Ind.Tables(DATA_SET_TBL_NAME).DefaultView
            setlist()
            bindgrid(mDataView)
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one lstAvl item per row of the view, using the Footnote text and keeping
    ''' Footnote_Nid in Tag; it does not clear the list, so callers clear lstAvl first.
    ''' </summary>
    Private Sub bindgrid(ByVal _DV As DataView)

        For Each mDRV As DataRowView In _DV
            Dim Item As New ListViewItem
            Item.Text = CStr(mDRV.Item(DATA_SET_TBL_NAME))
            Item.Tag = mDRV.Item("Footnote_Nid")
            lstAvl.Items.Add(Item)
        Next
        SetCount()
    End Sub

    ''' <summary>
    ''' lstSel is cleared inside the loop for each highlighted item, so it ends up holding only the
    ''' last highlighted footnote, which matches the single-footnote result sent on OK.
    ''' </summary>
    Private Sub AddToSel()
        Dim blstAvlExist As Boolean = False
        For n As Integer = 0 To lstAvl.SelectedItems.Count - 1
            'add to selected
            Dim Item As New ListViewItem
            Item.Text = lstAvl.SelectedItems(n).Text
            Item.Tag = lstAvl.SelectedItems(n).Tag

            'Check for duplicates
            lstSel.Items.Clear()
            blstAvlExist = False
            For i As Integer = 0 To lstSel.Items.Count - 1
                If lstSel.Items(i).Text.ToLower = Item.Text.ToLower Then
                    blstAvlExist = True
                    Exit For
                End If
            Next
            If blstAvlExist = False Then
                ' A new ListViewItem has exactly one subitem, its own text, so this loop adds the
                ' item once.
                For i As Integer = 0 To Item.SubItems.Count - 1
                    Dim mItem As New ListViewItem
                    mItem.Text = Item.Text
                    mItem.Tag = Item.Tag
                    lstSel.Items.Add(mItem)
                Next
            End If
        Next
        SetCount()
    End Sub

    ''' <summary>
    ''' Removes only the first item, which is enough because lstSel holds at most one footnote.
    ''' </summary>
    Private Sub RemoveSelections()


        '#/ Remove selected selections
        If lstSel.Items.Count = 0 Then Return
        lstSel.Items(0).Remove()
        SetCount()
    End Sub

    ''' <summary>
    ''' Refreshes the "available" and "selected" counters; every method that adds or removes list
    ''' items calls it afterwards.
    ''' </summary>
    Private Sub SetCount()
        DE_Module.SetLabelPanel(lblPanAvl, "AVAILABLE", CStr(lstAvl.Items.Count))
        DE_Module.SetLabelPanel(lblPanSel, "SELECTED", CStr(lstSel.Items.Count))
    End Sub

    Private Sub setlist()
        Dim mDoc As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")

        lstAvl.Items.Clear()
        lstAvl.Columns.Clear()
        ' Each list gets a single column with a localized header; lstSel's column is 5 pixels
        ' narrower than the control.
        lstAvl.Columns.Add(AppGeneral2.GetLngStringValue(mDoc, "FOOTNOTES"), lstAvl.Width, HorizontalAlignment.Left)

        lstSel.Columns.Clear()
        lstSel.Columns.Add(AppGeneral2.GetLngStringValue(mDoc, "FOOTNOTES"), lstSel.Width - 5, HorizontalAlignment.Left)

        mDoc = Nothing
    End Sub

#End Region

#Region " ToolBar Functions "
    '#/ set toolbar
    Private Sub SetToolBar()
        ' The toolbar is loaded only after the enable flags below are set, because
        ' diMet_LoadToolBarButtons comes last.
        SetDEToolBar(DI5_ToolBar1)
        EnableDisableToolBar()
    End Sub


    Private Sub EnableDisableToolBar()
        With DI5_ToolBar1

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PIN, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.CHANGENAME, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.LOOKIN, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Previous_Record, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DIFix_Next_Record, True)
            .diMet_LoadToolBarButtons()

        End With
    End Sub

#End Region

    ''' <summary>
    ''' Inserts the footnotes picked in the look-in dialog, skipping any whose text already exists
    ''' in moDS_Ind, and then reloads the lists.
    ''' </summary>
    Public Sub ApplyImportValues()
        '#/ Import add values from an external source
        If AppGeneral.gfrmDELookin.GetSelectionsCount <= 0 And AppGeneral.gfrmDELookin.GetSelectionsCount <> -1 Then
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Selections arrive as one comma-separated string, so a footnote whose text contains a
        ' comma is split into separate entries.
        Dim SelArray() As String = AppGeneral.gfrmDELookin.GetSelections.Split(",")
        Dim i As Integer
        Dim sLangInfo As String = AppGeneral.LanguageTblInformationForDE
        Dim sLangInfoCol() As String
        If sLangInfo <> "" Then
            sLangInfoCol = Split(sLangInfo, "[{~~}]")
        End If

        Try
            ' The progress bar runs from 0 to the last index, and each loop pass moves it to the
            ' current index.
            AppGeneral.SetProgressbar(0, SelArray.Length - 1)
            For i = 0 To SelArray.Length - 1

                If database_entry(SelArray(i)) = False Then
                    For langcount As Integer = 0 To sLangInfoCol.Length - 1
                        If sLangInfoCol(langcount).ToLower = "en" Then
                            ' Inserted with Nid -1 and False, the same arguments used when a new
                            ' footnote is added by hand.
                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Insert_Footnotes(AppGeneral2.RemoveQuotes(SelArray(i)), -1, False, "_" & sLangInfoCol(langcount)))
                        Else
                            AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.Insert_Footnotes(AppGeneral2.RemoveQuotes("#" & SelArray(i)), -1, False, "_" & sLangInfoCol(langcount)))
                        End If
                    Next
                    AppGeneral2.TruncateTransactionLog()
                End If
                AppGeneral.goStatusBar.progressBar.Value = i
            Next

            GetFootnote()

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try

        Me.Cursor = Cursors.Default
        AppGeneral.goStatusBar.progressBar.Visible = False
    End Sub
    ''' <summary>
    ''' Returns True when a row in the loaded dataset has exactly this Footnote text; quotes are
    ''' removed the same way as on insert, so both sides are compared in the same form.
    ''' </summary>
    Private Function database_entry(ByVal p_value As String) As Boolean
        Dim bresult As Boolean = True
        Dim foundRows() As DataRow
        Dim oDataView As DataView = moDS_Ind.Tables(0).DefaultView()
        foundRows = oDataView.Table.Select(("Footnote = '" & AppGeneral2.RemoveQuotes(p_value) & "'"))
        If foundRows.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


#Region " List Box Operations "
    ''' <summary>
    ''' Double-clicking lstAvl and the select button both copy the highlighted footnote into lstSel.
    ''' </summary>
    Private Sub lstAvl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvl.DoubleClick, btnAvlSelHighlite.Click
        AddToSel()
    End Sub

    ''' <summary>
    ''' Double-clicking lstSel and the remove button both clear the selection.
    ''' </summary>
    Private Sub btnSelRemoveHighlighted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelRemoveHighlighted.Click, lstSel.DoubleClick
        RemoveSelections()
    End Sub

    Private Sub lstAvl_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAvl.ColumnClick
        'Apply list sorting 
        AppGeneral.ApplyColumnSort(CType(sender, ListView), e.Column)

    End Sub

    '#/ allows to drag item from avl to selected list
    Private Sub lstSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragDrop

        ' The dropped data is not read; the drop simply copies lstAvl's highlighted items through
        ' AddToSel.
        AddToSel()

    End Sub

    '#/ Customizes the mouse pointer feedback. 
    Private Sub lstSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSel.DragEnter
        '#/ See if the data is the special text format.
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
            '#/ Check if the Shift key is pressed.
            If e.KeyState = 1 Then
                '#/ Shift key is pressed; override and do a copy.
                e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Else
                '#/ Shift key is not pressed; do a move.
                e.Effect = System.Windows.Forms.DragDropEffects.Move
            End If
        Else
            '#/ This is not the special format; do all effects.
            e.Effect = System.Windows.Forms.DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' Drags the highlighted items; lstSel_DragDrop ignores the payload and uses lstAvl's current
    ''' selection.
    ''' </summary>
    Private Sub lstAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstAvl.ItemDrag

        '#/ Start the drag and drop operation on the ListBox control.
        lstAvl.DoDragDrop(lstAvl.SelectedItems, DragDropEffects.All)

    End Sub

    ''' <summary>
    ''' Runs after a label edit ends; e.Label is Nothing when the user cancels or leaves the text
    ''' unchanged, and it holds the new text otherwise.
    ''' </summary>
    Private Sub lstAvl_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstAvl.AfterLabelEdit
        'Footnote is being edited manually
        If bFootEdited Then
            'check if edit box remains empty, if yes restore old value 
            If Not IsNothing(e.Label) AndAlso e.Label.Trim.Length = 0 Then
                ' A blank rename is refused and the old text stays, because CancelEdit restores
                ' it.
                lstAvl.LabelEdit = False
                e.CancelEdit = True
                Return
            End If

            'If Cancel button clicked, label name is actual name, needs to be restored
            If e.Label Is Nothing Then
                ' Reloading the list restores the stored name for any item that was only partly
                ' edited.
                GetFootnote()
                Return
            End If


            Dim sLangInfo As String = AppGeneral.LanguageTblInformationForDE
            Dim sLangInfoCol() As String
            If sLangInfo <> "" Then
                sLangInfoCol = Split(sLangInfo, "[{~~}]")
            End If

            For langcount As Integer = 0 To sLangInfoCol.Length - 1
                If sLangInfoCol(langcount).ToLower = "en" Then

                    ' Rename arguments: the item's existing Nid from Tag and True, compared with
                    ' -1 and False for a new footnote.
                    AppGeneral.goDE_DB.ExecuteNonQuery( _
                                AppGeneral.goDE_Queries.Insert_Footnotes(AppGeneral2.RemoveQuotes(e.Label), _
                                                    lstAvl.SelectedItems(0).Tag, True, "_" & sLangInfoCol(langcount)))


                Else
                    AppGeneral.goDE_DB.ExecuteNonQuery( _
                              AppGeneral.goDE_Queries.Insert_Footnotes("#" & AppGeneral2.RemoveQuotes(e.Label), _
                                                    lstAvl.SelectedItems(0).Tag, True, "_" & sLangInfoCol(langcount)))


                End If

            Next
            AppGeneral2.TruncateTransactionLog()
            SetCount()

        Else

            'check if edit box remains empty, if yes cancel addition
            'If Cancel button clicked, label name is actual name, needs to be restored
            If e.Label Is Nothing Then
                GetFootnote()
                Return
            ElseIf Not IsNothing(e.Label) AndAlso e.Label.Trim.Length = 0 Then
                lstAvl.LabelEdit = False
                e.CancelEdit = True
                ' A blank new entry is removed from the list so no placeholder is left without a
                ' row in the database.
                lstAvl.Items(e.Item).Remove()
                lstAvl.Refresh()
                Return
            End If
            Dim sLangInfo As String = AppGeneral.LanguageTblInformationForDE
            Dim sLangInfoCol() As String
            If sLangInfo <> "" Then
                sLangInfoCol = Split(sLangInfo, "[{~~}]")

            End If
            For langcount As Integer = 0 To sLangInfoCol.Length - 1
                If sLangInfoCol(langcount).ToLower = "en" Then
                    AppGeneral.goDE_DB.ExecuteNonQuery( _
                                AppGeneral.goDE_Queries.Insert_Footnotes(AppGeneral2.RemoveQuotes(e.Label), _
                                                    -1, False, "_" & sLangInfoCol(langcount)))
                Else
                    AppGeneral.goDE_DB.ExecuteNonQuery( _
                          AppGeneral.goDE_Queries.Insert_Footnotes("#" & AppGeneral2.RemoveQuotes(e.Label), _
                                                    -1, False, "_" & sLangInfoCol(langcount)))
                End If

            Next

            ' @@Identity gives the identity of the latest insert on the connection, which here is
            ' the row inserted for the last language in the loop; it becomes the new item's Tag.
            Dim myID As Integer = CInt(AppGeneral.goDE_DB.ExecuteScalar("Select @@Identity"))

            AppGeneral2.TruncateTransactionLog()

            lstAvl.Items(e.Item).Tag = myID

            SetCount()


            ' Starts another ADD, so after each saved entry a fresh placeholder opens for the next
            ' footnote.
            DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.DiToolBarButtons.ADD)
        End If

    End Sub

    Private Sub lstAvl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAvl.KeyUp, lstSel.KeyUp

        Select Case e.KeyCode
            Case Keys.Delete
                ' The Delete key deletes the footnote from the database when pressed in lstAvl,
                ' but only clears the selection when pressed in lstSel.
                If CType(sender, ListView).Name.ToLower = "lstavl" Then
                    DI5_ToolBar1_DI_ToolBar_Button_Clicked(DI5_ToolBar.DiToolBarButtons.DELETE)
                End If

                If CType(sender, ListView).Name.ToLower = "lstsel" Then
                    RemoveSelections()
                End If

        End Select
    End Sub
#End Region

End Class
