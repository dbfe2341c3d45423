' Drives one step of a mapping wizard. When the form becomes active, it rebuilds its table list,
' the per-table data tables and the lookup combos if the source HTML file or the main database has
' changed, then reapplies language text and default selections. Each table's parsed tables and
' defaults table sit in parallel arrays indexed by table position. The tables combo is bound last,
' so its change handler finds them ready. The Defaults tab edits rows of
' moDefaultDT(msTableIndex), one row per Element, from combos and modal dialogs, and each edit is
' committed at once.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports Microsoft.Office.Core
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Runtime.InteropServices

Partial Public Class frmMapping
    Inherits RTLForm

    ''' <summary>
    ''' Runs on every activation, but the expensive rebuild happens only when a file changed, so
    ''' returning from another wizard form keeps the current mapping work.
    ''' </summary>
    Private Sub frmMapping_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Comparing the remembered file names with the globals detects a new HTML or database
        ' selection made on another form. Both file names are stored afterwards, so the next
        ' activation skips the rebuild.
        If msHTMLFilename <> gsHTML_Filename Or msDBFilename <> gsMainDatabaseFile Then
            clearTables()
            loadTablesCombo()
            setGridAppearance(ucUGridCol1, True)
            setGridAppearance(ucUGridCol2, True)
            setGridAppearance(ucUGridRow1, True)
            setGridAppearance(ucUGridRow2, True)
            msHTMLFilename = gsHTML_Filename
            ' Prefix, language code and the lookup combos need a database. With no database file,
            ' the indicator, unit, subgroup and source lookups are left as they were.
            If gsMainDatabaseFile.Trim.Length > 0 Then
                getAndSet_Prefix_LngCode()
                fetchRecordForTblCaption()
            End If
            msDBFilename = gsMainDatabaseFile
            nudDecimal.Value = miDecimalFound
        End If

        ApplyUserPreferences()
        ' Only the text before the first delimiter of each stored default is shown, so a value
        ' kept as name plus extra parts displays as just its name.
        cmbIndicator.Text = Split(gsDefault_Indicator, delimiter)(0)
        cmbSubgroup.Text = Split(gsDefault_Subgroup, delimiter)(0)
        cmbUnit.Text = Split(gsDefault_Unit, delimiter)(0)
    End Sub
    Private Sub frmMapping_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Next button is disabled for this form; the wizard ends here through Finish.
        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        Finish_Mapping()
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        ' The comparison ignores case, so picking this form's own entry in the navigation combo
        ' does not reopen it.
        If Not sFormName.ToUpper = Me.Name.ToUpper Then
            FindAndDisplayThisAppForm(sFormName, Me)
        End If

    End Sub
    ''' <summary>
    ''' Refreshes all language-dependent text. It is called on every activation, so a language
    ''' switch made elsewhere shows up when the form returns.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        Dim oLanguageFile As Xml.XmlDocument = GetLanguageFile()

        ApplyLanguageSettings()
        SetToolBarText(oLanguageFile, ucDI5ToolBar)
        SetNavigationBarText(oLanguageFile, ucDI5NavigationBar)

        tpSPO.Text = GetLngStringValue(oLanguageFile, "VIEW")
        tpColumns.Text = GetLngStringValue(oLanguageFile, "COLUMNS")
        tpTable.Text = GetLngStringValue(oLanguageFile, "DEFAULT")
        tpRows.Text = GetLngStringValue(oLanguageFile, "ROWS")

        ucDI5CaptionBar.diprop_CaptionLeft = sSPSFormsArray(3, 1)

        ucDI5CaptionBar.diprop_RTL = RTL ' set right to left

        loadToolBarButtons(True) 'sets sewing machine on or off as only in case of saving mapped value show sewing machine

        ' skips the first param if the order in the ucnav bar takes the form from the sFormsArray which is first param and is the method automatically sorts the array by order index ,3rd param tells u the index to be made as default displayed value
        makeNavigationCombo(ucDI5NavigationBar)

        ' The brush is recreated from goGlobalColor each time, and the old one is disposed first
        ' so repeated activations do not leak GDI handles.
        If Not IsNothing(moBrush) Then
            moBrush.Dispose()
        End If
        moBrush = New SolidBrush(goGlobalColor)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name 'show selected form in combo
        oLanguageFile = Nothing

    End Sub

    ''' <summary>
    ''' Releases the table list, the brush and the spreadsheet application object. The combo is
    ''' unbound before moDT is disposed, so it no longer points at the table.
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
    ''' Empties the caption and disposes every per-table object before loadTablesCombo rebuilds them
    ''' for a new file.
    ''' </summary>
    Private Sub clearTables()
        Dim iLoopCount As Integer


        lblTblCaption.Text = ""
        If Not IsNothing(moDT) Then
            moDT.Dispose()
            moDT = Nothing
        End If

        ' Walks indices 0 through the upper bound of moDT_Cols. It expects every parallel array to
        ' be at least as long and filled at the same indices, since only moDT_Cols is checked for
        ' Nothing.
        For iLoopCount = 0 To UBound(moDT_Cols)
            If Not IsNothing(moDT_Cols(iLoopCount)) Then
                moDT_Cols(iLoopCount).Dispose()
                moDT_Rows(iLoopCount).Dispose()
                moMappedDT_Cols(iLoopCount).Dispose()
                moMappedDT_Rows(iLoopCount).Dispose()
                moMapTypeDT_Cols(iLoopCount).Dispose()
                moMapTypeDT_Rows(iLoopCount).Dispose()
                moValueDT(iLoopCount).Dispose()
                moSPOTable(iLoopCount).Dispose()
                moDefaultDT(iLoopCount).Dispose()

                moDT_Cols(iLoopCount) = Nothing
                moDT_Rows(iLoopCount) = Nothing
                moMappedDT_Cols(iLoopCount) = Nothing
                moMappedDT_Rows(iLoopCount) = Nothing
                moMapTypeDT_Cols(iLoopCount) = Nothing
                moMapTypeDT_Rows(iLoopCount) = Nothing
                moValueDT(iLoopCount) = Nothing
                moSPOTable(iLoopCount) = Nothing

            End If


        Next

    End Sub

    ''' <summary>
    ''' Splits each area in two. The second half takes the remainder so the two always add up to the
    ''' full size. For example, a width of 301 gives 301/2 = 150.5, which rounds to 150 on the
    ''' Integer property, leaving 151 for the second panel.
    ''' </summary>
    Private Sub Pnl_TabControls_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlTabControls.Resize

        pnlRow1.Width = pnlRowMain.Width / 2
        ucUGridRow1.Width = pnlRow1.Width
        pnlRow2.Width = pnlRowMain.Width - pnlRow1.Width
        ucUGridRow2.Width = pnlRow2.Width

        pnlCol1.Height = pnlColMain.Height / 2
        ucUGridCol1.Height = pnlCol1.Height
        pnlCol2.Height = pnlColMain.Height - pnlCol1.Height
        ucUGridCol2.Height = pnlCol2.Height


    End Sub

    ''' <summary>
    ''' Binding or changing the table list reloads that table through readSPOFile and then fills the
    ''' Defaults tab from the defaults table at msTableIndex.
    ''' </summary>
    Private Sub cmb_Tables_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTables.SelectedValueChanged

        If Not IsNothing(cmbTables.SelectedValue) Then
            readSPOFile(cmbTables.SelectedValue)
            setDefaultTab_Values(moDefaultDT(msTableIndex))
        End If

    End Sub

    Private Sub tabMapping_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMapping.SelectedIndexChanged
        ' Toolbar buttons are loaded with True only while the View tab is shown; every other tab
        ' gets False.
        If tabMapping.SelectedTab Is tpSPO Then
            loadToolBarButtons(True) 'sets sewing machine on or off as only in case of saving mapped value show sewing machine
        Else
            loadToolBarButtons(False) 'sets sewing machine on or off as only in case of saving mapped value show sewing machine
        End If

    End Sub
    Private Sub TxtTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtArea.KeyPress, txtAreaId.KeyPress, txtTime.KeyPress
        ' These boxes are read-only to the keyboard; their text comes only from the area and time
        ' dialogs, which also update the defaults table.
        e.Handled = True 'donot allow to write anything in the time field
    End Sub

    Private Sub btnSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSource.Click
        ' A fresh dialog instance is assigned to the field whose Sourceselected event this form
        ' handles, so the handler stays wired to the dialog being shown.
        frmsource = New frmAddSource
        frmsource.ShowDialog()
    End Sub

    Private Sub btnTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTime.Click
        frmTime = New frmAddTime
        frmTime.ShowDialog()
    End Sub
    Private Sub btnArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArea.Click
        frmArea = New frmArea
        ' The area dialog receives the table prefix and language code read from the current
        ' database.
        frmArea.TablePrefix = msTablePrefix
        frmArea.LanguageCode = msLngCode
        frmArea.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes the chosen indicator name and GID into the Indicator row of the current table's
    ''' defaults. This relies on that row existing, since DRow(0) is read without a check.
    ''' </summary>
    Private Sub cmbIndicator_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIndicator.SelectedValueChanged
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Indicator'")
        ' The blank " " entry added in fetchRecordForTblCaption trims to empty, so choosing it
        ' clears both Value and GID.
        If cmbIndicator.Text.Trim.Length > 0 Then
            DRow(0).Item("Value") = cmbIndicator.Text
            DRow(0).Item("GID") = cmbIndicator.SelectedValue
        Else
            DRow(0).Item("Value") = ""
            DRow(0).Item("GID") = ""
        End If


        ' AcceptChanges commits the edit at once, so the defaults table never holds pending row
        ' changes.
        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub cmbUnit_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnit.SelectedValueChanged
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Unit'")
        If cmbUnit.Text.Trim.Length > 0 Then
            DRow(0).Item("Value") = cmbUnit.Text
            DRow(0).Item("GID") = cmbUnit.SelectedValue
        Else
            DRow(0).Item("Value") = ""
            DRow(0).Item("GID") = ""
        End If
        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub cmbSubgroup_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubgroup.SelectedValueChanged
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Subgroup'")
        If cmbSubgroup.Text.Trim.Length > 0 Then
            DRow(0).Item("Value") = cmbSubgroup.Text
            DRow(0).Item("GID") = cmbSubgroup.SelectedValue
        Else
            DRow(0).Item("Value") = ""
            DRow(0).Item("GID") = ""
        End If
        moDefaultDT(msTableIndex).AcceptChanges()

    End Sub
    ''' <summary>
    ''' A source picked in the dialog is appended to the combo list, becomes the global default and
    ''' is stored as Value. Source rows keep no GID.
    ''' </summary>
    Private Sub frmsource_Sourceselected(ByVal sValue As String) Handles frmsource.Sourceselected
        cmbSource.Items.Add(sValue)
        cmbSource.Text = sValue
        gsDefault_Source = cmbSource.Text
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Source'")
        If cmbSource.Text.Trim.Length > 0 Then
            DRow(0).Item("Value") = cmbSource.Text
        Else
            DRow(0).Item("Value") = ""
        End If
        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub
    ''' <summary>
    ''' Keeps gsDefault_Source and the Source row in step with the combo, including when the blank
    ''' item is picked.
    ''' </summary>
    Private Sub CmbSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        gsDefault_Source = cmbSource.Text
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Source'")
        If cmbSource.Text.Trim.Length > 0 Then
            DRow(0).Item("Value") = cmbSource.Text
        Else
            DRow(0).Item("Value") = ""
        End If
        moDefaultDT(msTableIndex).AcceptChanges()
    End Sub

    Private Sub frmArea_SetArea(ByVal sAreaName As String, ByVal sAreaId As String) Handles frmArea.SetArea
        txtArea.Text = sAreaName
        txtAreaId.Text = sAreaId
        ' The global area default joins name and id with " || ", while the defaults table keeps
        ' them in separate Value and GID columns.
        gsDefault_Area = txtArea.Text & " || " & txtAreaId.Text
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Area'")
        DRow(0).Item("Value") = txtArea.Text
        DRow(0).Item("GID") = txtAreaId.Text
        moDefaultDT(msTableIndex).AcceptChanges()

    End Sub

    Private Sub frmTime_AddTime(ByVal sTime As String) Handles frmTime.AddTime
        txtTime.Text = sTime
        gsDefault_Time = txtTime.Text
        Dim DRow() As DataRow
        DRow = moDefaultDT(msTableIndex).Select("Element='Timeperiod'")
        DRow(0).Item("Value") = txtTime.Text
        moDefaultDT(msTableIndex).AcceptChanges()

    End Sub


