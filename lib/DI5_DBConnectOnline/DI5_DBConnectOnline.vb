''' <summary>
''' Picks an online dataset: a box of the connections saved in section onlinedb of the settings
''' file (DX_Pref.xml for an exchange tool, pref.xml otherwise, in ApplicationPath), each kept as
''' db&lt;N&gt;.connection_name, name, data_source, data_prefix, data_type, uid, pwd (and port for
''' MySQL); and the list of datasets of the chosen connection. Optional user name and password boxes.
''' </summary>
Public Class DI5_DBConnectOnline
    Inherits UserControl

    Public Const ONLINE_SECTION As String = "onlinedb"
    Public Const DX_PREF_FILE As String = "DX_Pref.xml"
    Public Const DA_PREF_FILE As String = "pref.xml"

    ''' <summary>The number (N of db&lt;N&gt;) of the connection picked in the box.</summary>
    Public Event CmbOnline_SelectedIndexChanged(ByVal CmbOnlineSelectedValue As String)
    ''' <summary>The dataset picked: its name, its connection's number and its prefix with "_".</summary>
    Public Event ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String)
    Public Event EnterKeyPressed()
    Public Event UserNamePwdInfo(ByVal UserName As String, ByVal Pwd As String)

    Private WithEvents cmbOnline As New ComboBox
    Private WithEvents lstOnline As New ListView
    Private WithEvents txtUserName As New TextBox
    Private WithEvents txtPassword As New TextBox
    Private lblOnline As New Label
    Private lblUserName As New Label
    Private lblPassword As New Label
    Private pnlUser As New TableLayoutPanel

    Private msApplicationPath As String = ""
    Private msDaAppPath As String = ""
    Private msLanguageFile As String = ""
    Private mbIsDxSQlModule As Boolean
    Private mbIsDAModule As Boolean
    Private mbFilling As Boolean
    Private mdvDatabases As DataView

    Public Sub New()
        lblOnline.Text = "Connection"
        lblUserName.Text = "User name"
        lblPassword.Text = "Password"
        txtPassword.UseSystemPasswordChar = True
        cmbOnline.DropDownStyle = ComboBoxStyle.DropDownList
        cmbOnline.DisplayMember = "DisplayText"
        cmbOnline.ValueMember = "ID"
        lstOnline.View = View.Details
        lstOnline.HeaderStyle = ColumnHeaderStyle.None
        lstOnline.Columns.Add("", 300)
        lstOnline.FullRowSelect = True
        lstOnline.MultiSelect = False
        lstOnline.HideSelection = False
        lblOnline.Dock = DockStyle.Top
        cmbOnline.Dock = DockStyle.Top
        lstOnline.Dock = DockStyle.Fill
        pnlUser.Dock = DockStyle.Bottom
        pnlUser.ColumnCount = 2
        pnlUser.RowCount = 2
        pnlUser.Height = 56
        pnlUser.Controls.Add(lblUserName, 0, 0)
        pnlUser.Controls.Add(txtUserName, 1, 0)
        pnlUser.Controls.Add(lblPassword, 0, 1)
        pnlUser.Controls.Add(txtPassword, 1, 1)
        txtUserName.Dock = DockStyle.Fill
        txtPassword.Dock = DockStyle.Fill
        Me.Controls.AddRange(New Control() {lstOnline, pnlUser, cmbOnline, lblOnline})
        Me.Size = New Size(400, 260)
    End Sub

#Region " Properties "
    Public ReadOnly Property GetComboOnline() As ComboBox
        Get
            Return cmbOnline
        End Get
    End Property

    ''' <summary>False hides the dataset list and the user boxes, leaving the connection box.</summary>
    Public Property ControlVisible() As Boolean
        Get
            Return lstOnline.Visible
        End Get
        Set(ByVal value As Boolean)
            lstOnline.Visible = value
            pnlUser.Visible = value AndAlso DisplayUserIdPassword
        End Set
    End Property

    Public Property DisplayUserIdPassword() As Boolean
        Get
            Return mbDisplayUserIdPassword
        End Get
        Set(ByVal value As Boolean)
            mbDisplayUserIdPassword = value
            pnlUser.Visible = value
        End Set
    End Property
    Private mbDisplayUserIdPassword As Boolean = True

    ''' <summary>The folder of the settings file; setting it lists the saved connections again.</summary>
    Public Property ApplicationPath() As String
        Get
            Return msApplicationPath
        End Get
        Set(ByVal value As String)
            msApplicationPath = If(value, "")
            FillConnections()
        End Set
    End Property

    Public Property DaAppPath() As String
        Get
            Return msDaAppPath
        End Get
        Set(ByVal value As String)
            msDaAppPath = If(value, "")
        End Set
    End Property

    ''' <summary>True reads the exchange tools' DX_Pref.xml instead of pref.xml.</summary>
    Public Property IsDxSQl_Module() As Boolean
        Get
            Return mbIsDxSQlModule
        End Get
        Set(ByVal value As Boolean)
            mbIsDxSQlModule = value
            FillConnections()
        End Set
    End Property

    Public Property IsDA_Module() As Boolean
        Get
            Return mbIsDAModule
        End Get
        Set(ByVal value As Boolean)
            mbIsDAModule = value
        End Set
    End Property

    ''' <summary>The language file whose CONNECTION, USERNAME and PASSWORD entries label the control.</summary>
    Public Property LanguageFileNameWPath() As String
        Get
            Return msLanguageFile
        End Get
        Set(ByVal value As String)
            msLanguageFile = If(value, "")
            ApplyLanguage()
        End Set
    End Property

    Public Property CmbOnlineText() As String
        Get
            Return cmbOnline.Text
        End Get
        Set(ByVal value As String)
            cmbOnline.Text = value
        End Set
    End Property

    ''' <summary>The dataset picked in the list; setting a name that is listed picks it.</summary>
    Public Property lstOnlineText() As String
        Get
            If lstOnline.SelectedItems.Count = 0 Then Return ""
            Return lstOnline.SelectedItems(0).Text
        End Get
        Set(ByVal value As String)
            For Each oItem As ListViewItem In lstOnline.Items
                oItem.Selected = (oItem.Text = value)
            Next
        End Set
    End Property

    ''' <summary>The datasets of the chosen connection (AvlDB_Prefix, AvlDB_Name ...), or Nothing.</summary>
    Public ReadOnly Property AvailabledDatabasesDataView() As DataView
        Get
            Return mdvDatabases
        End Get
    End Property

    Public ReadOnly Property PrefFileName() As String
        Get
            Return IO.Path.Combine(msApplicationPath, If(mbIsDxSQlModule, DX_PREF_FILE, DA_PREF_FILE))
        End Get
    End Property
