' Runs the first step of a wizard that moves NORREDEX 3W data into a DevInfo 5.0 database. The
' user picks a saved online connection and names a target .mdb file, and the step then connects
' and starts the import. Connections are stored in the "onlinedb" section of DX_Pref.xml as groups
' of seven keys prefixed db1., db2. and so on. FillOnlineCombo loads them into cmbOnlineDB and
' tblDatasets. Adding a connection goes through frmRemote, and deleting one rewrites the XML and
' renumbers the later groups; both then reload the combo. Moving forward checks the inputs, stores
' them in ModMain, and calls SetConnection, which opens goApplication.NORREDEXConnection and then
' calls StartImport.
Imports DI5_CaptionBar
Imports DI5_NavigationBar
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_ToolBar
Imports DI5_XPControls.Forms.Controls
Imports DI5_MessageBox.frmMessage
Imports DI5_INIFile
Imports System.XML
Imports MySql.Data.MySqlClient


Public Class frmMain
    Inherits RTLForm

    ''' <summary>
    ''' Maps each connection name shown in cmbOnlineDB to its number N in the "dbN." keys, so
    ''' SetConnection and btnDelete_Click can turn the selected text back into the key prefix.
    ''' </summary>
    Private tblDatasets As New Hashtable()
    
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

    End Sub

    ''' <summary>
    ''' The navigation bar is set again on every activation, so its button states and selected item
    ''' are restored when the user comes back to this form from a later step.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.SetNavigationBar()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.SetToolBar()
        Me.SetNavigationBar()
        Me.FillOnlineCombo()
        Me.SetListView()
    End Sub

    ''' <summary>
    ''' Builds a fixed reference table showing which NORREDEX 3W element feeds which DevInfo 5.0
    ''' element; it is not read from any data. Rows whose first column is wrapped in dashes act as
    ''' group headings, and empty rows separate the groups.
    ''' </summary>
    Private Sub SetListView()
        Dim lvItem As ListViewItem

        lvMapping.View = View.Details
        lvMapping.Columns.Clear()
        lvMapping.Columns.Add("NORREDEX 3W Data Elements", 650, HorizontalAlignment.Left)
        lvMapping.Columns.Add("DevInfo 5.0 Data Elements", 330, HorizontalAlignment.Left)

        lvMapping.Items.Clear()

        lvItem = New ListViewItem(" -- AREA -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("continent Table")
        lvItem.SubItems.Add("Area Table L0 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("region Table")
        lvItem.SubItems.Add("Area Table L1 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("country Table")
        lvItem.SubItems.Add("Area Table L2 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("admin1names Table")
        lvItem.SubItems.Add("Area Table L3 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("admin2names Table")
        lvItem.SubItems.Add("Area Table L4 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("admin3names Table")
        lvItem.SubItems.Add("Area Table L5 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("admin4names Table")
        lvItem.SubItems.Add("Area Table L6 (Area ID, Area Name)")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem(" -- SECTORS AND THEMES -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("capsector Table")
        lvItem.SubItems.Add("Indicator by Sector")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("stdsubsector Table")
        lvItem.SubItems.Add("Indicator by Sector")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("sector Table")
        lvItem.SubItems.Add("Indicator by Sector")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("subsector Table")
        lvItem.SubItems.Add("Indicator by Sector")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("projecttheme Table")
        lvItem.SubItems.Add("Indicator by Theme")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem(" -- SOURCE -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("NORREDEX 3W")
        lvItem.SubItems.Add("Indicator by Source")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem(" -- UNIT -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("Text, Number, Status, Type, Name, Yes/No, USD")
        lvItem.SubItems.Add("Unit")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem(" -- SUBGROUP VALUES -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        ' The subgroup list is split over this row and the next so that it fits the 650-pixel
        ' first column.
        lvItem = New ListViewItem("Project Type, Project Status, CAP project #, Primary Beneficiary, Primary Beneficiaries, Secondary Beneficiary,")
        lvItem.SubItems.Add("Subgroup")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("Secondary Beneficiaries, Total Amount Funded, Funding Type, Funding Status, Reported to FTS, Organization, Implementing Partners")
        lvItem.SubItems.Add("Subgroup")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem(" -- PROJECT DETAILS -- ")
        lvItem.SubItems.Add("")
        lvMapping.Items.Add(lvItem)

        lvItem = New ListViewItem("Project Table")
        lvItem.SubItems.Add("Indicator, Time Period, Subgroup")
        lvMapping.Items.Add(lvItem)

    End Sub
#Region "ToolBar Section"
    ''' <summary>
    ''' Turns off twelve toolbar buttons this step does not use, then loads and lays out the
    ''' toolbar.
    ''' </summary>
    Private Sub SetToolBar()
        With Me.uc_ToolBar
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbHome, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbBack, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbUp, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbFindData, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbBackColor, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Button_Help, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Properties_Enable, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.tlbDelink, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.btnLink, False)
            .diMet_LoadToolBarButtons()
            .PerformLayout()
        End With

    End Sub
#End Region
#Region "NavigationBar Section"
    ''' <summary>
    ''' On the first step Next and Finish stay disabled, so leaving the form goes through the
    ''' navigation events below, which check the inputs first.
    ''' </summary>
    Private Sub SetNavigationBar()
        With Me.uc_NavigationBar
            .diprop_EnableButton(ButtonType.CancelButton) = True
            .diprop_EnableButton(ButtonType.NEXT_BUTTON) = False
            .diprop_EnableButton(ButtonType.PREVIOUS_BUTTON) = True
            .diprop_EnableButton(ButtonType.FINISH_BUTTON) = False
            .diprop_SetForms = ModMain.sSPSFormsArray
            .diprop_SelectedItem = Me.Name
        End With
    End Sub
#End Region

    ''' <summary>
    ''' The combo and tblDatasets are cleared together, so both are rebuilt from the file in the
    ''' same order and never hold stale names.
    ''' </summary>
    Private Sub FillOnlineCombo()
        Dim i As Integer

        Me.cmbOnlineDB.Items.Clear()
        Me.tblDatasets.Clear()

        Dim tmpINI As New DI5_IniFileReader(ModMain.gsAppBinPath & "DX_Pref.xml")

        If Not IsNothing(tmpINI.AllKeysInSection("onlinedb")) Then
            ' The loop assumes each connection has exactly seven keys (data_type, connection_name,
            ' port, data_source, name, uid, pwd). For example, 21 keys give connections db1 to
            ' db3.
            For i = 1 To (tmpINI.AllKeysInSection("onlinedb").Count) / 7

                ' Hashtable.Add throws if two connections share the same connection_name.
                Me.tblDatasets.Add(tmpINI.GetIniValue("onlinedb", "db" & i & ".connection_name"), i)

                Me.cmbOnlineDB.Items.Add(tmpINI.GetIniValue("onlinedb", "db" & i & ".connection_name"))

            Next
        End If

        If Not IsNothing(tmpINI.AllKeysInSection("dx_norredex_map")) Then
            ' The map folder is read only when the "dx_norredex_map" section exists. Otherwise
            ' ModMain.gsFldrMap keeps its earlier value.
            ModMain.gsFldrMap = tmpINI.GetIniValue("dx_norredex_map", "mapfolder")
        End If
        tmpINI = Nothing
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, the list is left as it is. Otherwise it is reloaded so that a
    ''' connection saved by frmRemote shows up.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim locForm As New frmRemote
        locForm.ShowDialog()
        If locForm.mbCanceled Then
            locForm.Dispose()
            Exit Sub
        End If
        Me.FillOnlineCombo()

        ' Clears the selection so the user has to choose a connection explicitly after the list
        ' changes.
        If Me.cmbOnlineDB.Items.Count >= 0 Then Me.cmbOnlineDB.SelectedIndex = -1

        locForm.Dispose()
        locForm = Nothing
    End Sub

    ''' <summary>
    ''' Removes the selected connection's seven keys from DX_Pref.xml and shifts the numbers of the
    ''' later connections down, so the "dbN." prefixes stay consecutive for FillOnlineCombo's
    ''' count-based loop.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim node As XmlNode
        Dim nodeLookup As XmlNode
        Dim aXML As String()
        Dim i As Integer
        Dim z As Integer
        Dim iCount As Integer
        Dim iNumberRemoved As Integer

        If Me.cmbOnlineDB.Items.Count >= 0 Then
            If Me.cmbOnlineDB.SelectedIndex = -1 Then
                Exit Sub
            End If
        End If

        Dim iIndex As Integer = Me.tblDatasets(Me.cmbOnlineDB.Text)

        Dim bKeep As Boolean

        Dim objProgs As XmlDocument = New XmlDocument
        objProgs.Load(ModMain.gsAppBinPath & "DX_Pref.xml")

        For Each node In objProgs.GetElementsByTagName("section")

            If node.Attributes("name").Value = "onlinedb" Then
                nodeLookup = node
                Exit For
            End If

        Next

        ' A VB ReDim upper bound is inclusive, so the array gets one slot more than there are
        ' child nodes. That last slot stays Nothing.
        ReDim aXML(0 To nodeLookup.ChildNodes.Count)

        ' Kept nodes keep their original positions in aXML and removed ones are left as Nothing.
        ' The renumbering below depends on those positions.
        For Each node In nodeLookup.ChildNodes

            bKeep = True

            If node.Attributes("key").Value = "db" & iIndex & ".data_type" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".connection_name" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".port" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".data_source" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".name" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".uid" Then
                bKeep = False
            ElseIf node.Attributes("key").Value = "db" & iIndex & ".pwd" Then
                bKeep = False
            End If

            If bKeep = True Then
                aXML(i) = node.OuterXml
            End If

            i += 1

        Next


        ' The section is emptied and then rebuilt from the kept fragments in their original order.
        nodeLookup.InnerXml = ""

        For z = 0 To aXML.Length - 1
            If Not IsNothing(aXML(z)) Then
                ' Renumbering assumes each connection's seven keys sit next to each other in
                ' numbered order. Example: with db1 to db3 and db2 deleted, positions 7 to 13 are
                ' empty, so iNumberRemoved becomes 1. At position 14, Ceiling(15/7) is 3, so
                ' "db3." is rewritten as "db2.".
                If iNumberRemoved > 0 Then
                    aXML(z) = Replace(aXML(z), "db" & CInt(Math.Ceiling((z + 1) / 7)) & ".", "db" & CInt(Math.Ceiling((z + 1) / 7)) - iNumberRemoved & ".")
                End If
                nodeLookup.InnerXml += aXML(z)
            Else
                iCount += 1
                ' Only every seventh empty slot counts as a whole removed connection. The extra
                ' final slot from the ReDim raises iCount to 8, but Floor(8/7) is still 1.
                iNumberRemoved = Math.Floor(iCount / 7)
            End If
        Next

        objProgs.Save(ModMain.gsAppBinPath & "DX_Pref.xml")
        objProgs = Nothing
        node = Nothing
        nodeLookup = Nothing

        ' Reloading rebuilds tblDatasets from the renumbered keys, so names point to their new
        ' numbers.
        Me.FillOnlineCombo()

        If Me.cmbOnlineDB.Items.Count >= 0 Then Me.cmbOnlineDB.SelectedIndex = -1

    End Sub

    Private Sub uc_NavigationBar_DINav_Cancel_Clicked() Handles uc_NavigationBar.DINav_Cancel_Clicked
        Call ModMain.ClearObjects(True)
    End Sub
    ''' <summary>
    ''' Both inputs are checked before any global is set. The globals are stored before
    ''' SetConnection, which runs StartImport, so the import starts with the choices now shown on
    ''' the form.
    ''' </summary>
    Private Sub uc_NavigationBar_DINav_Next_Clicked() Handles uc_NavigationBar.DINav_Next_Clicked
        If Me.cmbOnlineDB.SelectedIndex = -1 Then
            ModMain.ShowMsg("Select Connection", Msg_IconType.Warning, Msg_ButtonType.OK, False, Nothing)
            Me.cmbOnlineDB.Focus()
            Exit Sub
        ElseIf Me.txtDatabase.Text.Trim = "" Then
            ModMain.ShowMsg("Enter Database Name", Msg_IconType.Warning, Msg_ButtonType.OK, False, Nothing)
            Me.txtDatabase.Focus()
            Exit Sub
        Else
            ModMain.gsDatabasePath = txtDatabase.Text.Trim
            ModMain.gbIncludeWhereUnit = chkUnit.Checked
            If SetConnection() = True Then
                Call ModMain.FindAndDisplayThisAppForm(ModMain.GetNavigationForm(ModMain.sSPSFormsArray, Me.Name, "NEXT"), Me)
            End If

        End If

    End Sub

    Private Sub uc_NavigationBar_DINav_Finish_Clicked() Handles uc_NavigationBar.DINav_Finish_Clicked
    End Sub

    ''' <summary>
    ''' Uses the same checks as Next, but on any failure the bar's selection is put back to this
    ''' form so it matches the form actually on screen.
    ''' </summary>
    Private Sub uc_NavigationBar_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_NavigationBar.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            If Me.cmbOnlineDB.SelectedIndex = -1 Then
                ModMain.ShowMsg("Select Connection", Msg_IconType.Warning, Msg_ButtonType.OK, False, Nothing)
                Me.cmbOnlineDB.Focus()
                Me.uc_NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            ElseIf Me.txtDatabase.Text.Trim = "" Then
                ModMain.ShowMsg("Enter Database Name", Msg_IconType.Warning, Msg_ButtonType.OK, False, Nothing)
                Me.txtDatabase.Focus()
                Me.uc_NavigationBar.diprop_SelectedItem = Me.Name
                Exit Sub
            Else
                ModMain.gsDatabasePath = txtDatabase.Text.Trim
                ModMain.gbIncludeWhereUnit = chkUnit.Checked
                If SetConnection() = True Then
                    Call ModMain.FindAndDisplayThisAppForm(sFormName, Me)
                Else
                    Me.uc_NavigationBar.diprop_SelectedItem = Me.Name
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the connection string from the selected connection's data_source, port, name, uid and
    ''' pwd keys, opens the connection, and then starts the import. It returns False after showing a
    ''' message if either step throws, and the callers then stay on this form.
    ''' </summary>
    Private Function SetConnection() As Boolean
        Dim iIndex As Integer = Me.tblDatasets(Me.cmbOnlineDB.Text)
        Dim tmpINI As New DI5_IniFileReader(ModMain.gsAppBinPath & "DX_Pref.xml")

        With ModMain.goApplication.NORREDEXConnection
            Try
                ' An open connection is closed first so that its connection string can be replaced
                ' and the connection reopened with the new settings.
                If ModMain.goApplication.NORREDEXConnection.State = ConnectionState.Open Then
                    ModMain.goApplication.NORREDEXConnection.Close()
                End If
                .ConnectionString = "Server=" & tmpINI.GetIniValue("onlinedb", "db" & iIndex & ".data_source") & _
                                    ";Port=" & tmpINI.GetIniValue("onlinedb", "db" & iIndex & ".port") & _
                                    ";Database=" & tmpINI.GetIniValue("onlinedb", "db" & iIndex & ".name") & _
                                    ";Uid=" & tmpINI.GetIniValue("onlinedb", "db" & iIndex & ".uid") & _
                                    ";Pwd=" & tmpINI.GetIniValue("onlinedb", "db" & iIndex & ".pwd") & ";"
                .Open()
            Catch ex As Exception
                ModMain.ShowMsg("Connection Failed.", Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                ' On failure the connection is disposed before returning False, so the next
                ' attempt starts from a fresh state.
                .Dispose()
                Return False
            End Try
        End With


        With ModMain.goApplication
            Try
                .StartImport()
            Catch ex As Exception
                ModMain.ShowMsg(ex.Message, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                ' If StartImport throws, the message from the exception is shown to the user and
                ' goApplication is disposed.
                .Dispose()
                Return False
            End Try

        End With
        Return True
    End Function


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' A save dialog is used so the user can name an .mdb file that does not exist yet. The
        ' Next handlers later overwrite gsDatabasePath with the trimmed text box value.
        Dim dlg As New SaveFileDialog
        dlg.Filter = "Microsoft Access(*.mdb)|*.mdb"

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtDatabase.Text = dlg.FileName
            ModMain.gsDatabasePath = dlg.FileName

        End If

        dlg.Dispose()


    End Sub
End Class
