''' <summary>
''' Form that lets the user pick the source for an exchange: either a folder of Access files or a
''' stored server connection, along with one dataset from a selection list. InitUI fills the combo
''' box and the list from goApplication.Source according to its ServerType. Connection_Sink and the
''' combo's SelectedIndexChanged handler rebuild them when the connection changes. ValidateStep then
''' writes the chosen dataset back to the source and sets its Prefix. mbSettingValues keeps the
''' combo handler idle while the form rebinds the combo itself, and mbIsDirty records a double-click
''' in the list.
''' </summary>
Public Class frmSource
    Inherits frmBase
    ''' <summary>
    ''' Set to True by both double-click handlers of the selection list and read by ValidateStep for
    ''' server sources; nothing in this form sets it back to False.
    ''' </summary>
    Private mbIsDirty As Boolean = False
    ''' <summary>
    ''' True while code here rebinds or fills txtConnectionName, so
    ''' txtConnectionName_SelectedIndexChanged skips reloading server settings for changes the form
    ''' makes itself.
    ''' </summary>
    Private mbSettingValues As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Hover text for both buttons is set here, although InitUI shows only the one that matches
        ' the source type.
        Dim toolTip1 As New ToolTip()
        With toolTip1
            'for tooltips
            .SetToolTip(btnFolder, "Browse for folder")
            .SetToolTip(btnServer, "Remote Server Connection")
        End With

    End Sub

    ''' <summary>
    ''' Sets the list captions first, then chooses one of two modes by ServerType: Access lists
    ''' files in a folder, and any other type lists objects from a server connection.
    ''' </summary>
    Public Overrides Sub InitUI()

        With uc_Selectionlist
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, "Available")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, "Selected")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, "Files")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, "Remove All")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, "Remove Highlighted")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, "Select All")
            .dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, "Select Highlighted")
            ' Single selection matters because ValidateStep treats diprop_GetSelectedItems as one
            ' name, for example appending it to the folder path.
            .diprop_MultiSelect = False
            .SetListsLayout()
        End With
        ' Both buttons are hidden first so that only the one matching the source type becomes
        ' visible; both are handled by Connection_Sink.
        btnFolder.Visible = False
        btnServer.Visible = False
        If goApplication.Source.ServerType = DX_Access_Remote.ServerType.ACCESS Then
            btnFolder.Visible = True
            ' For Access the combo holds recently used folders restored under DX_SOURCE, and the
            ' list then shows files from the folder in the combo's text.
            GetMRU(MRU_KEY.DX_SOURCE, txtConnectionName, False)
            With uc_Selectionlist
                .diprop_isHashTable = False
                .diprop_Address = txtConnectionName.Text
                If (goApplication.Source.DatabaseName.Length > 0) Then
                    ' Only the file name part is preselected, so "/data/a.mdb" selects "a.mdb",
                    ' because the list shows names within the folder.
                    .diprop_SetSelectedItems = System.IO.Path.GetFileName(goApplication.Source.DatabaseName)
                End If
            End With
        Else
            btnServer.Visible = True
            ' Binding DataSource and setting Text can raise SelectedIndexChanged; the flag makes
            ' that handler skip its server reload until binding is done.
            mbSettingValues = True
            With txtConnectionName
                .DataSource = GetDBConNames()
                .DisplayMember = "DisplayText"
                .ValueMember = "ID"
                ' The saved connection name is shown only when it is neither Nothing nor empty;
                ' otherwise the combo keeps whatever binding selected.
                If Not IsNothing(goApplication.Source.ConnectionName) Then
                    If goApplication.Source.ConnectionName.Length > 0 Then
                        .Text = goApplication.Source.ConnectionName
                    End If
                End If
            End With
            mbSettingValues = False

            ' Listing the server's objects can fail, for example when the server is unreachable;
            ' the exception is ignored and the list keeps its previous content.
            Try
                Dim hstDBList As Hashtable
                Dim sInfo As String
                hstDBList = goApplication.Source.GetListObjects()

                With uc_Selectionlist
                    .diprop_isHashTable = True
                    .diprop_HashTableName = hstDBList
                    sInfo = goApplication.Source.GetDatasetName()
                    ' The current dataset is preselected only when its name is not blank.
                    If sInfo.Trim.Length > 0 Then
                        .diprop_SetSelectedItems = goApplication.Source.GetDatasetName
                    End If
                End With
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False after showing a message, which keeps the user on this form, and returns True
    ''' once the selected dataset is applied to Source and its Prefix is set. A ServerType other
    ''' than the three cases falls through to True with nothing changed.
    ''' </summary>
    Public Overrides Function ValidateStep() As Boolean
        Dim dbase As dbConnect = goApplication.Source
        Select Case dbase.ServerType
            Case DX_Access_Remote.ServerType.ACCESS
                ' For a connected Access source, picking the file already in use skips the
                ' reconnect. The comparison ignores case, so "A.MDB" matches "a.mdb".
                If dbase.isReady Then 'If source is already connected
                    If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                        If uc_Selectionlist.diprop_GetSelectedItems.ToUpper = goApplication.Source.GetDatasetName.ToUpper Then
                        Else
                            ' The Access path is the folder in the combo plus the picked file
                            ' name. For example, "/data" and "a.mdb" give "/data/a.mdb".
                            dbase.DatabaseName = txtConnectionName.Text & "/" & uc_Selectionlist.diprop_GetSelectedItems.ToString
                            ' The prefix is read only after the connection to the new file
                            ' succeeds; on failure it is cleared so that no prefix from the
                            ' previous file remains.
                            If dbase.TestConnection(GetConnectionString(DX_Access_Remote.ServerType.ACCESS, _
                                dbase.DatabaseName, dbase.ServerName, dbase.UserName, dbase.password), True) Then
                                goApplication.Source.Prefix = dbase.GetPrefix
                            Else
                                ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                                goApplication.Source.Prefix = ""
                                Return False
                            End If
                        End If
                    Else
                        ' Nothing is selected, so the prefix is cleared and the user must pick a
                        ' file.
                        ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        goApplication.Source.Prefix = ""
                        Return False
                    End If
                Else
                    ' When the source is not yet connected, the same path is built and tested, but
                    ' a failure here leaves Prefix as it was.
                    If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                        dbase.DatabaseName = txtConnectionName.Text & "/" & uc_Selectionlist.diprop_GetSelectedItems.ToString
                        If dbase.TestConnection(GetConnectionString(DX_Access_Remote.ServerType.ACCESS, _
                            dbase.DatabaseName, dbase.ServerName, dbase.UserName, dbase.password), True) Then
                            goApplication.Source.Prefix = dbase.GetPrefix
                        Else
                            ShowMsg(MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If
                    Else
                        ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                End If
            ' For SQL Server no connection test is made; the trimmed selected name goes to
            ' GetPrefix, with the same outcome whether or not mbIsDirty is set.
            Case DX_Access_Remote.ServerType.Microsoft_SQL_Server
                If dbase.isReady Then
                    If mbIsDirty Then
                        If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                            goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                        Else
                            ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If
                    Else
                        If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                            goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                        Else
                            ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If
                    End If
                Else
                    If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                        goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                    Else
                        ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                End If
            ' MySQL follows the same steps as SQL Server: a prefix is derived from the trimmed
            ' selection, or the user is asked to choose a database.
            Case DX_Access_Remote.ServerType.MY_SQL
                If dbase.isReady Then
                    If mbIsDirty Then
                        If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                            goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                        Else
                            ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If
                    Else
                        If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                            goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                        Else
                            ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                            Return False
                        End If
                    End If
                Else
                    If (uc_Selectionlist.diprop_GetSelectedItems.Length > 0) Then
                        goApplication.Source.Prefix = goApplication.Source.GetPrefix(uc_Selectionlist.diprop_GetSelectedItems.ToString.Trim)
                    Else
                        ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                End If
        End Select
        ' Releases this form's reference only; goApplication.Source keeps the values set above.
        dbase = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Opens the source's connection dialog, then reloads the combo and list to match whatever type
    ''' and connection the dialog left in Source.
    ''' </summary>
    Private Sub Connection_Sink(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        btnFolder.Click, btnServer.Click
        Try
            ' The connection dialog may change the source type, so the branch below is chosen only
            ' after it closes. Any exception from the dialog or the refresh is shown to the user.
            goApplication.Source.ShowConnectionUI(Me)
            Select Case goApplication.Source.ServerType
                Case DX_Access_Remote.ServerType.ACCESS
                    ' Stores the new Access connection name in the MRU list and combo; the list
                    ' address here comes from the string form of GetListObjects, while InitUI uses
                    ' the combo text.
                    SetMRU(MRU_KEY.DX_SOURCE, goApplication.Source.ConnectionName, txtConnectionName, True, False)
                    With uc_Selectionlist
                        .diprop_isHashTable = False
                        .diprop_Address = goApplication.Source.GetListObjects.ToString
                    End With
                ' Only Access and SQL Server are refreshed here, so after the dialog a MySQL
                ' source leaves the combo and list as they were.
                Case DX_Access_Remote.ServerType.Microsoft_SQL_Server
                    mbSettingValues = True
                    With txtConnectionName
                        .DataSource = GetDBConNames()
                        .DisplayMember = "DisplayText"
                        .ValueMember = "ID"
                    End With
                    mbSettingValues = False
                    ' Text is assigned after the flag is cleared, so matching a bound entry can
                    ' run the SelectedIndexChanged handler's full server reload.
                    txtConnectionName.Text = goApplication.Source.ConnectionName
                    With uc_Selectionlist
                        .diprop_isHashTable = True
                        .diprop_HashTableName = goApplication.Source.GetListObjects
                    End With
            End Select
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click in the available list counts as a user change of selection.
    ''' </summary>
    Private Sub uc_Selectionlist_DoubleClickAVL() Handles uc_Selectionlist.DoubleClickAVL
        mbIsDirty = True
    End Sub

    ''' <summary>
    ''' A double-click in the selected list counts as a user change as well.
    ''' </summary>
    Private Sub uc_Selectionlist_DoubleClickSEL() Handles uc_Selectionlist.DoubleClickSEL
        mbIsDirty = True
    End Sub

    ''' <summary>
    ''' For Access, the chosen folder is saved to the MRU list and its files are listed. For server
    ''' sources, the combo index selects a numbered group of settings in the preferences file, and
    ''' these become the source's settings.
    ''' </summary>
    Public Sub txtConnectionName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConnectionName.SelectedIndexChanged
        If goApplication.Source.ServerType = DX_Access_Remote.ServerType.ACCESS Then
            SetMRU(MRU_KEY.DX_SOURCE, txtConnectionName.Text, txtConnectionName, False, False)
            With uc_Selectionlist
                .diprop_isHashTable = False
                .diprop_Address = txtConnectionName.Text
                ' The current dataset is preselected only when Source already has a non-blank
                ' Prefix.
                If goApplication.Source.Prefix.Trim.Length > 0 Then
                    .diprop_SetSelectedItems = goApplication.Source.GetDatasetName
                End If
            End With
        Else
            ' Skipped while InitUI or Connection_Sink rebinds the combo, so binding alone does not
            ' reconnect or rewrite Source.
            If Not mbSettingValues Then
                Dim oIni As DI5_INIFile.DI5_IniFileReader
                oIni = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/bin/DX_Pref.xml")
                ' Keys are built from the combo index: index 2 reads "db2.data_type" in section
                ' "onlinedb", and its integer value becomes the source's ServerType.
                goApplication.Source.ServerType = CType(CInt(oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".data_type")), ServerType)
                If goApplication.Source.ServerType = DX_Access_Remote.ServerType.MY_SQL Then
                    ' Destination's database, connection and server names are saved before
                    ' SetExchangeOption and written back after it, so the Access destination keeps
                    ' its file; it is then reconnected and its prefix refreshed.
                    Dim db As String = goApplication.Destination.DatabaseName
                    Dim con As String = goApplication.Destination.ConnectionName
                    Dim serv As String = goApplication.Destination.ServerName
                    goApplication.SetExchangeOption(DX_Access_Remote.ServerType.MY_SQL, DX_Access_Remote.ServerType.ACCESS)

                    With goApplication.Destination
                        .DatabaseName = db
                        .ConnectionName = con
                        .ServerName = serv
                        .TestConnection(GetConnectionString(DX_Access_Remote.ServerType.ACCESS, .DatabaseName, .ServerName, .UserName, .password), False)
                        .Prefix = .GetPrefix()
                    End With

                    With goApplication.Source
                        ' The source settings come from the same numbered group. For MySQL the
                        ' port is appended to the host, so host "srv" with port 3306 gives
                        ' "srv:3306" in the connection string.
                        .ServerName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".data_source")
                        .Port = CInt(oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".port"))
                        .DatabaseName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".name")
                        .password = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".pwd")
                        .ConnectionName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".connection_name")
                        .UserName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".uid")
                        .TestConnection(GetConnectionString(DX_Access_Remote.ServerType.MY_SQL, .DatabaseName, .ServerName & ":" & .Port, .UserName, .password), False)
                    End With
                ElseIf goApplication.Source.ServerType = DX_Access_Remote.ServerType.Microsoft_SQL_Server Then
                    ' Same destination save and restore as the MySQL branch, paired with SQL
                    ' Server as the source type.
                    Dim db As String = goApplication.Destination.DatabaseName
                    Dim con As String = goApplication.Destination.ConnectionName
                    Dim serv As String = goApplication.Destination.ServerName
                    goApplication.SetExchangeOption(DX_Access_Remote.ServerType.Microsoft_SQL_Server, DX_Access_Remote.ServerType.ACCESS)

                    With goApplication.Destination
                        .DatabaseName = db
                        .ConnectionName = con
                        .ServerName = serv
                        .TestConnection(GetConnectionString(DX_Access_Remote.ServerType.ACCESS, .DatabaseName, .ServerName, .UserName, .password), False)
                        .Prefix = .GetPrefix()
                    End With

                    With goApplication.Source
                        ' SQL Server reads no port and passes the stored server name unchanged to
                        ' the connection string.
                        .ServerName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".data_source")
                        .DatabaseName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".name")
                        .password = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".pwd")
                        .ConnectionName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".connection_name")
                        .UserName = oIni.GetIniValue("onlinedb", "db" & txtConnectionName.SelectedIndex & ".uid")
                        .TestConnection(GetConnectionString(DX_Access_Remote.ServerType.Microsoft_SQL_Server, .DatabaseName, .ServerName, .UserName, .password), False)
                    End With
                End If

                ' A selected value of "0" stops here, after the source settings above are already
                ' applied; any other ID loads the stored details into Source and refreshes the
                ' list.
                If Not IsNothing(txtConnectionName.SelectedValue) Then
                    If txtConnectionName.SelectedValue.ToString = "0" Then
                        Exit Sub
                    Else
                        GetStoredDBInfo(txtConnectionName.SelectedValue.ToString, goApplication.Source, False)
                        Try
                            Dim hstDBList As Hashtable
                            Dim sInfo As String
                            hstDBList = goApplication.Source.GetListObjects()

                            With uc_Selectionlist
                                .diprop_isHashTable = True
                                .diprop_HashTableName = hstDBList
                                sInfo = goApplication.Source.GetDatasetName()
                                If sInfo.Trim.Length > 0 Then
                                    .diprop_SetSelectedItems = goApplication.Source.GetDatasetName
                                End If
                            End With
                        Catch ex As Exception
                            ' On failure the list is reset to an empty table so that objects from
                            ' the previous server do not remain, and the error is shown to the
                            ' user.
                            uc_Selectionlist.diprop_isHashTable = True
                            uc_Selectionlist.diprop_HashTableName = New Hashtable()
                            MessageBox.Show(Me, ex.Message)
                        End Try
                    End If
                End If
            End If
        End If
    End Sub
End Class
