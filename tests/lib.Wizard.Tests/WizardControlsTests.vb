Imports System.IO
Imports System.Reflection
Imports ButtonTypes = DI5_ToolBar.clsButton.ButtonTypes
Imports NavButton = DI5_NavigationBar.DI5_NavigationBar.ButtonType

''' <summary>
''' The wizard controls on a shown form, clicked as a user would: the navigation bar's events and
''' jumps, the toolbar's locations and enabling, the selection list's moves and the online picker's
''' saved connections.
''' </summary>
Public Class WizardControlsTests

    ''' <summary>
    ''' The form is sized, shown and pumped once, so the control has a window handle and laid-out
    ''' children before a test clicks them.
    ''' </summary>
    Private Shared Function Host(ByVal oControl As Control) As Form
        Dim frm As New Form
        frm.Size = New Drawing.Size(900, 400)
        oControl.Dock = DockStyle.Fill
        frm.Controls.Add(oControl)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Calls the protected OnClick through reflection, which raises Click with no mouse message and
    ''' without Control itself checking Enabled.
    ''' </summary>
    Private Shared Sub Click(ByVal oControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Finds a direct child of the given type by its shown text; First throws when none matches, so
    ''' a wrong label fails at once.
    ''' </summary>
    Private Shared Function Child(Of T As Control)(ByVal oParent As Control, ByVal sText As String) As T
        Return oParent.Controls.OfType(Of T)().First(Function(c) c.Text = sText)
    End Function

    ''' <summary>
    ''' Makes a new folder under the temp path for each call, named by a GUID so that runs do not
    ''' share files.
    ''' </summary>
    Private Shared Function TempFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "wiz" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    <Fact>
    Public Sub NavigationBar_RaisesEachButtonsEventAndTheChosenFormName()
        Dim nav As New DI5_NavigationBar.DI5_NavigationBar
        Dim sEvents As New List(Of String)
        ' Each handler appends a name, so the list records which events fired and in what order.
        AddHandler nav.DINav_Next_Clicked, Sub() sEvents.Add("Next")
        AddHandler nav.DINav_Previous_Clicked, Sub() sEvents.Add("Previous")
        AddHandler nav.DINav_Finish_Clicked, Sub() sEvents.Add("Finish")
        AddHandler nav.DINav_Cancel_Clicked, Sub() sEvents.Add("Cancel")
        AddHandler nav.DINav_FormSelection_Changed, Sub(sForm As String) sEvents.Add("Goto " & sForm)
        Using frm As Form = Host(nav)
            ' The forms array has one row per step: column 0 is the form name and column 1 the
            ' caption shown in the combo.
            Dim sForms(2, 1) As String
            sForms(0, 0) = "frmSelectHTML" : sForms(0, 1) = "Step 1"
            sForms(1, 0) = "frmDefault" : sForms(1, 1) = "Step 2"
            sForms(2, 0) = "frmMapping" : sForms(2, 1) = "Step 3"
            nav.diprop_SetForms = sForms
            nav.diprop_SelectedItem = "FRMDEFAULT"
            ' Next is relabelled, so it is found below by its new text Weiter.
            nav.diprop_NextText = "Weiter"
            Child(Of Button)(nav, "Weiter").PerformClick()
            Child(Of Button)(nav, "Back").PerformClick()
            Child(Of Button)(nav, "Finish").PerformClick()
            Child(Of Button)(nav, "Cancel").PerformClick()
            Dim cmb As ComboBox = nav.Controls.OfType(Of ComboBox)().Single()
            ' Picking the third step in the combo raises the selection event with its form name,
            ' frmMapping, not with its caption.
            cmb.SelectedIndex = 2

            ' Setting the selected form from code names it but raises nothing.
            Assert.Equal(New String() {"Next", "Previous", "Finish", "Cancel", "Goto frmMapping"}, sEvents.ToArray())
            Assert.Equal("frmMapping", nav.diprop_SelectedItem)
            ' The combo lists the captions in the order of the array's rows.
            Assert.Equal(New String() {"Step 1", "Step 2", "Step 3"}, cmb.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub NavigationBar_DisabledButtonRaisesNothing()
        Dim nav As New DI5_NavigationBar.DI5_NavigationBar
        Dim iClicks As Integer
        AddHandler nav.DINav_Finish_Clicked, Sub() iClicks += 1
        Using frm As Form = Host(nav)
            ' Button.PerformClick does nothing on a disabled button, so the Finish handler never
            ' runs.
            nav.diprop_EnableButton(NavButton.FINISH_BUTTON) = False
            Child(Of Button)(nav, "Finish").PerformClick()
            Assert.False(nav.diprop_EnableButton(NavButton.FINISH_BUTTON))
            Assert.True(nav.diprop_EnableButton(NavButton.NEXT_BUTTON))
            Assert.Equal(0, iClicks)
        End Using
    End Sub

    <Fact>
    Public Sub ToolBar_ReportsTheClickedLocationAndEnablesByType()
        Dim tlb As New DI5_ToolBar.DI5_ToolBar
        Dim iLocations As New List(Of Integer)
        AddHandler tlb.DI_ToolBar_Button_Clicked, Sub(i As Integer) iLocations.Add(i)
        Using frm As Form = Host(tlb)
            tlb.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            ' Enabling, relabelling and hiding are set by button type before
            ' diMet_LoadToolBarButtons lays out the buttons.
            tlb.diMet_ButtonsEnable(ButtonTypes.Save_button, False)
            tlb.diMet_ButtonsText(ButtonTypes.Import_button, "Import data")
            tlb.diMet_ButtonsShow(ButtonTypes.Market_button, False)
            tlb.diMet_LoadToolBarButtons()
            ' The toolbar's first child is the panel that holds the button checkboxes, and the
            ' same panel still holds them after the reloads below.
            Dim pnl As Control = tlb.Controls(0)
            ' Three clicks give two locations: Import data reports 9 and Delete reports 4, while
            ' the disabled Save reports nothing even though OnClick is raised on it.
            Click(Child(Of CheckBox)(pnl, "Save"))
            Click(Child(Of CheckBox)(pnl, "Import data"))
            Click(Child(Of CheckBox)(pnl, "Delete"))

            Assert.Equal(New Integer() {9, 4}, iLocations.ToArray())
            ' Relabelling sets the same bar type again, which keeps the buttons' state.
            tlb.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            tlb.diMet_LoadToolBarButtons()
            Assert.False(Child(Of CheckBox)(pnl, "Save").Enabled)
            Assert.DoesNotContain(pnl.Controls.OfType(Of CheckBox)(), Function(c) c.Text = "Market")

            ' Enabling again by type takes effect on the laid-out bar at once.
            tlb.diMet_ButtonsEnable(ButtonTypes.Save_button, True)
            Click(Child(Of CheckBox)(pnl, "Save"))
            Assert.Equal(3, iLocations.Last())
        End Using
    End Sub

    <Fact>
    Public Sub ToolBar_MapToolsStayCheckedAndAMovedButtonReportsItsNewLocation()
        Dim tlb As New DI5_ToolBar.DI5_ToolBar
        Dim iLocations As New List(Of Integer)
        AddHandler tlb.DI_ToolBar_Button_Clicked, Sub(i As Integer) iLocations.Add(i)
        Using frm As Form = Host(tlb)
            tlb.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI_MAP
            tlb.diMet_LoadToolBarButtons()
            Dim pnl As Control = tlb.Controls(0)
            ' Zoom in is a tool and stays checked after its click; Full extent acts once, is left
            ' unchecked and reports location 2.
            Click(Child(Of CheckBox)(pnl, "Zoom in"))
            Click(Child(Of CheckBox)(pnl, "Full extent"))
            Assert.True(tlb.diprop_Checked(ButtonTypes.dibtn_ZoomIn))
            Assert.False(tlb.diprop_Checked(ButtonTypes.dibtn_FullExtent))
            Assert.Equal(New Integer() {DI5_ToolBar.DI5_ToolBar.DIToolBar_ButtonLocation.dibtnloc_ZoomIn, 2}, iLocations.ToArray())

            tlb.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            ' Moving Search to location 12 before reloading makes its click report 12.
            tlb.diMet_ButtonsLocation(ButtonTypes.Search_button, 12)
            tlb.diMet_LoadToolBarButtons()
            ' The search text set from code is kept through the click.
            tlb.diprop_SearchValue = "Asia"
            Click(Child(Of CheckBox)(pnl, "Search"))
            Assert.Equal(12, iLocations.Last())
            Assert.Equal("Asia", tlb.diprop_SearchValue)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionList_MovesFilesOfTheExtensionAndReturnsTheSelected()
        Dim sFolder As String = TempFolder()
        ' Only the two .mdb files match the extension, so Notes.txt is left out; the list shows
        ' Census before Health, although they were written the other way round.
        For Each sFile As String In New String() {"Health.mdb", "Census.mdb", "Notes.txt"}
            File.WriteAllText(Path.Combine(sFolder, sFile), "")
        Next
        Dim sel As New DI5_SelectionList.DI5_SelectionList
        Dim sEvents As New List(Of String)
        ' The handlers read the selection when the event fires, so each entry shows the selection
        ' right after that move.
        AddHandler sel.DoubleClickAVL, Sub() sEvents.Add("AVL " & sel.diprop_GetSelectedItems)
        AddHandler sel.DoubleClickSEL, Sub() sEvents.Add("SEL " & sel.diprop_GetSelectedItems)
        Using frm As Form = Host(sel)
            sel.diprop_Extension = ".mdb"
            sel.diprop_Address = sFolder
            Dim lstAvl As ListView = sel.Controls.OfType(Of ListView)().First(Function(l) l.Name = "lstAvl")
            Assert.Equal(New String() {"Census.mdb", "Health.mdb"}, lstAvl.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())

            ' The second item, Health, is highlighted and moved by Select Highlighted; the
            ' selection then returns its name and its full path.
            lstAvl.Items(1).Selected = True
            Click(Child(Of Button)(sel, "Select Highlighted"))
            Assert.Equal("Health.mdb", sel.diprop_GetSelectedItems)
            Assert.Equal(Path.Combine(sFolder, "Health.mdb"), sel.diprop_GetFilenameWithPath)

            Click(Child(Of Button)(sel, "Select All"))
            ' Several selected names are joined with the {[~]} separator, and moving all of them
            ' empties the available list.
            Assert.Equal("Census.mdb{[~]}Health.mdb", sel.diprop_GetSelectedItems)
            Assert.Equal(0, lstAvl.Items.Count)

            ' Remove All moves both files back, so the selection is empty and the available list
            ' holds two again.
            Click(Child(Of Button)(sel, "Remove All"))
            Assert.Equal("", sel.diprop_GetSelectedItems)
            Assert.Equal(2, lstAvl.Items.Count)
            ' Each move by a button tells the form, which reads the selection in its handler.
            Assert.Equal({"AVL Health.mdb", "AVL Census.mdb{[~]}Health.mdb", "SEL "}, sEvents.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SelectionList_WithoutMultiSelectKeepsOnlyTheLastChosenKey()
        Dim sel As New DI5_SelectionList.DI5_SelectionList
        Using frm As Form = Host(sel)
            Dim htTopics As New Hashtable
            htTopics.Add("Education", "Education")
            htTopics.Add("Health", "Health")
            ' With MultiSelect off, setting the selection replaces the previous one, and the name
            ' is matched against the hashtable keys regardless of case: education selects
            ' Education.
            sel.diprop_MultiSelect = False
            sel.diprop_isHashTable = True
            sel.diprop_HashTableName = htTopics
            sel.diprop_SetSelectedItems = "Health"
            sel.diprop_SetSelectedItems = "education"
            Assert.Equal("Education", sel.diprop_GetSelectedItems)
        End Using
    End Sub

    <Fact>
    Public Sub DBConnectOnline_ListsTheSavedConnectionsOfDXPref()
        Dim sBin As String = TempFolder()
        ' DX_Pref.xml in the temp bin folder holds the saved online connections under onlinedb, as
        ' keys db1.* and db2.*.
        Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(sBin, "DX_Pref.xml"))
        Dim sNames() As String = {"Regional server", "National server"}
        For i As Integer = 1 To 2
            For Each sKey As String In New String() {"name", "data_source", "data_prefix", "data_type", "uid", "pwd"}
                ' Every key gets x except data_type, which gets 4; only connection_name differs
                ' between the two connections.
                oPref.SetIniValue("onlinedb", "db" & i & "." & sKey, If(sKey = "data_type", "4", "x"))
            Next
            oPref.SetIniValue("onlinedb", "db" & i & ".connection_name", sNames(i - 1))
        Next
        oPref.Save()
        Dim dbc As New DI5_DBConnectOnline.DI5_DBConnectOnline
        Dim sPicked As New List(Of String)
        AddHandler dbc.CmbOnline_SelectedIndexChanged, Sub(s As String) sPicked.Add(s)
        ' The path and the module flag are set in the Load handler, so they are in place when Host
        ' shows the control.
        AddHandler dbc.Load, Sub(s As Object, e As EventArgs)
                                 dbc.IsDxSQl_Module = True
                                 dbc.ApplicationPath = sBin
                             End Sub
        Using frm As Form = Host(dbc)
            Dim cmb As ComboBox = dbc.GetComboOnline
            ' The combo items are DataRowViews, and an empty first row comes before the
            ' connections, which follow in file order.
            Assert.Equal(New String() {"", "Regional server", "National server"}, cmb.Items.Cast(Of Data.DataRowView)().Select(Function(r) CStr(r("DisplayText"))).ToArray())
            cmb.SelectedIndex = 2
            ' Picking the second connection raises the event with 2, which is both its place in
            ' the combo and the number of its db2 keys.
            Assert.Equal(New String() {"2"}, sPicked.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DBConnectOnline_ListsTheDatasetsOfTheChosenMySqlConnection()
        ' The database gets a unique name so that it does not collide with other runs or with the
        ' fixture's databases.
        Dim sDatabase As String = "wiz" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Using oConnection As New MySql.Data.MySqlClient.MySqlConnection("Server=127.0.0.1;Uid=devinfo;Pwd=devinfo")
            oConnection.Open()
            ' One command of three statements creates the database, switches to it and fills
            ' DB_Available_Databases with the prefixes di and sd; the names go in as parameters.
            Using oCommand As New MySql.Data.MySqlClient.MySqlCommand("CREATE DATABASE " & sDatabase & "; USE " & sDatabase & "; " & _
                    "CREATE TABLE DB_Available_Databases (AvlDB_Prefix VARCHAR(10), AvlDB_Name VARCHAR(50)); " & _
                    "INSERT INTO DB_Available_Databases VALUES (@p1, @n1), (@p2, @n2)", oConnection)
                oCommand.Parameters.AddWithValue("@p1", "di")
                oCommand.Parameters.AddWithValue("@n1", "Country data")
                oCommand.Parameters.AddWithValue("@p2", "sd")
                oCommand.Parameters.AddWithValue("@n2", "Survey data")
                oCommand.ExecuteNonQuery()
            End Using
        End Using
        Try
            Dim sBin As String = TempFolder()
            Dim oPref As New DI5_INIFile.DI5_IniFileReader(Path.Combine(sBin, "DX_Pref.xml"))
            ' The single connection db1 points at that database on the local server, with
            ' data_type 3.
            For Each sPair As String() In New String()() {New String() {"connection_name", "Local MySQL"}, New String() {"name", sDatabase}, _
                    New String() {"data_source", "127.0.0.1"}, New String() {"port", "3306"}, New String() {"data_type", "3"}, _
                    New String() {"uid", "devinfo"}, New String() {"pwd", "devinfo"}}
                oPref.SetIniValue("onlinedb", "db1." & sPair(0), sPair(1))
            Next
            oPref.Save()
            Dim dbc As New DI5_DBConnectOnline.DI5_DBConnectOnline
            Dim sPicked As New List(Of String)
            AddHandler dbc.ListOnlineDB_selection, Sub(sDb As String, sServer As String, sTag As String) sPicked.Add(sDb & "|" & sServer & "|" & sTag)
            Using frm As Form = Host(dbc)
                ' Here the flag and path are set after the control is shown but before a
                ' connection is picked.
                dbc.IsDxSQl_Module = True
                dbc.ApplicationPath = sBin
                ' Picking Local MySQL loads the two datasets listed in DB_Available_Databases.
                dbc.GetComboOnline.SelectedIndex = 1
                Assert.Equal(2, dbc.AvailabledDatabasesDataView.Count)
                ' Choosing Survey data by its text raises the selection with the dataset name, the
                ' connection number 1 and the prefix sd with an underscore added.
                dbc.lstOnlineText = "Survey data"
                Assert.Equal(New String() {"Survey data|1|sd_"}, sPicked.ToArray())
            End Using
        Finally
            Using oConnection As New MySql.Data.MySqlClient.MySqlConnection("Server=127.0.0.1;Uid=devinfo;Pwd=devinfo")
                oConnection.Open()
                Using oCommand As New MySql.Data.MySqlClient.MySqlCommand("DROP DATABASE " & sDatabase, oConnection)
                    oCommand.ExecuteNonQuery()
                End Using
            End Using
        End Try
    End Sub
End Class