#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The form's Load handler sets the paths first.
        MyBase.OnLoad(e)
        FillConnections()
    End Sub

    ''' <summary>
    ''' Lists the saved connections: a blank entry 0, then db1, db2 ... for as long as a
    ''' connection_name is found.
    ''' </summary>
    Private Sub FillConnections()
        Dim dtConnections As New DataTable
        dtConnections.Columns.Add("ID")
        dtConnections.Columns.Add("DisplayText")
        dtConnections.Rows.Add("0", "")
        If msApplicationPath.Length > 0 AndAlso IO.File.Exists(PrefFileName) Then
            Dim oPref As New DI5_INIFile.DI5_IniFileReader(PrefFileName)
            Dim iIndex As Integer = 1
            Do While oPref.GetIniValue(ONLINE_SECTION, "db" & iIndex & ".connection_name").Length > 0
                dtConnections.Rows.Add(iIndex.ToString, oPref.GetIniValue(ONLINE_SECTION, "db" & iIndex & ".connection_name"))
                iIndex += 1
            Loop
        End If
        mbFilling = True
        Try
            cmbOnline.DataSource = dtConnections
            cmbOnline.SelectedIndex = 0
            lstOnline.Items.Clear()
            mdvDatabases = Nothing
        Finally
            mbFilling = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads the chosen connection's datasets into the list, each tagged with its prefix and "_".
    ''' A connection that cannot be opened leaves the list empty.
    ''' </summary>
    Private Sub FillDatabases(ByVal sIndex As String)
        lstOnline.Items.Clear()
        mdvDatabases = Nothing
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(PrefFileName)
        Dim sKey As String = "db" & sIndex & "."
        Try
            Dim eType As ServerType = CType(CInt("0" & oPref.GetIniValue(ONLINE_SECTION, sKey & "data_type")), ServerType)
            Dim oConnection As Common.DbConnection = Connector.GetConnection(eType, _
                oPref.GetIniValue(ONLINE_SECTION, sKey & "data_source"), oPref.GetIniValue(ONLINE_SECTION, sKey & "name"), _
                oPref.GetIniValue(ONLINE_SECTION, sKey & "uid"), oPref.GetIniValue(ONLINE_SECTION, sKey & "pwd"), _
                oPref.GetIniValue(ONLINE_SECTION, sKey & "port"))
            mdvDatabases = Connector.GetAvailableDatabases(oConnection).DefaultView
        Catch ex As Exception
            Exit Sub
        End Try
        For Each drv As DataRowView In mdvDatabases
            lstOnline.Items.Add(drv("AvlDB_Name").ToString).Tag = drv("AvlDB_Prefix").ToString & "_"
        Next
    End Sub

    Private Sub ApplyLanguage()
        If Not IO.File.Exists(msLanguageFile) Then Exit Sub
        Dim oDoc As New Xml.XmlDocument
        Try
            oDoc.Load(msLanguageFile)
        Catch ex As Exception
            Exit Sub
        End Try
        For Each oPair As KeyValuePair(Of String, Label) In New Dictionary(Of String, Label) From { _
                {"CONNECTION", lblOnline}, {"USERNAME", lblUserName}, {"PASSWORD", lblPassword}}
            Dim oNode As Xml.XmlElement = TryCast(oDoc.SelectSingleNode("//*[@id='" & oPair.Key & "']"), Xml.XmlElement)
            If oNode IsNot Nothing AndAlso oNode.HasAttribute("value") Then oPair.Value.Text = oNode.GetAttribute("value")
        Next
    End Sub

    Private Sub cmbOnline_IndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOnline.SelectedIndexChanged
        If mbFilling OrElse cmbOnline.SelectedIndex <= 0 Then Exit Sub
        Dim sIndex As String = CStr(cmbOnline.SelectedValue)
        RaiseEvent CmbOnline_SelectedIndexChanged(sIndex)
        FillDatabases(sIndex)
    End Sub

    Private Sub lstOnline_IndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstOnline.SelectedIndexChanged
        If lstOnline.SelectedItems.Count = 0 Then Exit Sub
        With lstOnline.SelectedItems(0)
            RaiseEvent ListOnlineDB_selection(.Text, CStr(cmbOnline.SelectedValue), CStr(.Tag))
        End With
    End Sub

    Private Sub UserNamePwd_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtUserName.TextChanged, txtPassword.TextChanged
        RaiseEvent UserNamePwdInfo(txtUserName.Text, txtPassword.Text)
    End Sub

    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstOnline.KeyDown, txtUserName.KeyDown, txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then RaiseEvent EnterKeyPressed()
    End Sub
End Class
