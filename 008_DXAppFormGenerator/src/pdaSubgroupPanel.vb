''' <summary>
''' Control for one subgroup, with a grid whose second column can become a drop-down list of
''' strings. The options button opens a modal frmAddName. When that form raises PassValue, the
''' handler rebuilds a grid value list named StringtblValuelist from the second field of each
''' Stringtbl row in gdtsDSetQuestions and binds it to column 1. The delete button only raises
''' DeleteSubgroup for the owner to act on.
''' </summary>
Public Class pdaSubgroupPanel
    Private WithEvents frmAddName As frmAddName
    Public valueList As Infragistics.Win.ValueList
    Private tip As System.Windows.Forms.ToolTip

    Public Event DeleteSubgroup()

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        'Show tooltip text on adjacent buttons
        tip = New System.Windows.Forms.ToolTip()
        tip.SetToolTip(btnDelete, "Delete")
        tip.SetToolTip(BtnNew, "Manage Options")
    End Sub

    ''' <summary>
    ''' Releases the tooltip built in the constructor when the control is disposed.
    ''' </summary>
    Private Sub pdaSubgroupPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If tip IsNot Nothing Then
            tip.Dispose()
        End If
    End Sub
#End Region

    Private Sub BtnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNew.Click
        Me.frmAddName = New frmAddName()
        Me.frmAddName.ShowDialog()
        Me.frmAddName.Dispose()
    End Sub

    Private Sub frmAddName_PassValue(ByVal sValue As String, ByVal sSubGroup As String) Handles frmAddName.PassValue
        Try
            ' Removing any existing list first keeps the name unique, so Add can create it again
            ' on every call.
            If Me.GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") = True Then
                Me.GrdSubGroup.DisplayLayout.ValueLists.Remove("StringtblValuelist")
            End If
            Me.valueList = New Infragistics.Win.ValueList
            Me.valueList = Me.GrdSubGroup.DisplayLayout.ValueLists.Add("StringtblValuelist")

            Dim i As Integer
            For i = 0 To gdtsDSetQuestions.Tables("Stringtbl").Rows.Count - 1
                ' Each row's second field, converted to a string, is both the stored data value
                ' and the display text.
                valueList.ValueListItems.Add(CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1)), CStr(gdtsDSetQuestions.Tables("Stringtbl").Rows(i).Item(1)))
            Next

            If Me.GrdSubGroup.DisplayLayout.ValueLists.Exists("StringtblValuelist") = True Then
                ' Without a second column bound, the list is built but left unattached.
                If Me.GrdSubGroup.DisplayLayout.Bands(0).Columns.Count < 2 Then
                    Exit Sub
                End If
                ' Column index 1 receives the list as a drop-down that accepts only list entries,
                ' and its cells stay editable.
                Me.GrdSubGroup.DisplayLayout.ValueLists.Item("StringtblValuelist").DisplayStyle = Infragistics.Win.ValueListDisplayStyle.DisplayTextAndPicture
                Me.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                Me.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                Me.GrdSubGroup.DisplayLayout.Bands(0).Columns(1).ValueList = Me.GrdSubGroup.DisplayLayout.ValueLists.Item("StringtblValuelist")
            End If
        Catch ex As Exception
            showErrorMessage(ex)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RaiseEvent DeleteSubgroup()
    End Sub
End Class
