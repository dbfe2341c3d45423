' Lets the user re-link each mapped area row in a grid to a template area picked from a list.
' LoadStep starts a background thread that fetches both data sets from the shared process object.
' The thread hands them back to the UI thread, where BindData fills the grid and the list.
' Selecting a grid row preselects the matching list entry, and typing in the search box jumps the
' list to the first name with that prefix. The update button saves the chosen area through
' UpdateMapping and then patches the grid row in place.
Imports Infragistics.Win.UltraWinGrid
Public Class frmStep6
    Inherits frmBase
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        lblPath.Text = AppGeneral.gsAppTemplate & "/mapped.mdb"
    End Sub
    Private Sub grdGeoCodes_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        ' Two header lines give longer column captions room to wrap.
        e.Layout.Bands(0).ColHeaderLines = 2
    End Sub
    Public Overrides Function ValidateStep() As Boolean
        ValidateStep = True
    End Function

    Public Overrides Function LoadStep() As Boolean
        If AppGeneral.goTooltip IsNot Nothing Then AppGeneral.goTooltip.Dispose()
        AppGeneral.goTooltip = New System.Windows.Forms.ToolTip
        AppGeneral.goTooltip.SetToolTip(btnUpdate, "Update Areas")
        Dim rslt As Boolean

        Dim myThread As System.Threading.Thread
        myThread = New System.Threading.Thread(AddressOf FillData)
        ' FillData loads the data on the worker thread and binds the grid and list on the UI thread.
        ' The check is turned off before Start.
        Control.CheckForIllegalCrossThreadCalls = False
        myThread.IsBackground = True
        ' LoadStep returns before this thread finishes, so the grid and list may still be empty
        ' when the step first appears.
        myThread.Start()

        Return rslt
    End Function
    Private Delegate Sub BindDataDelegate(ByVal oMapped As Object, ByVal oAreas As Object)
    Private Sub FillData()
        Dim oMapped As Object = CType(AppGeneral.goProcess, Cris2Devinfo).GetMappedAreas
        Dim oAreas As Object = CType(AppGeneral.goProcess, Cris2Devinfo).GetTemplateAreas
        ' Invoke blocks this worker until BindData has run on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New BindDataDelegate(AddressOf BindData), oMapped, oAreas)
        Else
            BindData(oMapped, oAreas)
        End If
    End Sub
    Private Sub BindData(ByVal oMapped As Object, ByVal oAreas As Object)
        grdMapped.DataSource = oMapped
        With grdMapped.DisplayLayout.Bands(0)
            .Columns(0).CellActivation = Activation.NoEdit
            ' Column 0 stays hidden, but btnUpdate_Click reads its value back as the row's
            ' AreaNid.
            .Columns(0).Hidden = True
            .Columns(1).CellActivation = Activation.NoEdit
            .Columns(2).CellActivation = Activation.NoEdit
            ' Only column 3 can be edited; the other columns show fixed mapping data.
            .Columns(3).CellActivation = Activation.AllowEdit
        End With

        With lstAreas
            .DisplayMember = "Area_Name"
            .ValueMember = "Area_Id"
            .DataSource = oAreas
        End With
    End Sub
    Public Overrides Function SetStepValue() As Boolean
        Return False
    End Function
    Public Overrides Sub ShowInvalidatedMessage()
    End Sub
    Public Overrides Function CancelConversion() As Boolean
        Return False
    End Function

    Private Sub grdMapped_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles grdMapped.AfterSelectChange
        Try
            ' Column 2 text is matched as a prefix against the list's display names; when nothing
            ' matches, FindString gives -1, which clears the list selection. Any exception, such
            ' as having no selected row, is swallowed.
            lstAreas.SelectedIndex = lstAreas.FindString(grdMapped.Selected.Rows(0).Cells(2).Text)
            If lstAreas.SelectedIndex = 0 Then
                txtSearch.Text = grdMapped.Selected.Rows(0).Cells(3).Text
            Else
                txtSearch.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If grdMapped.Selected.Rows.Count > 0 AndAlso lstAreas.SelectedIndex > -1 Then
            Dim iAreaNid As Integer = CInt(grdMapped.Selected.Rows(0).Cells(0).Text)
            Dim sAreaId As String, sAreaValue As String, sAreaGid As String
            With CType(lstAreas.Items(lstAreas.SelectedIndex), DataRowView)
                sAreaId = .Item("Area_Id").ToString
                sAreaValue = .Item("Area_Name").ToString
                sAreaGid = .Item("Area_Gid").ToString
            End With
            ' The mapping is saved first, and the bound row is then changed to match, so the grid
            ' need not be reloaded.
            CType(AppGeneral.goProcess, Cris2Devinfo).UpdateMapping(iAreaNid, sAreaId, sAreaGid, sAreaValue)
            With CType(grdMapped.DataSource, DataTable)
                With .Select("AreaNid=" & iAreaNid.ToString)(0)
                    .Item("AreaId") = sAreaId
                    .Item("AreaName") = sAreaValue
                End With
                ' AcceptChanges marks the edited row as unchanged.
                .AcceptChanges()
            End With
            txtSearch.Text = ""
        Else
            AppGeneral.ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Dim sSearch As String = ""
        For Each ch As Char In txtSearch.Text.Trim
            ' Brackets, * and % are wrapped in brackets so the DataTable LIKE filter treats them
            ' literally; for example, "a*b" becomes "a[*]b".
            If "[]*%".IndexOf(ch) >= 0 Then sSearch &= "[" & ch & "]" Else sSearch &= ch
        Next
        ' Single quotes are doubled so the filter string stays valid; for example, "O'Hara"
        ' becomes "O''Hara".
        sSearch = sSearch.Replace("'", "''")
        ' The trailing % makes this a prefix match, so an empty box matches every non-null name
        ' and selects the first one.
        Dim rAreas As DataRow() = CType(lstAreas.DataSource, DataTable).Select("Area_Name LIKE '" & sSearch & "%'")
        If rAreas.Length > 0 Then
            lstAreas.SelectedValue = rAreas(0).Item("Area_Id").ToString
        End If
    End Sub
End Class
