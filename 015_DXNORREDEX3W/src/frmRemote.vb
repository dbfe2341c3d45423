' Collects a remote database connection's details, checks them by connecting, and appends them as
' one numbered group of items to the "onlinedb" section of DX_Pref.xml. Save runs the Test handler
' with mbSaving set so that success stays silent, then reads mbConnectionFailed to decide whether
' to go on. Each field is written by its own AddNodeToSection call, which reloads and resaves the
' file. mbCanceled is set False after a completed save and True on Cancel.
Imports DI5_MessageBox.frmMessage
Imports DI5_MessageBox
Imports DI5_INIFile.IniHelper
Imports DI5_INIFile
Imports System.Xml

Public Class frmRemote

	Public mbCanceled As Boolean
	Private mbSaving As Boolean = False
    Private mbConnectionFailed As Boolean = False

    Public Sub New()
        InitializeComponent()

        'RTL
        Me.Mirrored = False
    End Sub

#Region " Private Functions "

	''' <summary>
	''' Returns the ItemData of the selected ValueDescriptionPair, or -1 when nothing is selected.
	''' With the single entry loaded at form load, it returns 3.
	''' </summary>
	Private Function GetDBType() As Integer

		'if nothing is selected
		If IsNothing(cmbServerType.SelectedItem) = True Then
			Return -1
		End If

		Return CInt(CType(cmbServerType.SelectedItem, ValueDescriptionPair).ItemData)
	End Function

	Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
		'test the connection
		Cursor = Cursors.WaitCursor

		' Or evaluates both operands, so ConnectDB is called even when the type is -1. A Nothing
		' result from ConnectDB counts as failure.
		If GetDBType() = -1 Or _
				 (IsNothing(ConnectDB(GetDBType(), txtServerName.Text, txtDBName.Text, txtUserName.Text, txtPassword.Text, txtPort.Text)) = True) Then
			ShowMsg("Connection Failed", Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            ' btnSave_Click reads this flag right after calling this handler, so it must be set on
            ' every path.
            mbConnectionFailed = True
        Else

            If mbSaving = False Then
                'if we are in SaveMode, no need to say Connection Success
                ShowMsg("Connection Success", Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            End If

            mbConnectionFailed = False
        End If

        Cursor = Cursors.Default

    End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Cursor = Cursors.WaitCursor

        'make sure a name was entered
        If txtConnectionName.Text.Length = 0 Then
            ShowMsg("Entry cannot be blank", Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            txtConnectionName.Focus()
            Cursor = Cursors.Default
            Exit Sub
        End If

        'try the connection
        mbSaving = True
        ' Called directly with Nothing arguments. mbSaving only suppresses the success message,
        ' while a failure is still reported.
        Me.btnTest_Click(Nothing, Nothing)

		If mbConnectionFailed = True Then
			mbSaving = False
			Exit Sub
		End If

		mbSaving = False

		'save the info
        Dim iNewDBPos As Integer = 0
        Dim sTempName As String

        'now save the new values
        Dim oDoc As DI5_IniFileReader = New DI5_IniFileReader(gsAppBinPath & "DX_Pref.xml")

        'if it is an existing xml and there is no section called onlinedb, then 
        'we need to create it here...
        If IsNothing(oDoc.AllKeysInSection("onlinedb")) Then
            oDoc.SetIniValue("onlinedb", "", "")
            oDoc.OutputFilename = gsAppBinPath & "DX_Pref.xml"
            oDoc.Save()
            oDoc.AllKeysInSection("onlinedb").Remove("")
        Else
            ' Looks for an entry whose connection name matches case-insensitively. Leaving the
            ' loop does not skip the writes below, so a new group is always appended.
            Dim keyEnum As System.Collections.Specialized.StringEnumerator = oDoc.AllKeysInSection("onlinedb").GetEnumerator
            While keyEnum.MoveNext
                sTempName = keyEnum.Current

                Select Case True
                    Case InStr(1, sTempName, ".connection_name") > 0  '1 = connection_name
                        If oDoc.GetIniValue("onlinedb", sTempName).ToLower = txtConnectionName.Text.ToLower Then
                            Exit While
                        End If

                End Select
            End While
        End If


        iNewDBPos = GetDBType()

        ' These seven calls must stay seven and in this order, because AddNodeToSection numbers
        ' each group by dividing the section's child count by 7.
        AddNodeToSection("onlinedb", _
                        ".connection_name", _
                        txtConnectionName.Text.ToString)

        AddNodeToSection("onlinedb", _
                        ".data_type", _
                        iNewDBPos.ToString)

        AddNodeToSection("onlinedb", _
                        ".data_source", _
                        txtServerName.Text)

        AddNodeToSection("onlinedb", _
                        ".name", _
                        txtDBName.Text)

        AddNodeToSection("onlinedb", _
                        ".uid", _
                        txtUserName.Text)

        AddNodeToSection("onlinedb", _
                        ".pwd", _
                        txtPassword.Text)

        AddNodeToSection("onlinedb", _
                            ".port", _
                            txtPort.Text)

        oDoc = Nothing
        mbCanceled = False
        Me.Close()
        Cursor = Cursors.Default
    End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		mbCanceled = True
		Me.Close()

	End Sub

    Private Sub AddNodeToSection(ByVal sSectionName As String, _
                                 ByVal sKey As String, _
                                 ByVal sValue As String)

        Dim oDoc As XmlDocument = New XmlDocument()
        Dim oEle As XmlElement
        Dim oSection As XmlElement = Nothing

        oDoc.Load(gsAppBinPath & "DX_Pref.xml")

        For Each oEle In oDoc.GetElementsByTagName("section")

            If oEle.Attributes("name").Value = sSectionName Then
                oSection = oEle
                Exit For
            End If
        Next


        oEle = oDoc.CreateElement("item")

        ' For an empty section, count 0 gives floor(0/7)+1 = 1, producing "db1.connection_name".
        ' The seventh item is written at count 6 and still gets db1. The next save starts at count
        ' 7 and produces db2.
        oEle.SetAttribute("key", "db" & (Math.Floor(oSection.ChildNodes.Count / 7) + 1) & sKey)
        oEle.SetAttribute("value", sValue)
        oSection.AppendChild(oEle)

        oDoc.Save(gsAppBinPath & "DX_Pref.xml")

        oDoc = Nothing
        oEle = Nothing
        oSection = Nothing

    End Sub

#End Region

#Region " Support "

	Private Sub ApplyLanguageSettings()


	End Sub

#End Region

#Region " Event Procs "

	''' <summary>
	''' Escape closes the form without setting mbCanceled, so the flag keeps whatever value it
	''' already held.
	''' </summary>
	Private Sub btnTest_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnTest.KeyUp

		Select Case e.KeyCode
			Case Keys.Escape
				Me.Close()

		End Select
	End Sub

	Private Sub frmRemote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ApplyLanguageSettings()

		cmbServerType.Items.Clear()
		' Setting SelectedIndex fires cmbServerType_SelectedIndexChanged, which shows the port box
		' for type 3.
		cmbServerType.Items.Add(New ValueDescriptionPair("MySQL Server", 3))
		cmbServerType.SelectedIndex = 0

		txtPort.Text = "3306"

	End Sub

	Private Sub cmbServerType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerType.SelectedIndexChanged
		lblPort.Visible = False
		txtPort.Visible = False

		txtServerName.Width = txtPassword.Width

		' Only type 3 shows the port field. Types 0–2 keep it hidden and give the server box the
		' full password-box width.
		Select Case GetDBType()
			Case 0
			Case 1
			Case 2
			Case 3
				lblPort.Visible = True
				txtPort.Visible = True
				' Narrows the server box to make room for the port box. For example, a password
				' width of 200, port left of 150 and port width of 50 gives 95.
				txtServerName.Width = (txtPassword.Width - txtPort.Left) + txtPort.Width - 5

		End Select


	End Sub

#End Region


End Class
