' Owner-draws the source combo box and keeps four grids from showing column sort indicators. For
' each combo item, the draw handler looks the item's text up by IC_Name in moDT_Source. It paints
' the item with moBrush when the row's IC_Global is true, and in black otherwise. Each
' InitializeRow on any of the four grids passes that grid to DisableSorting.
Imports System.Data.DataRow
Imports System.Windows.Forms.ComboBox
Partial Public Class frmMapping
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Must hold IC_Name and IC_Global columns before the combo draws, since every drawn item above
    ''' index 0 is matched against it.
    ''' </summary>
    Dim moDT_Source As DataTable

    Private Sub cmbSource_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSource.DrawItem
        '    ' This event is fired when the control's DrawMode property is set to owner draw.

        e.DrawBackground()
        Try
            ' Index -1 means no item is being drawn, and index 0 is skipped, so both get only the
            ' background.
            If e.Index = 0 Or e.Index = -1 Then Exit Sub

            Dim Row() As System.Data.DataRow
            ' Quotes are doubled so the filter stays valid: an item a'b becomes IC_Name='a''b'.
            Row = moDT_Source.Select("IC_Name='" & Replace(CStr(cmbSource.Items(e.Index)), "'", "''") & "'")

            If Row.Length > 0 Then

                Dim s As String
                s = Row(0).Item("IC_Name").ToString

                ' Any error here, such as an IC_Global value that CBool cannot convert, goes to
                ' the Catch below and that item's text is not drawn.
                If CBool(Row(0).Item("IC_Global")) Then


                    e.Graphics.DrawString(s, e.Font, moBrush, _
                                          New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width,
                                                                         e.Bounds.Height))
                Else
                    e.Graphics.DrawString(s, e.Font, System.Drawing.Brushes.Black, _
                                          New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width,
                                                                         e.Bounds.Height))
                End If

            Else

                ' Items with no matching row are drawn as their plain text in black.
                e.Graphics.DrawString(cmbSource.Items(e.Index), e.Font, System.Drawing.Brushes.Black, _
                       New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width,
                                                      e.Bounds.Height))
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves four grids and passes whichever grid raised the event to DisableSorting,
    ''' so it runs again for every initialized row.
    ''' </summary>
    Private Sub ucUGridCol1_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ucUGridCol1.InitializeRow, ucUGridCol2.InitializeRow, ucUGridRow1.InitializeRow, ucUGridRow2.InitializeRow

        If DirectCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid) Is ucUGridCol1 Then
            DisableSorting(ucUGridCol1)
        ElseIf DirectCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid) Is ucUGridCol2 Then
            DisableSorting(ucUGridCol2)
        ElseIf DirectCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid) Is ucUGridRow1 Then
            DisableSorting(ucUGridRow1)
        ElseIf DirectCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid) Is ucUGridRow2 Then
            DisableSorting(ucUGridRow2)
        End If
    End Sub

    ''' <summary>
    ''' Only band 0 columns are changed, and nothing happens while the grid has no data source.
    ''' </summary>
    Private Sub DisableSorting(ByVal oCtrl As Infragistics.Win.UltraWinGrid.UltraGrid)
        'Disable sorting

        If IsNothing(oCtrl.DataSource) Then Exit Sub

        Dim iCol As Integer
        For iCol = 0 To oCtrl.DisplayLayout.Bands(0).Columns.Count - 1
            oCtrl.DisplayLayout.Bands(0).Columns(iCol).SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
        Next
    End Sub
End Class
