Imports System.Data.Common
Imports DI5_MessageBox

''' <summary>
''' Adds a user to the online database of Users → Manage, or changes a user's password and access
''' (Access_To: A all, T time periods, D data) on the dataset selected there (frmDE_UM_Manage).
''' </summary>
Public Class frmDE_UM_Details
    Inherits RTLForm

    ''' <summary>
    ''' Mode sets how the form behaves: Edit makes the user name read-only and allows a blank
    ''' password, while Add needs a password and inserts new rows.
    ''' </summary>
    Public Enum Mode
        Add
        Edit
    End Enum

    Public ActionMode As Mode
    ''' <summary>
    ''' Used only in Add mode to reject a duplicate user name; when it is Nothing, no duplicate
    ''' check is made.
    ''' </summary>
    Public UsersNameDataTable As DataTable
    ''' <summary>
    ''' One letter matched by position against "ATD" to pick the combo entry, so "T" selects the
    ''' second item; any other letter falls back to D.
    ''' </summary>
    Public AccessTo As String = "D"
    Public UserName As String = ""
    ''' <summary>
    ''' The caller must set this for Edit. In Add mode it is overwritten with the new user's id.
    ''' </summary>
    Public UserNid As Integer
    ''' <summary>
    ''' Set only after every write succeeds, so the caller can tell a save apart from a cancel or a
    ''' failed save.
    ''' </summary>
    Public ActionPerformed As Boolean

    Friend WithEvents txtUserName As New TextBox
    Friend WithEvents txtPassword As New TextBox
    Friend WithEvents cmbAccess As New ComboBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Sub New()
        Dim oXMLDoc As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        Dim lblUser As New Label, lblPwd As New Label, lblAccess As New Label
        Text = AppGeneral2.GetLngStringValue(oXMLDoc, "USERNAME")
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False
        ClientSize = New Size(300, 140)
        lblUser.SetBounds(10, 14, 100, 20) : lblUser.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "USERNAME")
        lblPwd.SetBounds(10, 44, 100, 20) : lblPwd.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "PASSWORD")
        lblAccess.SetBounds(10, 74, 100, 20) : lblAccess.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "ACCESS")
        txtUserName.SetBounds(115, 12, 175, 20)
        txtPassword.SetBounds(115, 42, 175, 20) : txtPassword.PasswordChar = "*"c
        cmbAccess.SetBounds(115, 72, 175, 20) : cmbAccess.DropDownStyle = ComboBoxStyle.DropDownList
        ' The items follow the order of "ATD", so an item's index is its access letter in both
        ' Load and btnOK_Click; reordering them would change the stored codes.
        cmbAccess.Items.AddRange(New Object() {AppGeneral2.GetLngStringValue(oXMLDoc, "ALL"), AppGeneral2.GetLngStringValue(oXMLDoc, "TIMEPERIOD"), AppGeneral2.GetLngStringValue(oXMLDoc, "DATA")})
        btnOK.SetBounds(134, 108, 75, 21) : btnOK.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "OK")
        btnCancel.SetBounds(215, 108, 75, 21) : btnCancel.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "CANCEL")
        ' btnOK has no DialogResult, so the form closes only through Close after the writes
        ' succeed.
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        AcceptButton = btnOK : CancelButton = btnCancel
        Controls.AddRange(New Control() {lblUser, lblPwd, lblAccess, txtUserName, txtPassword, cmbAccess, btnOK, btnCancel})
    End Sub

    Private Sub frmDE_UM_Details_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtUserName.Text = UserName
        txtUserName.ReadOnly = (ActionMode = Mode.Edit)
        cmbAccess.SelectedIndex = "ATD".IndexOf(AccessTo.ToUpper)
        If cmbAccess.SelectedIndex < 0 Then cmbAccess.SelectedIndex = 2
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The combo is a drop-down list, and Load always selects an item, so the index is 0 to 2
        ' here; index 1 gives "T".
        Dim sAccess As String = "ATD".Substring(cmbAccess.SelectedIndex, 1)
        ' The data prefix with every underscore removed is the DB_Prefix key of the User_Access
        ' row.
        Dim sPrefix As String = DE_Module.goUserSelection.DataPrefix.Replace("_", "")
        If txtUserName.Text.Trim.Length = 0 OrElse (ActionMode = Mode.Add AndAlso txtPassword.Text.Length = 0) Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        Try
            If ActionMode = Mode.Add Then
                ' Quotes are doubled so an apostrophe in the name cannot break the filter
                ' expression.
                If UsersNameDataTable IsNot Nothing AndAlso UsersNameDataTable.Select("User_Name = '" & txtUserName.Text.Trim.Replace("'", "''") & "'").Length > 0 Then
                    ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Exit Sub
                End If
                RunCommand("INSERT INTO User (User_Name, User_PWD, isAdmin, isLoggedIn) VALUES ({0}, {1}, 0, 0)", txtUserName.Text.Trim, txtPassword.Text)
                ' The highest User_NId is taken as the id of the row just inserted, and the access
                ' row is then keyed by it.
                UserNid = CInt(AppGeneral.goDE_DB.ExecuteScalar("SELECT MAX(User_NId) FROM User"))
                RunCommand("INSERT INTO User_Access (User_NId, DB_Prefix, Access_To) VALUES ({0}, {1}, {2})", UserNid, sPrefix, sAccess)
            Else
                ' A blank password in Edit mode keeps the stored one.
                If txtPassword.Text.Length > 0 Then RunCommand("UPDATE User SET User_PWD = {0} WHERE User_NId = {1}", txtPassword.Text, UserNid)
                ' Only the access row for the current prefix changes; the user's access to other
                ' datasets stays the same.
                RunCommand("UPDATE User_Access SET Access_To = {0} WHERE User_NId = {1} AND DB_Prefix = {2}", sAccess, UserNid, sPrefix)
            End If
            ActionPerformed = True
            Close()
        Catch ex As Exception
            ' The form stays open and ActionPerformed stays False, but writes that already ran are
            ' not rolled back.
            ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>Runs sSql on the Data Entry database with the values as parameters in place of {0}, {1}...</summary>
    Private Sub RunCommand(ByVal sSql As String, ByVal ParamArray oValues() As Object)
        Using oCmd As DbCommand = Queries.QueryBase.NewCommand(AppGeneral.goDE_DB, sSql, oValues)
            oCmd.ExecuteNonQuery()
        End Using
    End Sub
End Class
