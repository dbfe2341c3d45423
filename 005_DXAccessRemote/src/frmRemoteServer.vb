' Edits the connection settings of either the source or the destination, depending on whether the
' owner form is named frmSource. OnLoad fills the boxes from that side of goApplication. Test and
' Save both run TestConnection, and only when it succeeds does Save store the trimmed values,
' record database info for SQL Server, and close with an OK result. Owner must be a frmBase before
' load or any click.
Imports DI5_MessageBox.frmMessage
Imports DX_Access_Remote.MessageStrings
Public Class frmRemoteServer

#Region "Constructor..."
	Public Sub New()

		InitializeComponent()

		AddHandler Me.btnTest.Click, AddressOf Me.TestClick
		AddHandler Me.btnSave.Click, AddressOf Me.SaveClick
		AddHandler Me.btnCancel.Click, AddressOf Me.CancelClick

		'*********************************************************************************************
		'This code should be design time.
		'But as and when the back end server changes remove the code and set the items to the 
		'combobox at designe time.
		'*********************************************************************************************

		With Me.cmbServerType
			' Items.Add returns the new item's index, so the single entry is added and selected in
			' one step; Microsoft_SQL_Server is shown as Microsoft SQL Server.
			.SelectedIndex = .Items.Add(System.Enum.GetName(GetType(ServerType), ServerType.Microsoft_SQL_Server).Replace("_", " "))
		End With
	End Sub
#End Region

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)

		Dim ttoolTip As New ToolTip

		With ttoolTip
			.SetToolTip(Me.btnCancel, "Cancel")
			.SetToolTip(Me.btnSave, "Save")
			.SetToolTip(Me.btnTest, "Test")
		End With

		ttoolTip = Nothing

		' When the port box is hidden, the server name box widens to match the connection name
		' box.
		If Me.txtPort.Visible Then
		Else
			Me.txtServerName.Width = Me.txtConName.Width
		End If

		With goApplication
			' Any owner name other than frmSource means the destination is edited.
			If CType(Me.Owner, frmBase).Name = "frmSource" Then
				With .Source
					Me.txtConName.Text = .ConnectionName
					Me.txtDBName.Text = .DatabaseName
					Me.txtPort.Text = .Port.ToString
					Me.txtPWD.Text = .password
					Me.txtUID.Text = .UserName
					Me.txtServerName.Text = .ServerName
				End With
			Else
				With .Destination
					Me.txtConName.Text = .ConnectionName
					Me.txtDBName.Text = .DatabaseName
					Me.txtPort.Text = .Port.ToString
					Me.txtPWD.Text = .password
					Me.txtUID.Text = .UserName
					Me.txtServerName.Text = .ServerName
				End With
			End If
		End With

	End Sub

	Private Sub TestClick(ByVal sender As Object, ByVal e As System.EventArgs)
		TestConnection()
	End Sub

	Private Sub SaveClick(ByVal sender As Object, ByVal e As System.EventArgs)
		If TestConnection() Then
			If CType(Me.Owner, frmBase).Name = "frmSource" Then
				' The port text must convert to an integer; an empty or non-numeric value makes
				' CType throw here.
				goApplication.Source.SetConnection(Me.txtConName.Text.Trim, _
																Me.txtDBName.Text.Trim, _
																Me.txtServerName.Text.Trim, _
														  Me.txtUID.Text.Trim, _
														  Me.txtPWD.Text.Trim, _
														  CType(Me.txtPort.Text.Trim, Integer))

                If goApplication.Source.ServerType = ServerType.Microsoft_SQL_Server Then
                    StoreDBInfo(goApplication.Source)
                End If
            Else
                goApplication.Destination.SetConnection(Me.txtConName.Text.Trim, _
                                                               Me.txtDBName.Text.Trim, _
                                                               Me.txtServerName.Text.Trim, _
                                                         Me.txtUID.Text.Trim, _
                                                         Me.txtPWD.Text.Trim, _
                                                         CType(Me.txtPort.Text.Trim, Integer))

				If goApplication.Destination.ServerType = ServerType.Microsoft_SQL_Server Then
					StoreDBInfo(goApplication.Destination)
				End If
            End If
            ' The Save button is passed as sender, so CancelClick sets DialogResult.OK rather than
            ' Cancel.
            CancelClick(sender, e)
        End If
    End Sub

	Private Sub CancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
		' Only the Cancel button yields Cancel; any other sender, such as the one from SaveClick,
		' yields OK.
		If CType(sender, Button).Name = "btnCancel" Then
			Me.DialogResult = DialogResult.Cancel
		Else
			Me.DialogResult = DialogResult.OK
		End If
		Me.Close()
	End Sub

	Private Function TestConnection() As Boolean
        ' A connection name that already exists stops the check before any connection is tried.
        If ConnectionNameExist(Me.txtConName.Text.Trim) Then
            ShowMsg(Select_Rows, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            Return False
		End If

        ' The string is always built for SQL Server from the current boxes, and the port box is
        ' not part of it.
        Dim lscon As String = GetConnectionString(ServerType.Microsoft_SQL_Server, Me.txtDBName.Text.Trim, _
             Me.txtServerName.Text.Trim, Me.txtUID.Text.Trim, Me.txtPWD.Text)

        If CType(Me.Owner, frmBase).Name = "frmSource" Then
			' The source call passes True and the destination call passes False, and each side
			' shows its own failure message.
			If goApplication.Source.TestConnection(lscon, True) = False Then
				ShowMsg(Invalid_Selections, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
				Return False
			End If
		Else
			If goApplication.Destination.TestConnection(lscon, False) = False Then
				ShowMsg(Connection_Failed, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
				Return False
			End If
		End If

		' Reached only after a successful test, so Save shows this message before it stores the
		' settings.
		ShowMsg(Connection_Success, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
		Return True

	End Function
End Class