#Region "Load Table Combo and its controls"

    ''' <summary>
    ''' Reloads the indicator, unit, subgroup and source lookups for the current prefix and
    ''' language. Each lookup gets one blank row so the user can choose no default.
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

        moDT_Indicator = New DataTable
        moDT_Unit = New DataTable
        moDT_Subgroup = New DataTable

        moDT_Indicator = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.INDICATOR, False, "", "%")
        moDT_Unit = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.UNIT, False, "", "%")
        moDT_Subgroup = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.SUBGROUP, False, "", "%")

        ' The blank rows use " " for both name and GID. The change handlers above treat that
        ' trimmed-empty text as clearing the default.
        Dim DRow As DataRow
        DRow = moDT_Indicator.NewRow
        DRow("Indicator_Name") = " "
        DRow("Indicator_GId") = " "
        moDT_Indicator.Rows.Add(DRow)
        DRow = Nothing
        DRow = moDT_Unit.NewRow
        DRow("Unit_Name") = " "
        DRow("Unit_GID") = " "
        moDT_Unit.Rows.Add(DRow)
        DRow = Nothing
        DRow = moDT_Subgroup.NewRow
        DRow("Subgroup_Val") = " "
        DRow("Subgroup_Val_GId") = " "
        moDT_Subgroup.Rows.Add(DRow)
        DRow = Nothing


        cmbIndicator.DisplayMember = "Indicator_Name"
        cmbIndicator.ValueMember = "Indicator_GId"
        ' Sorting the DefaultView controls the order the bound combo shows, because a combo bound
        ' to a DataTable lists rows through that view.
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

        ' Sources are copied into the combo's item list rather than bound, so " " is added first
        ' by hand and sorted names follow.
        moDT_Source = New DataTable
        moDT_Source = getRecords(gsMainDatabaseFile, msTablePrefix, msLngCode, mElementType.SOURCE, False, "", "%")
        moDT_Source.DefaultView.Sort = "IC_Name"
        cmbSource.Items.Clear()
        cmbSource.Items.Add(" ")
        For Each oDRV As DataRowView In moDT_Source.DefaultView
            cmbSource.Items.Add(oDRV("IC_Name").ToString)
        Next

    End Sub


    ''' <summary>
    ''' Shows the stored defaults of one table. For indicator, unit and subgroup, the stored GID is
    ''' mapped back to a display name through the lookup tables.
    ''' </summary>
    Private Sub setDefaultTab_Values(ByVal oDefaultDT As DataTable)

        Dim oDefault As DataTable = oDefaultDT
        Dim DRow() As DataRow
        Dim sIndicator, sUnit, sSubgroup As String

        If Not moDT_Indicator Is Nothing Then
            DRow = oDefault.Select("Element='Indicator'")
            ' The filter on the bound view finds the name for the stored GID. For example, a GID
            ' matching one row leaves Count = 1, and that row's name goes into the combo. With no
            ' match, the combo text is left unchanged.
            moDT_Indicator.DefaultView.RowFilter = "Indicator_GId='" & DRow(0).Item("GID") & "'"
            If moDT_Indicator.DefaultView.Count > 0 Then
                sIndicator = moDT_Indicator.DefaultView(0).Item("Indicator_Name")
                ' The filter is cleared before the combo text is set, and again on the no-match
                ' path. Otherwise the combo bound to this view would list only the filtered row.
                moDT_Indicator.DefaultView.RowFilter = ""
                ' Setting the text can select the matching item and raise
                ' cmbIndicator_SelectedValueChanged, which writes the same name and GID back to
                ' the current defaults table.
                cmbIndicator.Text = sIndicator
            End If
            moDT_Indicator.DefaultView.RowFilter = ""
        End If

        If Not moDT_Unit Is Nothing Then
            DRow = oDefault.Select("Element='Unit'")
            moDT_Unit.DefaultView.RowFilter = "Unit_GId='" & DRow(0).Item("GID") & "'"
            If moDT_Unit.DefaultView.Count > 0 Then
                sUnit = moDT_Unit.DefaultView(0).Item("Unit_Name")
                moDT_Unit.DefaultView.RowFilter = ""
                cmbUnit.Text = sUnit
            End If
            moDT_Unit.DefaultView.RowFilter = ""
        End If

        If Not moDT_Subgroup Is Nothing Then
            DRow = oDefault.Select("Element='Subgroup'")
            moDT_Subgroup.DefaultView.RowFilter = "Subgroup_Val_GId='" & DRow(0).Item("GID") & "'"
            If moDT_Subgroup.DefaultView.Count > 0 Then
                sSubgroup = moDT_Subgroup.DefaultView(0).Item("Subgroup_Val")
                moDT_Subgroup.DefaultView.RowFilter = ""
                cmbSubgroup.Text = sSubgroup
            End If
            moDT_Subgroup.DefaultView.RowFilter = ""
        End If

        DRow = oDefault.Select("Element='Source'")
        cmbSource.Text = DRow(0).Item("Value")
        ' An empty stored source becomes " " so the combo shows its blank first item.
        If DRow(0).Item("Value").ToString.Length = 0 Then
            cmbSource.Text = " "
        End If


        DRow = oDefault.Select("Element='Area'")
        txtArea.Text = DRow(0).Item("Value")
        txtAreaId.Text = DRow(0).Item("GID")

        DRow = oDefault.Select("Element='Timeperiod'")
        txtTime.Text = DRow(0).Item("Value")

        DRow = oDefault.Select("Element='Decimals'")
        ' An empty Decimals value means 0; otherwise the stored text is converted with CDbl for
        ' the numeric control.
        If DRow(0).Item("Value").ToString.Length = 0 Then
            nudDecimal.Value = 0
        Else
            nudDecimal.Value = CDbl(DRow(0).Item("Value"))
        End If
        oDefault = Nothing

    End Sub
    ''' <summary>
    ''' Builds the list of tables with a single entry, "Table 1" with ItemNo 0. It sizes the
    ''' per-table arrays to the entry count, loads every table, and binds the combo only afterwards.
    ''' </summary>
    Private Sub loadTablesCombo()
        Dim iCounter As Integer = 0

        Try
            moDT = New DataTable
            moDT.Columns.Add(New DataColumn("DisplayName", Type.GetType("System.String")))
            moDT.Columns.Add(New DataColumn("ItemNo", Type.GetType("System.Int32")))

            iCounter = iCounter + 1
            Dim dr2 As DataRow = moDT.NewRow
            dr2.Item("DisplayName") = "Table " & iCounter
            dr2.Item("ItemNo") = 0
            moDT.Rows.Add(dr2)
            moDT.AcceptChanges()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


        ' iCounter counts the rows added. If building the list throws before a row is added, it
        ' stays 0 and nothing is sized, loaded or bound.
        If iCounter > 0 Then
            SetProgressbar(0, iCounter)

            ' ReDim to iCounter - 1 gives iCounter elements. With one table, each array holds
            ' index 0 only.
            ReDim moDT_Cols(iCounter - 1)
            ReDim moDT_Rows(iCounter - 1)
            ReDim moMappedDT_Cols(iCounter - 1)
            ReDim moMappedDT_Rows(iCounter - 1)
            ReDim moValueDT(iCounter - 1)
            ReDim moSPOTable(iCounter - 1)
            ReDim moDefaultDT(iCounter - 1)


            loadAllTables()


            cmbTables.DisplayMember = "DisplayName"
            cmbTables.ValueMember = "ItemNo"
            ' Binding comes after loadAllTables because setting DataSource raises
            ' SelectedValueChanged, whose handler reads moDefaultDT and the grids for the selected
            ' table.
            cmbTables.DataSource = moDT
            goStatusBar.progressBar.Visible = False

        End If

    End Sub


    ''' <summary>
    ''' For each table row, reads the table without binding grids into array position iCounter,
    ''' creates its defaults table named DefaultTblName plus that index, and advances the progress
    ''' bar. With one row, index 0 is filled and the bar ends at 1 of 1.
    ''' </summary>
    Private Sub loadAllTables()
        Dim iCounter As Integer
        For Each dr2 As DataRow In moDT.Rows
            readSPOFile(dr2.Item("ItemNo"), False, iCounter)
            createDefaultTable(moDefaultDT(iCounter), DefaultTblName & iCounter)
            iCounter = iCounter + 1
            goStatusBar.progressBar.Value = iCounter
        Next

    End Sub

    ''' <summary>
    ''' Only the bind flag and table index reach readFrmHTMLTable. An index of -1 is the default
    ''' when the call comes from the table combo. Exceptions are shown through ShowErrorMessage and
    ''' not rethrown, so callers carry on.
    ''' </summary>
    Private Sub readSPOFile(ByVal iItemIndex As Integer, Optional ByVal bBindWGrid As Boolean = True, Optional ByVal iTableIndex As Integer = -1)
        Try
            readFrmHTMLTable(bBindWGrid, iTableIndex)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub
#End Region

End Class
