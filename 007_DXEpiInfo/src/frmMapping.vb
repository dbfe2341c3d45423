' Drives a mapping step that keeps each parsed table as a set of parallel per-index DataTables.
' For each index there are copies of the global original column, row and data-value tables, blank
' mapped and map-type tables of the same shape, an SPO table, and a table of default element
' values. When activation finds that the HTML or database file has changed, the arrays are cleared
' and rebuilt through loadTablesCombo, loadAllTables and readFrmHTMLTable, and the lookup combos
' are reloaded from the database. Selecting a table rebinds the grids and pushes that table's
' defaults into the combos and text boxes. The combo and dialog handlers then write the user's
' choices back into the default table at msTableIndex.
Imports Microsoft.Win32
Imports DI5_MessageBox.frmMessage

Imports Microsoft.VisualBasic.FileIO
Imports DI5_NavigationBar
Imports System.Data.OleDb
Imports DI5_CaptionBar
Imports DI5_ToolBar
Imports Excel = Microsoft.Office.Interop.Excel
Imports DI5_SelectionList

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

#Region "Form Events"

    ''' <summary>
    ''' Runs on every activation. The costly rebuild happens only when a cached file name differs
    ''' from the global one, while the preference and default-combo refresh at the end runs each
    ''' time.
    ''' </summary>
    Private Sub frmMapping_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' VB's Not binds looser than =, so each side reads as "this name differs". A change to
        ' either the HTML file or the database file triggers the rebuild.
        If Not msHTMLFilename = AppGeneral.gsHTML_Filename Or Not msDBFilename = AppGeneral.gsMainDatabaseFile Then
            'all parse tables must be refreshed when files have changed
            clearTables()
            ' The tables are rebuilt before the grids are styled and before the database lookups,
            ' which need msTablePrefix and msLngCode.
            loadTablesCombo()

            setGridAppearance(ucUGridCol1, True)
            setGridAppearance(ucUGridCol2, True)
            setGridAppearance(ucUGridRow1, True)
            setGridAppearance(ucUGridRow2, True)


            ' The HTML name is cached right away, so a later activation with the same files skips
            ' this whole block.
            msHTMLFilename = AppGeneral.gsHTML_Filename
            ' A blank database name skips the prefix and lookup loading but is still cached below,
            ' so it does not retrigger the rebuild until the name changes again.
            If AppGeneral.gsMainDatabaseFile.Trim.Length > 0 Then
                'only call it if datafilename is reset
                getAndSet_Prefix_LngCode()
                fetchRecordForTblCaption()
            End If
            msDBFilename = AppGeneral.gsMainDatabaseFile

            nudDecimal.Value = miDecimalFound
        End If

        ApplyUserPreferences()
        ' Only the text before the first delimiter in each global default goes into the combo's
        ' Text.
        cmbIndicator.Text = Split(AppGeneral.gsDefault_Indicator, delimiter)(0)
        cmbSubgroup.Text = Split(AppGeneral.gsDefault_Subgroup, delimiter)(0)
        cmbUnit.Text = Split(AppGeneral.gsDefault_Unit, delimiter)(0)
    End Sub
    Private Sub frmMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Cancel button starts disabled. Leaving the form is done through Previous, Finish or
        ' the form selector.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.CancelButton) = False
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        ' The previous form is looked up in sSPSFormsArray by this form's Name.
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        Finish_Mapping()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' The case-insensitive comparison stops a re-selection of this same form from calling
        ' FindAndDisplayThisAppForm on itself.
        If sFormName.ToUpper <> Me.Name.ToUpper Then
            AppGeneral.FindAndDisplayThisAppForm(sFormName, Me)
        End If
    End Sub
    Public Sub ApplyUserPreferences()

        ' The caption comes from a fixed cell of sSPSFormsArray, so it follows whatever that array
        ' holds at each activation.
        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.sSPSFormsArray(3, 1)
        loadToolBarButtons(True)
        makeNavigationCombo(ucDI5NavigationBar)
        ' The old brush is disposed before it is replaced because a SolidBrush holds a GDI handle,
        ' and ApplyUserPreferences runs on every activation.
        If Not IsNothing(moBrush) Then
            moBrush.Dispose()
        End If
        moBrush = New SolidBrush(goGlobalColor)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

    End Sub 'ApplyUserPreferences

#End Region

    'Objects declaration
#Region "Objects declaration"

    ''' <summary>
    ''' Releases the combo binding, the table list, the brush and the Excel instance, then hands the
    ''' rest to ClearObjects.
    ''' </summary>
    Private Sub disposeObjects()
        If Not IsNothing(cmbTables.DataSource) Then
            cmbTables.DataSource = Nothing
        End If
        If Not IsNothing(moDT) Then
            moDT.Dispose()
        End If

        If Not IsNothing(moBrush) Then
            moBrush.Dispose()
        End If
        xlApp.Quit()
        xlApp = Nothing
        ClearObjects(True)
    End Sub
    ''' <summary>
    ''' Empties the per-table arrays so that readFrmHTMLTable will recopy every slot from the global
    ''' originals.
    ''' </summary>
    Private Sub clearTables()
        lblTblCaption.Text = ""
        If Not IsNothing(moDT) Then
            moDT.Dispose()
            moDT = Nothing
        End If

        ' Presence is tested only on moDT_Cols, so the other arrays at the same index are disposed
        ' under that one check. readFrmHTMLTable fills them for each index it handles.
        For index As Integer = 0 To UBound(moDT_Cols, 1)
            If Not IsNothing(moDT_Cols(index)) Then
                moDT_Cols(index).Dispose()
                moDT_Rows(index).Dispose()
                moMappedDT_Cols(index).Dispose()
                moMappedDT_Rows(index).Dispose()
                moMapTypeDT_Cols(index).Dispose()
                moMapTypeDT_Rows(index).Dispose()
                moValueDT(index).Dispose()
                moSPOTable(index).Dispose()
                moDefaultDT(index).Dispose()

                moDT_Cols(index) = Nothing
                moDT_Rows(index) = Nothing
                moMappedDT_Cols(index) = Nothing
                moMappedDT_Rows(index) = Nothing
                moMapTypeDT_Cols(index) = Nothing
                moMapTypeDT_Rows(index) = Nothing
                moValueDT(index) = Nothing
                moSPOTable(index) = Nothing
            End If
        Next index
    End Sub

#End Region

#Region "Pnl TabControl"

    Private Sub Pnl_TabControls_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTabControls.Resize

        ' The first panel gets half the width and the second gets the remainder, so the two always
        ' add up exactly. For example, a width of 301 gives 150.5, which is rounded to even (150)
        ' when assigned to the Integer width, leaving 151 for pnlRow2.
        pnlRow1.Width = pnlRowMain.Width / 2

        ucUGridRow1.Width = pnlRow1.Width
        pnlRow2.Width = pnlRowMain.Width - pnlRow1.Width
        ucUGridRow2.Width = pnlRow2.Width
        ' This is the same half-and-remainder split, applied vertically to the two column grids.
        pnlCol1.Height = pnlColMain.Height / 2

        ucUGridCol1.Height = pnlCol1.Height
        pnlCol2.Height = pnlColMain.Height - pnlCol1.Height
        ucUGridCol2.Height = pnlCol2.Height

    End Sub

#End Region
    ''' <summary>
    ''' The argument passed to readSPOFile is not forwarded. readFrmHTMLTable takes the index from
    ''' cmbTables.Text and stores it in msTableIndex, which setDefaultTab_Values then reads.
    ''' </summary>
    Private Sub cmb_Tables_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTables.SelectedValueChanged
        If Not IsNothing(cmbTables.SelectedValue) Then
            readSPOFile(cmbTables.SelectedValue)
            setDefaultTab_Values(moDefaultDT(msTableIndex))
        End If
    End Sub

    Private Sub tabMapping_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMapping.SelectedIndexChanged
        With tabMapping
            ' The toolbar is built with the flag set to True only while the SPO tab is showing.
            If .SelectedTab Is tpSPO Then
                loadToolBarButtons(True)
            Else
                loadToolBarButtons(False)
            End If

        End With
    End Sub
    Private Sub TxtTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtArea.KeyPress, txtAreaId.KeyPress, txtTime.KeyPress
        ' Marking each key as handled blocks typing. These boxes change only through the Area and
        ' Time dialogs or setDefaultTab_Values.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' A new dialog is created on each click. Because the field is reassigned, the Handles clause
    ''' on frmsource_Sourceselected follows the new instance.
    ''' </summary>
    Private Sub btnSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSource.Click
        'Add Source
        frmsource = New frmAddSource

        frmsource.ShowDialog()
    End Sub

    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click
        'Add Time
        frmTime = New frmAddTime
        frmTime.ShowDialog()

    End Sub

    Private Sub btnArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArea.Click
        'Select Area
        Me.frmArea = New frmArea()
        ' The area dialog is given the prefix and language code loaded by getAndSet_Prefix_LngCode
        ' during activation.
        Me.frmArea.TablePrefix = msTablePrefix
        Me.frmArea.LanguageCode = msLngCode
        Me.frmArea.ShowDialog()
    End Sub

    Private Sub cmbIndicator_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIndicator.SelectedValueChanged
        Dim oDR() As DataRow

        ' The default table must hold a row with Element='Indicator'. If Select returns an empty
        ' array, oDR(0) throws.
        oDR = moDefaultDT(msTableIndex).Select("Element='Indicator'")
        ' A blank choice, including the " " row added in fetchRecordForTblCaption, trims to empty
        ' and clears both Value and GID.
        If cmbIndicator.Text.Trim.Length > 0 Then
            oDR(0).Item("Value") = cmbIndicator.Text
            oDR(0).Item("GID") = cmbIndicator.SelectedValue
        Else
            oDR(0).Item("Value") = ""
            oDR(0).Item("GID") = ""
        End If

        ' The changes are committed at once, so the default table never carries pending row
        ' states.
        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub cmbUnit_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnit.SelectedValueChanged

        Dim oDR() As DataRow
        oDR = moDefaultDT(msTableIndex).Select("Element='Unit'")
        If cmbUnit.Text.Trim.Length > 0 Then
            oDR(0).Item("Value") = cmbUnit.Text
            oDR(0).Item("GID") = cmbUnit.SelectedValue
        Else
            oDR(0).Item("Value") = ""
            oDR(0).Item("GID") = ""
        End If
        moDefaultDT(msTableIndex).AcceptChanges()

    End Sub

    Private Sub cmbSubgroup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubgroup.SelectedValueChanged

        Dim oDR() As DataRow
        oDR = moDefaultDT(msTableIndex).Select("Element='Subgroup'")

        If cmbSubgroup.Text.Trim.Length > 0 Then
            oDR(0).Item("Value") = cmbSubgroup.Text
            oDR(0).Item("GID") = cmbSubgroup.SelectedValue
        Else
            oDR(0).Item("Value") = ""
            oDR(0).Item("GID") = ""
        End If

        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub
    Private Sub frmsource_Sourceselected(ByVal sValue As String) Handles frmsource.Sourceselected
        ' The returned source is appended to the list as plain text and then selected. Source
        ' keeps no GID, only a Value.
        cmbSource.Items.Add(sValue)
        cmbSource.Text = sValue
        ' The global default is updated too, so the choice also applies outside the current table.
        gsDefault_Source = cmbSource.Text

        Dim oDR() As DataRow
        oDR = moDefaultDT(msTableIndex).Select("Element='Source'")
        If cmbSource.Text.Trim.Length > 0 Then
            oDR(0).Item("Value") = cmbSource.Text
        Else
            oDR(0).Item("Value") = ""
        End If

        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub
    Private Sub CmbSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' Source is matched by name alone, since cmbSource holds strings rather than bound rows.
        gsDefault_Source = cmbSource.Text

        Dim oDR() As DataRow
        oDR = moDefaultDT(msTableIndex).Select("Element='Source'")
        If cmbSource.Text.Trim.Length > 0 Then
            oDR(0).Item("Value") = cmbSource.Text
        Else
            oDR(0).Item("Value") = ""
        End If

        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub frmArea_SetArea(ByVal sAreaName As String, ByVal sAreaId As String) Handles frmArea.SetArea
        txtArea.Text = sAreaName
        txtAreaId.Text = sAreaId

        ' The global area default stores the name and id joined by " || ". For example, name
        ' "North" and id "N01" give "North || N01".
        gsDefault_Area = txtArea.Text & " || " & txtAreaId.Text
        Dim oDR() As DataRow
        oDR = moDefaultDT(msTableIndex).Select("Element='Area'")
        oDR(0).Item("Value") = txtArea.Text
        ' Area keeps the id in GID, which setDefaultTab_Values writes back into txtAreaId.
        oDR(0).Item("GID") = txtAreaId.Text

        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub frmTime_AddTime(ByVal sTime As String) Handles frmTime.AddTime
        txtTime.Text = sTime
        gsDefault_Time = txtTime.Text
        Dim oDR() As DataRow
        ' The time period is stored only as Value. The GID column is left as it was.
        oDR = moDefaultDT(msTableIndex).Select("Element='Timeperiod'")
        oDR(0).Item("Value") = txtTime.Text


        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub
    ''' <summary>
    ''' Reloads the Indicator, Unit, Subgroup and Source lookups for the current prefix and language
    ''' code, using "%" as the filter argument to getRecords.
    ''' </summary>
    Private Sub fetchRecordForTblCaption()

        If Not IsNothing(moDT_Indicator) Then
            moDT_Indicator.Dispose()
        End If
        If Not IsNothing(moDT_Unit) Then
            moDT_Unit.Dispose()
        End If
        If Not IsNothing(moDT_Subgroup) Then
            moDT_Subgroup.Dispose()
        End If
        If Not IsNothing(moDT_Source) Then
            moDT_Source.Dispose()
        End If

        moDT_Indicator = New DataTable()
        moDT_Unit = New DataTable()
        moDT_Subgroup = New DataTable()


        moDT_Indicator = getRecords(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, AppGeneral.mElementType.INDICATOR, False, "", "%")
        moDT_Unit = getRecords(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, AppGeneral.mElementType.UNIT, False, "", "%")
        moDT_Subgroup = getRecords(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, AppGeneral.mElementType.SUBGROUP, False, "", "%")


        ' A single-space row is appended to each lookup so the combo offers a blank choice.
        ' Selecting it trims to empty, and the change handlers then clear the default.
        Dim oDR As DataRow
        oDR = moDT_Indicator.NewRow
        oDR("Indicator_Name") = " "

        oDR("Indicator_GId") = " "
        moDT_Indicator.Rows.Add(oDR)

        oDR = Nothing
        oDR = moDT_Unit.NewRow
        oDR("Unit_Name") = " "
        oDR("Unit_GID") = " "
        moDT_Unit.Rows.Add(oDR)

        oDR = Nothing
        oDR = moDT_Subgroup.NewRow
        oDR("Subgroup_Val") = " "

        oDR("Subgroup_Val_GId") = " "
        moDT_Subgroup.Rows.Add(oDR)

        oDR = Nothing
        ' DisplayMember and ValueMember are set before DataSource so the binding uses these
        ' columns from the start.
        cmbIndicator.DisplayMember = "Indicator_Name"
        cmbIndicator.ValueMember = "Indicator_GId"
        ' The combo lists the table's DefaultView, so sorting the view orders the dropdown by
        ' name.
        moDT_Indicator.DefaultView.Sort = "Indicator_Name"
        cmbIndicator.DataSource = moDT_Indicator

        cmbUnit.DisplayMember = "Unit_Name"
        cmbUnit.ValueMember = "Unit_GID"
        moDT_Unit.DefaultView.Sort = "Unit_Name"
        cmbUnit.DataSource = moDT_Unit

        cmbSubgroup.DisplayMember = "Subgroup_Val"
        cmbSubgroup.ValueMember = "Subgroup_Val_GId"
        moDT_Subgroup.DefaultView.Sort = "Subgroup_Val"
        cmbSubgroup.DataSource = moDT_Subgroup


        moDT_Source = New DataTable
        moDT_Source = getRecords(AppGeneral.gsMainDatabaseFile, msTablePrefix, msLngCode, AppGeneral.mElementType.SOURCE, False, "", "%")
        moDT_Source.DefaultView.Sort = "IC_Name"
        cmbSource.Items.Clear()
        ' The leading " " item mirrors the blank rows above. setDefaultTab_Values selects it when
        ' a table has no Source value.
        cmbSource.Items.Add(" ")
        For Each oDRV As DataRowView In moDT_Source.DefaultView
            cmbSource.Items.Add(oDRV.Item("IC_Name").ToString())
        Next
    End Sub

    ''' <summary>
    ''' Copies one table's default values into the combos, text boxes and decimal spinner. Each
    ''' lookup is resolved from its stored GID back to the name shown in the list.
    ''' </summary>
    Private Sub setDefaultTab_Values(ByVal oDefaultDT As DataTable)

        Dim Value As String
        Dim oDR() As DataRow

        With oDefaultDT
            If Not moDT_Indicator Is Nothing Then
                oDR = .Select("Element='Indicator'")
                ' Filtering the bound view by the stored GID finds the matching name. If nothing
                ' matches, the combo keeps its previous text.
                moDT_Indicator.DefaultView.RowFilter = "Indicator_GId='" & oDR(0).Item("GID") & "'"
                If moDT_Indicator.DefaultView.Count > 0 Then
                    Value = moDT_Indicator.DefaultView(0).Item("Indicator_Name")
                    ' Each combo lists this same DefaultView, so the filter is cleared before Text
                    ' is set, letting the whole list be searched. The filter is also cleared after
                    ' the If for the no-match case.
                    moDT_Indicator.DefaultView.RowFilter = ""
                    cmbIndicator.Text = Value
                End If
                moDT_Indicator.DefaultView.RowFilter = ""

            End If

            If Not moDT_Unit Is Nothing Then
                oDR = .Select("Element='Unit'")
                moDT_Unit.DefaultView.RowFilter = "Unit_GId='" & oDR(0).Item("GID") & "'"
                If moDT_Unit.DefaultView.Count > 0 Then
                    Value = moDT_Unit.DefaultView(0).Item("Unit_Name")
                    moDT_Unit.DefaultView.RowFilter = ""
                    cmbUnit.Text = Value
                End If
                moDT_Unit.DefaultView.RowFilter = ""

            End If

            If Not moDT_Subgroup Is Nothing Then
                oDR = .Select("Element='Subgroup'")

                moDT_Subgroup.DefaultView.RowFilter = "Subgroup_Val_GId='" & oDR(0).Item("GID") & "'"
                If moDT_Subgroup.DefaultView.Count > 0 Then
                    Value = moDT_Subgroup.DefaultView(0).Item("Subgroup_Val")
                    moDT_Subgroup.DefaultView.RowFilter = ""
                    cmbSubgroup.Text = Value
                End If
                moDT_Subgroup.DefaultView.RowFilter = ""
            End If

            oDR = .Select("Element='Source'")
            ' An empty Source value is replaced by " " so that it matches the blank first item of
            ' cmbSource.
            cmbSource.Text = oDR(0).Item("Value")

            If oDR(0).Item("Value").ToString.Length = 0 Then
                cmbSource.Text = " "
            End If

            oDR = .Select("Element='Area'")
            txtArea.Text = oDR(0).Item("Value")
            txtAreaId.Text = oDR(0).Item("GID")

            oDR = .Select("Element='Timeperiod'")
            txtTime.Text = oDR(0).Item("Value")

            'decimals
            oDR = .Select("Element='Decimals'")
            ' An empty Decimals value means 0. Any other value must convert with CDbl and fit the
            ' spinner's range.
            If oDR(0).Item("Value").ToString.Length = 0 Then
                nudDecimal.Value = 0
            Else
                nudDecimal.Value = CDbl(oDR(0).Item("Value"))
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the list that drives cmbTables and sizes every per-table array to match it. The list
    ''' currently holds one entry.
    ''' </summary>
    Private Sub loadTablesCombo()
        Dim oDR As DataRow
        Dim iCount As Integer = 0
        Try

            'Create a temp datatable to store the TableName and Item number to be used as display Name and value
            moDT = New DataTable
            moDT.Columns.Add(New DataColumn("DisplayName", Type.GetType("System.String")))
            moDT.Columns.Add(New DataColumn("ItemNo", Type.GetType("System.Int32")))
            ' iCount stays 0 only if building the list throws. In that case the arrays are not
            ' resized and nothing is bound.
            iCount += 1
            oDR = moDT.NewRow()

            ' The display text "Table n" must match the parsing in readFrmHTMLTable. For example,
            ' "Table 1" is read back as index 0, the same as this row's ItemNo.
            oDR.Item("DisplayName") = "Table " & iCount
            oDR.Item("ItemNo") = 0
            moDT.Rows.Add(oDR)
            moDT.AcceptChanges()

        Catch eX As Exception
            ShowErrorMessage(eX)
        End Try

        If iCount > 0 Then
            SetProgressbar(0, iCount)

            ' ReDim to iCount - 1 gives exactly iCount slots. With one table that is index 0 only,
            ' and every slot starts as Nothing.
            ReDim moDT_Cols(iCount - 1)
            ReDim moDT_Rows(iCount - 1)
            ReDim moMappedDT_Cols(iCount - 1)
            ReDim moMappedDT_Rows(iCount - 1)
            ReDim moMapTypeDT_Cols(iCount - 1)
            ReDim moMapTypeDT_Rows(iCount - 1)
            ReDim moValueDT(iCount - 1)
            ReDim moSPOTable(iCount - 1)
            ReDim moDefaultDT(iCount - 1)

            ' All tables are loaded before the combo is bound, so the per-index slots exist once a
            ' selection triggers readSPOFile.
            loadAllTables()
            cmbTables.DisplayMember = "DisplayName"
            cmbTables.ValueMember = "ItemNo"


            cmbTables.DataSource = moDT
            goStatusBar.progressBar.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Loads every listed table without touching the grids. iIndex follows row order, so the first
    ''' row fills slot 0.
    ''' </summary>
    Private Sub loadAllTables()
        Dim iIndex As Integer
        Dim oDR As DataRow

        For Each oDR In moDT.Rows
            ' Passing False skips grid binding, and the explicit index keeps msTableIndex from
            ' being changed during the bulk load.
            readSPOFile(oDR("ItemNo"), False, iIndex)
            ' Each table's defaults get their own table, named DefaultTblName followed by the
            ' index.
            createDefaultTable(moDefaultDT(iIndex), DefaultTblName & iIndex)

            iIndex += 1
            ' The progress value rises by one per table, up to the iCount passed to
            ' SetProgressbar.
            goStatusBar.progressBar.Value = iIndex
        Next oDR
    End Sub

    ''' <summary>
    ''' iItemIndex is not passed on. Any exception from the read is shown to the user instead of
    ''' reaching the caller.
    ''' </summary>
    Private Sub readSPOFile(ByVal iItemIndex As Integer, Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)
        Try
            readFrmHTMLTable(bBindWGrid, iTableIndex)
        Catch eX As Exception
            ShowErrorMessage(eX)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the slots for one table from the global original tables, then binds the grids when
    ''' asked.
    ''' </summary>
    Private Sub readFrmHTMLTable(Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)

        Dim iIndex, iColIndex As Integer
        Dim iColCount, iRowCount, iTableCount, iCountCol As Integer
        Dim iRowsColumnCount, iRowsRowCount As Integer
        Dim sData() As String
        Dim iItemIndex As Integer


        Try
            iRowsColumnCount = AppGeneral.goDT_OriginalRowsValue.Columns.Count
            iRowsRowCount = AppGeneral.goDT_OriginalRowsValue.Rows.Count
            iColCount = AppGeneral.goDT_OriginalColsValue.Columns.Count
            iRowCount = AppGeneral.goDT_OriginalColsValue.Rows.Count


            ' An explicit index is used as it stands. Otherwise the index is parsed from the combo
            ' text, and only that path updates msTableIndex, which the binding section below
            ' reads.
            If Not iTableIndex = -1 Then
                iItemIndex = iTableIndex
            Else
                sData = Split(cmbTables.Text, "Table ")
                ' Split on "Table " leaves the number in element 1. For example, "Table 1" gives
                ' "1", minus 1, which is slot 0.
                iItemIndex = CInt(sData(1)) - 1
                msTableIndex = iItemIndex
            End If


            lblTblCaption.Text = AppGeneral.gsTableHeader

            ' Slots are filled only while empty, so edits made to a table survive reselection
            ' until clearTables resets them.
            If IsNothing(moDT_Cols(iItemIndex)) Then
                moDT_Cols(iItemIndex) = New DataTable
                moDT_Cols(iItemIndex) = AppGeneral.goDT_OriginalColsValue.Copy
                moDT_Cols(iItemIndex).TableName = OrgColTblName & iItemIndex

                'copy to mapped table
                moMappedDT_Cols(iItemIndex) = New DataTable(MappedColTblName & iItemIndex)
                ' The mapped and map-type tables are created with the original column table's
                ' column count.
                createDataTable(moMappedDT_Cols(iItemIndex), iColCount)

                moMapTypeDT_Cols(iItemIndex) = New DataTable(MapTypeColTblName & iItemIndex)
                createDataTable(moMapTypeDT_Cols(iItemIndex), iColCount)
                Dim oRow, oMapTypeRow As DataRow
                'create blank rows to accommodate the new columns that needs to be mapped
                For iIndex = 0 To iRowCount - 1
                    ' One blank row is added per original row, so both tables match the original's
                    ' shape. For example, a 3-row, 4-column original gives two 3 by 4 tables of
                    ' empty strings.
                    oMapTypeRow = moMapTypeDT_Cols(iItemIndex).NewRow()
                    oRow = moMappedDT_Cols(iItemIndex).NewRow
                    For iColIndex = 0 To iColCount - 1
                        ' Each cell is guarded separately, so a failure is reported and the
                        ' remaining cells are still filled.
                        Try
                            oRow.Item(iColIndex) = ""
                            oMapTypeRow.Item(iColIndex) = ""
                        Catch eX As Exception
                            ShowErrorMessage(eX)
                        End Try
                    Next iColIndex

                    'make moMappedDT same as moColDT, add those rows
                    moMappedDT_Cols(iItemIndex).Rows.Add(oRow)
                    ' Each added row is committed immediately, so the mapped tables start with no
                    ' pending changes.
                    moMappedDT_Cols(iItemIndex).AcceptChanges()
                    oRow = Nothing

                    moMapTypeDT_Cols(iItemIndex).Rows.Add(oMapTypeRow)
                    moMapTypeDT_Cols(iItemIndex).AcceptChanges()
                    oMapTypeRow = Nothing
                Next iIndex

            End If

            ' The row side follows the same pattern, using the column and row counts of
            ' goDT_OriginalRowsValue.
            If IsNothing(moDT_Rows(iItemIndex)) Then
                'copy to mapped table
                moDT_Rows(iItemIndex) = New DataTable(OrgRowTblName & iItemIndex)
                moDT_Rows(iItemIndex) = AppGeneral.goDT_OriginalRowsValue.Copy
                moDT_Rows(iItemIndex).TableName = OrgRowTblName & iItemIndex

                moMappedDT_Rows(iItemIndex) = New DataTable(MappedRowTblName & iItemIndex)
                createDataTable(moMappedDT_Rows(iItemIndex), iRowsColumnCount)
                moMapTypeDT_Rows(iItemIndex) = New DataTable(MapTypeRowTblName & iItemIndex)
                createDataTable(moMapTypeDT_Rows(iItemIndex), iRowsColumnCount)

                'create blank rows to accommodate the new columns that needs to be mapped
                Dim oRow, oMapTypeRow As DataRow
                For iIndex = 0 To iRowsRowCount - 1
                    oMapTypeRow = moMapTypeDT_Rows(iItemIndex).NewRow
                    oRow = moMappedDT_Rows(iItemIndex).NewRow
                    For iColIndex = 0 To iRowsColumnCount - 1
                        Try
                            oRow.Item(iColIndex) = ""
                            oMapTypeRow.Item(iColIndex) = ""
                        Catch eX As Exception
                            ShowErrorMessage(eX)
                        End Try
                    Next iColIndex
                    'make moMappedDT same as moRowDT, add those rows
                    moMappedDT_Rows(iItemIndex).Rows.Add(oRow)
                    moMappedDT_Rows(iItemIndex).AcceptChanges()
                    oRow = Nothing

                    moMapTypeDT_Rows(iItemIndex).Rows.Add(oMapTypeRow)
                    moMapTypeDT_Rows(iItemIndex).AcceptChanges()
                    oMapTypeRow = Nothing
                Next iIndex

            End If

            ' The data values are copied as they stand. No mapped counterpart is built for them.
            If IsNothing(moValueDT(iItemIndex)) Then
                'Read table 3
                iTableCount = AppGeneral.goDT_OriginalDataValues.Rows.Count
                iCountCol = AppGeneral.goDT_OriginalDataValues.Columns.Count
                moValueDT(iItemIndex) = New DataTable
                moValueDT(iItemIndex) = AppGeneral.goDT_OriginalDataValues.Copy


            End If

            ' The SPO table is built for this slot after all its source tables exist, and it
            ' receives the same bind flag.
            createSPOTable(bBindWGrid, iItemIndex)
        Catch eX As Exception
            ShowErrorMessage(eX)
        End Try

        ' A failure above is shown but does not stop the binding. Only a bulk load with bBindWGrid
        ' False leaves here.
        If Not bBindWGrid Then Exit Sub

        Try
            ' The left grid always shows the original table for the selected index.
            ucUGridCol1.DataSource = moDT_Cols(msTableIndex)
            If Not IsNothing(moBindColsDT) Then
                moBindColsDT.Dispose()
                moBindColsDT = Nothing
            End If

            moBindColsDT = New DataTable(BindColTblName)
            ' Copy gives an independent snapshot. Edits in a grid bound to it do not reach
            ' moMappedDT_Cols.
            moBindColsDT = moMappedDT_Cols(msTableIndex).Copy
            moBindColsDT.TableName = BindColTblName
            ' When checked, the grid edits the live mapped table. When unchecked, it shows the
            ' detached copy made above.
            If chkColGid.Checked Then
                ucUGridCol2.DataSource = moMappedDT_Cols(msTableIndex)
            Else
                ucUGridCol2.DataSource = moBindColsDT
            End If

        Catch eX As Exception
            ShowErrorMessage(eX)
        End Try

        Try
            ucUGridRow1.DataSource = moDT_Rows(msTableIndex)
            If Not IsNothing(moBindRowsDT) Then
                moBindRowsDT.Dispose()
                moBindRowsDT = Nothing
            End If

            moBindRowsDT = New DataTable
            moBindRowsDT = moMappedDT_Rows(msTableIndex).Copy
            moBindRowsDT.TableName = BindRowTblName
            ' The row grids work the same way, with chk1 choosing between the live mapped rows and
            ' the copy.
            If chk1.Checked Then
                ucUGridRow2.DataSource = moMappedDT_Rows(msTableIndex)
            Else
                ucUGridRow2.DataSource = moBindRowsDT
            End If

        Catch eX As Exception
            ShowErrorMessage(eX)
        End Try

    End Sub
End Class
