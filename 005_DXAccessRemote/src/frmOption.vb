''' <summary>
''' Lets the user pick the transfer direction. InitUI preselects upload when the source server is
''' ACCESS and download otherwise. Toggling optUpload passes the matching source and destination
''' server pair to goApplication.SetExchangeOption.
''' </summary>
Public Class frmOption

#Region "Data Members..."
   Private mbSupressNewCreate As Boolean
#End Region

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)

		Dim ttoolTip As New ToolTip

		With ttoolTip
			.SetToolTip(Me.optDownload, "Download dataset")
			.SetToolTip(Me.optUpload, "Upload dataset")
		End With

		ttoolTip = Nothing

	End Sub

    Public Overrides Sub InitUI()
		' Set while InitUI applies the default so that the CheckedChanged handler does not push an
		' exchange option during initialisation.
		Me.mbSupressNewCreate = True
		If goApplication.Source.ServerType = ServerType.ACCESS Then
			Me.optUpload.Checked = True
        Else
            Me.optDownload.Checked = True
        End If
        Me.mbSupressNewCreate = False
    End Sub

    Public Overrides Function ValidateStep() As Boolean
        Return True
	End Function

	Private Sub optUpload_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUpload.CheckedChanged
		If Me.mbSupressNewCreate Then Exit Sub
		' CheckedChanged fires on unchecking as well, so the Else branch sends the reversed pair.
		If Me.optUpload.Checked Then
			goApplication.SetExchangeOption(ServerType.ACCESS, ServerType.Microsoft_SQL_Server)
		Else
			goApplication.SetExchangeOption(ServerType.Microsoft_SQL_Server, ServerType.ACCESS)
		End If
	End Sub

End Class
