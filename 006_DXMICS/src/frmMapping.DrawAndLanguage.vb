' Owner-draws the source combobox, turns off column sorting on four grids as their rows are
' initialized, and applies language strings and right-to-left layout to the form.
' cmbSource_DrawItem looks up each item's text in moDT_Source to pick a brush: moBrush for rows
' flagged IC_Global, black otherwise. The grid InitializeRow handler sends the raising grid to
' DisableSorting. ApplyLanguageSettings reads the language document once. When AppGeneral.RTL is
' set, it mirrors panels and switches the combos to normal drawing, so cmbSource_DrawItem then
' stops running.
Option Strict Off
Option Explicit On

Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    '-----------------------------------------------------------------
    ' Method to draw the combobox item on the screen
    '-----------------------------------------------------------------
    Private Sub cmbSource_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSource.DrawItem
        Dim larrlistRow() As DataRow
        Dim lstrItemName As String

        ' The background is painted before the index check, so items 0 and -1 still get a cleared
        ' background but no text.
        e.DrawBackground()
        Try
            ' Index -1 means there is no item to draw, and index 0 is deliberately left blank;
            ' both exit here, inside the Try.
            If e.Index = 0 Or e.Index = -1 Then
                Exit Sub
            End If

            ' Single quotes are doubled for the DataTable.Select filter syntax, so a name like
            ' Men's becomes 'Men''s' and does not end the literal early.
            larrlistRow = moDT_Source.Select("IC_Name='" & Replace(CStr(cmbSource.Items(e.Index)), "'", "''") & "'")
            If larrlistRow.Length > 0 Then
                ' When several rows share the name, the first match decides both the text and the
                ' colour.
                lstrItemName = larrlistRow(0)("IC_Name").ToString()
                If CType(larrlistRow(0)("IC_Global"), Boolean) = True Then
                    e.Graphics.DrawString(lstrItemName, e.Font, moBrush, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                Else
                    e.Graphics.DrawString(lstrItemName, e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
                End If
            Else
                'This will happen in case global options are not set so the items added without value
                e.Graphics.DrawString(cmbSource.Items(e.Index), e.Font, Brushes.Black, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If
        Catch ex As Exception
            ' Any failure during lookup, cast or drawing is reported through
            ' AppGeneral.ShowErrorMessage rather than left to escape the paint event.
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four grids. It runs once per initialized row, so DisableSorting
    ''' repeats for every row of the grid that raised it.
    ''' </summary>
    Private Sub ucUGridCol1_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridCol1.InitializeRow, ucUGridCol2.InitializeRow, ucUGridRow1.InitializeRow, ucUGridRow2.InitializeRow
        'disable sorting
        If sender Is ucUGridCol1 Then
            DisableSorting(ucUGridCol1)
        ElseIf sender Is ucUGridCol2 Then
            DisableSorting(ucUGridCol2)
        ElseIf sender Is ucUGridRow1 Then
            DisableSorting(ucUGridRow1)
        ElseIf sender Is ucUGridRow2 Then
            DisableSorting(ucUGridRow2)
        End If

    End Sub


    'Function to disable sorting
    Private Sub DisableSorting(ByVal oCtrl As Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim lintCnt As Integer
        ' Grids with no bound data are skipped, because band 0 columns may not exist yet.
        If IsNothing(oCtrl.DataSource) Then
            Exit Sub
        End If
        ' Only band 0 is changed, so any child bands keep their sort indicators.
        For lintCnt = 0 To oCtrl.DisplayLayout.Bands(0).Columns.Count - 1
            oCtrl.DisplayLayout.Bands(0).Columns(lintCnt).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
        Next
    End Sub
    'Function to apply language setting
    Private Sub ApplyLanguageSettings()
        ' The new XmlDocument is discarded at once and replaced by the document returned from
        ' GetLanguageFile.
        Dim lxmlDoc As New Xml.XmlDocument

        lxmlDoc = AppGeneral.GetLanguageFile()

        ' lbl8 and lbl5 share a key, as do lbl9 and lbl6, so each pair always shows the same text.
        lbl8.Text = AppGeneral.GetLngStringValue(lxmlDoc, "AVALIABLE")
        lbl9.Text = AppGeneral.GetLngStringValue(lxmlDoc, "DX_STATA_MAPPED")
        lbl5.Text = AppGeneral.GetLngStringValue(lxmlDoc, "AVALIABLE")
        lbl6.Text = AppGeneral.GetLngStringValue(lxmlDoc, "DX_STATA_MAPPED")

        lblArea.Text = AppGeneral.GetLngStringValue(lxmlDoc, "AREA")
        lblAreaId.Text = AppGeneral.GetLngStringValue(lxmlDoc, "AREAID")

        lblDecimal.Text = AppGeneral.GetLngStringValue(lxmlDoc, "DECIMALPLACES")
        lblIndicator.Text = AppGeneral.GetLngStringValue(lxmlDoc, "INDICATOR")
        lblSource.Text = AppGeneral.GetLngStringValue(lxmlDoc, "SOURCE")
        lblSubgroup.Text = AppGeneral.GetLngStringValue(lxmlDoc, "SUBGROUP")
        lblTime.Text = AppGeneral.GetLngStringValue(lxmlDoc, "TIMEPERIOD")
        lblUnit.Text = AppGeneral.GetLngStringValue(lxmlDoc, "UNIT")

        ' Nothing here resets these properties when RTL is off, so a later call in left-to-right
        ' mode does not undo an earlier mirrored layout.
        If AppGeneral.RTL Then
            pnlBottom.Mirrored = True
            pnlCol1.Mirrored = True
            pnlCol1Header.Mirrored = True
            pnlCol2.Mirrored = True
            pnlColHeader2.Mirrored = True
            pnlColMain.Mirrored = True
            pnlInnerTop.Mirrored = True
            pnlRow1.Mirrored = True
            pnlRow2.Mirrored = True
            pnlRowMain.Mirrored = True
            pnlSPO.Mirrored = True
            pnlTabControls.Mirrored = True
            pnlTable.Mirrored = True
            pnlTop.Mirrored = True
            pnlTopBarBottom.Mirrored = True
            pnlTopMain.Mirrored = True
            pnlTopRow1.Mirrored = True
            pnlTopRow2.Mirrored = True
            tabMapping.Mirrored = True

            ucUGridRow1.RightToLeft = Windows.Forms.RightToLeft.Yes
            ucUGridRow2.RightToLeft = Windows.Forms.RightToLeft.Yes
            ucUGridCol1.RightToLeft = Windows.Forms.RightToLeft.Yes
            ucUGridCol2.RightToLeft = Windows.Forms.RightToLeft.Yes
            ucUGridSPO.RightToLeft = Windows.Forms.RightToLeft.Yes
            tpColumns.RightToLeft = Windows.Forms.RightToLeft.Yes
            tpRows.RightToLeft = Windows.Forms.RightToLeft.Yes
            tpSPO.RightToLeft = Windows.Forms.RightToLeft.Yes
            tpTable.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblTblCaption.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblTables.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblTime.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblUnit.RightToLeft = Windows.Forms.RightToLeft.Yes

            lbl5.RightToLeft = Windows.Forms.RightToLeft.Yes
            lbl6.RightToLeft = Windows.Forms.RightToLeft.Yes
            lbl8.RightToLeft = Windows.Forms.RightToLeft.Yes
            lbl9.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblArea.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblAreaId.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblDecimal.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblIndicator.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblSource.RightToLeft = Windows.Forms.RightToLeft.Yes
            lblSubgroup.RightToLeft = Windows.Forms.RightToLeft.Yes

            ' With DrawMode Normal, WinForms no longer raises DrawItem, so in RTL mode global
            ' sources lose their moBrush colouring and item 0 shows its text.
            cmbIndicator.DrawMode = Windows.Forms.DrawMode.Normal
            cmbSource.DrawMode = Windows.Forms.DrawMode.Normal
            cmbUnit.DrawMode = Windows.Forms.DrawMode.Normal
            cmbSubgroup.DrawMode = Windows.Forms.DrawMode.Normal
            cmbTables.DrawMode = Windows.Forms.DrawMode.Normal

            ' RightToLeft is set after the draw mode, so the combos render their own right-aligned
            ' text.
            cmbIndicator.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbSource.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbSubgroup.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbTables.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbUnit.RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
    End Sub
End Class
