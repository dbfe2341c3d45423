' Drives the destination step of a wizard built on frmBase, keeping goApplication.Destination in
' step with the form's controls. InitUI prepares one of two targets. For Access, a fresh copy of a
' blank template database is put in a temp folder, tested and set as the destination, and it takes
' the source's prefix. For any other server type, the embedded DI5_DBConnectOnline1 control
' supplies the connection and database; the server type comes from DX_Pref.xml and can switch the
' exchange option. The option buttons, bulk-count box and Advance button then set NewUpload and
' BulkCount, or open frmAdvance.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports DI5_INIFile
Imports DI5_MessageBox

Public Class frmDestination
    Inherits frmBase

    ''' <summary>
    ''' Set to True while code writes the connection combo's text, so that change is marked as made
    ''' by code rather than by the user.
    ''' </summary>
    Private mbSettingValues As Boolean
    ''' <summary>
    ''' Name of the database last picked in the online list; btnAdvance_Click refuses to open
    ''' frmAdvance while this is empty.
    ''' </summary>
    Private SelectedOnlineDb As String = String.Empty
    Private SelectedOnlineConn As String = String.Empty
    Private SelectedOnlineDbTag As String = String.Empty
    ''' <summary>
    ''' The tooltips are set after InitializeComponent because the option buttons and Advance button
    ''' only exist once it has run.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim tooltip As New ToolTip()
        With tooltip
            .SetToolTip(optEdit, "Edit Dataset")
            .SetToolTip(optNew, "New Dataset")
            .SetToolTip(btnAdvance, "Advance")
        End With
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InitUI()

        txtBulkCount.BackColor = Color.White
        txtBulkCount.Enabled = True
        ' For Access, the online connection combo is disabled and hidden and the bulk-count box is
        ' disabled, so only the local temp database can be the target.
        If goApplication.Destination.ServerType = ServerType.ACCESS Then
            DI5_DBConnectOnline1.GetComboOnline.Enabled = False
            DI5_DBConnectOnline1.ControlVisible = False
            txtBulkCount.Enabled = False
            Dim dbDestination As String
            Dim sPath As String
            Dim sBlank As String
            ' Both paths are built from the startup folder: the template is bin/template/blank.mdb
            ' and the working copy is bin/temp/temp.mdb.
            sPath = Application.StartupPath() & "/bin/template"
            sBlank = sPath & "/blank.mdb"
            dbDestination = Application.StartupPath() & "/bin/temp/temp.mdb"

            ' The temp copy is rebuilt only while the destination is not ready, so an already
            ' prepared destination keeps its existing database.
            If goApplication.Destination.isReady = False Then

                ' The whole temp folder is deleted and recreated, then blank.mdb is copied in
                ' fresh; any failure is caught here, its message is shown and the connection test
                ' below is skipped.
                Dim bTempReady As Boolean = True
                Try
                    If Directory.Exists(Path.GetDirectoryName(dbDestination)) Then
                        Directory.Delete(Path.GetDirectoryName(dbDestination), True)
                    End If
                    Directory.CreateDirectory(Path.GetDirectoryName(dbDestination))
                    If File.Exists(dbDestination) Then
                        File.Delete(dbDestination)
                    End If
                    File.Copy(sBlank, dbDestination)

                Catch ex As Exception
                    bTempReady = False
                    System.Windows.Forms.MessageBox.Show(ex.Message, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End Try

                ' Only when the copy succeeded and the test connection opens is the destination
                ' bound to the temp file, with its folder as the first argument, and given the
                ' source prefix. A failed test shows the generic application error instead.
                If bTempReady AndAlso goApplication.Destination.TestConnection(modMain.GetConnectionString(ServerType.ACCESS, dbDestination, "", "admin", "YOUR_DB_PASSWORD"), False) Then
                    goApplication.Destination.SetConnection(Path.GetDirectoryName(dbDestination), dbDestination, "", "", "", 0)
                    goApplication.Destination.Prefix = goApplication.Source.Prefix
                ElseIf bTempReady Then
                    ' write error message to UI
                    modMain.ShowMsg(MessageStrings.APPLICATION_ERROR, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
                End If
            End If
        Else
            ' For an online destination, a stored connection name is shown in the combo. It is
            ' left alone when the name is empty.
            With goApplication.Destination
                Try
                    mbSettingValues = True
                    With DI5_DBConnectOnline1.GetComboOnline
                        If goApplication.Destination.ConnectionName.Length > 0 Then
                            .Text = goApplication.Destination.ConnectionName
                        End If
                    End With
                    mbSettingValues = False
                Catch ex As Exception
                End Try
                Try
                Catch ex As Exception

                End Try

            End With
        End If
        ' Runs on both branches, so the step always opens with optNew checked.
        EnableOptions()

    End Sub

    Public Overrides Function ValidateStep() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Opens the destination's own connection dialog, then shows the result. For Access the
    ''' connection name is recorded in the most-recently-used list behind the combo; otherwise it is
    ''' written straight into the combo text.
    ''' </summary>
    Private Sub Connection_Sink(ByVal sender As Object, ByVal e As System.EventArgs)

        goApplication.Destination.ShowConnectionUI(Me)
        If goApplication.Destination.ServerType = ServerType.ACCESS Then
            SetMRU(MRU_KEY.Destination_Connection, goApplication.Destination.ConnectionName, DI5_DBConnectOnline1.GetComboOnline, True, False)
        Else
            mbSettingValues = True
            mbSettingValues = False
            DI5_DBConnectOnline1.GetComboOnline.Text = goApplication.Destination.ConnectionName
        End If
        EnableOptions()
    End Sub

    ''' <summary>
    ''' Checking optNew raises optNew_CheckedChanged when its state changes, which sets
    ''' Destination.NewUpload to True.
    ''' </summary>
    Private Sub EnableOptions()
        optNew.Enabled = True
        optNew.Checked = True
    End Sub

    ''' <summary>
    ''' Advance is usable only while optEdit is checked, that is, when an existing dataset is being
    ''' edited.
    ''' </summary>
    Private Sub optEdit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optEdit.CheckedChanged
        If optEdit.Checked Then
            btnAdvance.Enabled = True
        Else
            btnAdvance.Enabled = False
        End If
    End Sub

    Private Sub btnAdvance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdvance.Click
        If Len(SelectedOnlineDb) < 1 Then
            modMain.ShowMsg(MessageStrings.Select_Database, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return
        End If
        Dim advanceform As New frmAdvance
        advanceform.StartPosition = FormStartPosition.CenterScreen
        advanceform.Owner = Me
        advanceform.ShowDialog()
    End Sub


    ''' <summary>
    ''' Lets through only backspace and characters Char.IsNumber accepts; pasted text can still get
    ''' in, which is why TextChanged parses with Val.
    ''' </summary>
    Private Sub txtBulkCount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBulkCount.KeyPress
        If e.KeyChar = ControlChars.Back Then
            Return
        ElseIf Not Char.IsNumber(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub lstDatasets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Return
    End Sub

    Private Sub optNew_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optNew.CheckedChanged
        goApplication.Destination.NewUpload = optNew.Checked
    End Sub

    Private Sub txtBulkCount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBulkCount.TextChanged
        ' Val reads the leading number and gives 0 for blank or non-numeric text, so "" or "abc"
        ' shows the message and resets the box to "100". That reset raises TextChanged again, this
        ' time taking the else branch and setting BulkCount to 100. Text such as "25x" yields 25.
        If Val(txtBulkCount.Text.Trim) <= 0 Then
            modMain.ShowMsg(MessageStrings.Invalid_Value, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtBulkCount.Text = "100"
        Else
            goApplication.Destination.BulkCount = CInt(Val(txtBulkCount.Text.Trim))
        End If
    End Sub
    Private Sub txtConnectionName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If goApplication.Destination.ServerType <> ServerType.ACCESS Then
            If mbSettingValues Then
            End If
        End If
        EnableOptions()

    End Sub
    ''' <summary>
    ''' The online control's paths and flags are set on Load, before the user can pick anything from
    ''' it.
    ''' </summary>
    Private Sub frmDestination_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call initializeControlDBOnline()
    End Sub
    Private Sub initializeControlDBOnline()
        ' The language file and application paths are built from the application folders held in
        ' modMain.
        DI5_DBConnectOnline1.LanguageFileNameWPath = modMain.gsDAAppPath + "/Language/DI_English [en].xml"
        DI5_DBConnectOnline1.IsDxSQl_Module = True
        DI5_DBConnectOnline1.DaAppPath = modMain.gsDAAppPath
        DI5_DBConnectOnline1.ApplicationPath = modMain.gsAppPath + "/bin"
        DI5_DBConnectOnline1.IsDA_Module = True
        DI5_DBConnectOnline1.DisplayUserIdPassword = False
    End Sub
    ''' <summary>
    ''' The selected value keys the server type in DX_Pref.xml under section "onlinedb": a value of
    ''' "3", for example, reads "db3.data_type".
    ''' </summary>
    Public Sub DI5_DBConnectOnline1_CmbOnline_SelectedIndexChanged(ByVal CmbOnlineSelectedValue As String) Handles DI5_DBConnectOnline1.CmbOnline_SelectedIndexChanged
        Dim INIFileReader As DI5_IniFileReader = New DI5_IniFileReader(modMain.gsAppPath + "/bin/DX_Pref.xml")
        goApplication.Destination.ServerType = CType(INIFileReader.GetIniValue("onlinedb", "db" + CmbOnlineSelectedValue + ".data_type"), ServerType)
        Dim sSourceDatabase As String
        Dim sSourceConnection As String
        Dim sSourceServer As String
        ' For MySQL or SQL Server, the source's database, connection and server names are captured
        ' before SetExchangeOption and written back after it. The source connection is then
        ' retested as Access and its prefix re-read, so the source stays bound to the same Access
        ' database across the switch.
        If goApplication.Destination.ServerType = ServerType.MY_SQL Then
            sSourceDatabase = goApplication.Source.DatabaseName
            sSourceConnection = goApplication.Source.ConnectionName
            sSourceServer = goApplication.Source.ServerName
            goApplication.SetExchangeOption(ServerType.ACCESS, ServerType.MY_SQL)
            With goApplication.Source
                .DatabaseName = sSourceDatabase
                .ConnectionName = sSourceConnection
                .ServerName = sSourceServer
                .TestConnection(GetConnectionString(ServerType.ACCESS, .DatabaseName, .ServerName, .UserName, .password), False)
                .Prefix = .GetPrefix()
            End With
            goApplication.Destination.NewUpload = optNew.Checked
        ElseIf goApplication.Destination.ServerType = ServerType.Microsoft_SQL_Server Then
            sSourceDatabase = goApplication.Source.DatabaseName
            sSourceConnection = goApplication.Source.ConnectionName
            sSourceServer = goApplication.Source.ServerName
            goApplication.SetExchangeOption(ServerType.ACCESS, ServerType.Microsoft_SQL_Server)
            With goApplication.Source
                .DatabaseName = sSourceDatabase
                .ConnectionName = sSourceConnection
                .ServerName = sSourceServer
                .TestConnection(GetConnectionString(ServerType.ACCESS, .DatabaseName, .ServerName, .UserName, .password), False)
                .Prefix = .GetPrefix()
            End With
            goApplication.Destination.NewUpload = optNew.Checked
        End If
        ' Every server type, including those handled by neither branch, then loads the stored
        ' details for the selected entry into the destination.
        modMain.GetStoredDBInfo(CmbOnlineSelectedValue, goApplication.Destination, False)
    End Sub

    Private Sub DI5_DBConnectOnline1_ListOnlineDB_selection(ByVal sdBName As String, ByVal sServerValue As String, ByVal sTag As String) Handles DI5_DBConnectOnline1.ListOnlineDB_selection
        SelectedOnlineDb = sdBName
        SelectedOnlineConn = sServerValue
        ' Drops the tag's last character before using it as the destination prefix, so "abcd"
        ' becomes "abc"; the tag must not be empty.
        sTag = sTag.Remove(sTag.Length - 1, 1)
        SelectedOnlineDbTag = sTag
        goApplication.Destination.Prefix = sTag
        ' optEdit becomes available only after a named database is picked. Advance still stays
        ' disabled until optEdit is checked.
        If SelectedOnlineDb <> "" Then
            optEdit.Enabled = True
        End If
        ' The destination's connection details are then loaded from the stored entry for the
        ' chosen server value.
        modMain.GetStoredDBInfo(SelectedOnlineConn, goApplication.Destination, False)
    End Sub

    Private Sub DI5_DBConnectOnline1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles DI5_DBConnectOnline1.Load
    End Sub
End Class
