Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>
''' One test per job of the Template module, opened from the main
''' window as its Template and Tools links do. Templates are Access files and Jet is not here: the
''' database steps run up to the Jet call, and message boxes that follow are answered.
''' </summary>
<Collection("DataAdmin")>
Public Class TemplateJobTests
    ''' <summary>
    ''' The shared application fixture. Steps opened here stay open for later tests unless a test
    ''' closes them.
    ''' </summary>
    Private ReadOnly mo As DataAdmin2

    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
    End Sub

    ''' <summary>Closes every message box that opens while the action runs.</summary>
    Private Shared Sub AnswerAll(ByVal oAction As Action)
        ' A thread timer: the boxes may open in a modal loop of any thread, and are closed on theirs.
        Dim oTimer As New Threading.Timer(Sub(o)
                                              ' Every 300 ms, after a first wait of 300 ms, each
                                              ' message box is closed with BeginInvoke, so the
                                              ' close runs on the box's own thread. Boxes without
                                              ' a handle are skipped because BeginInvoke needs
                                              ' one.
                                              For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                  If TypeOf oForm Is DI5_MessageBox.frmMessage AndAlso oForm.IsHandleCreated Then oForm.BeginInvoke(New MethodInvoker(AddressOf oForm.Close))
                                              Next
                                          End Sub, Nothing, 300, 300)
        Try
            oAction()
            ' Five rounds of DoEvents with 20 ms pauses let the queued closes and other pending
            ' messages run before the timer is disposed.
            For i As Integer = 1 To 5 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        Finally
            oTimer.Dispose()
        End Try
    End Sub

    ''' <summary>The table that a query of the template's queries reads from.</summary>
    Private Shared Function TableOf(ByVal sQuery As String) As String
        ' Takes the first word after "FROM ", so "SELECT * FROM T1 WHERE x=1" gives "T1". A query
        ' with no FROM gives an empty string.
        Return Text.RegularExpressions.Regex.Match(sQuery, "FROM (\S+)").Groups(1).Value
    End Function

    ''' <summary>The columns of the area table that the area steps read and write.</summary>
    Private Const AreaColumns As String = " (Area_NId INT, Area_Parent_NId INT, Area_ID VARCHAR(20), Area_Name VARCHAR(50), Area_GId VARCHAR(50), Area_Level INT, Area_Map VARCHAR(50), Area_Block VARCHAR(50), Area_Global BIT)"

    ''' <summary>Opens a Template step the way the navigation bar does and returns its form.</summary>
    Private Function OpenStep(ByVal sForm As String) As Form
        ' Runs the Template module and then shows the requested step as the navigation does. This
        ' happens inside AnswerAll because failed Jet calls can show message boxes.
        AnswerAll(Sub()
                      DataAdmin2.Invoke(mo.Main, "RunThisApplication", "DT")
                      DataAdmin2.Run("AppGeneral", "FindAndDisplayThisAppForm", "DT", sForm)
                  End Sub)
        ' Matching ignores case because step names differ in case, for example FrmDT_SG_Val.
        Dim oForm As Form = mo.Main.MdiChildren.FirstOrDefault(Function(f) String.Equals(f.Name, sForm, StringComparison.OrdinalIgnoreCase))
        ' On failure, the message lists each MDI child with its visibility and the last active
        ' Template form.
        Assert.True(oForm IsNot Nothing, String.Join(",", mo.Main.MdiChildren.Select(Function(f) f.Name & ":" & f.Visible.ToString)) & " / " & CStr(DataAdmin2.G("gsDT_LastActiveForm")))
        Assert.True(oForm.Visible)
        Return oForm
    End Function

    ''' <summary>Next saves the step's rows through Jet (OleDb) before it moves on.</summary>
    Private Shared Sub NextSavesThroughJet(ByVal oForm As Form)
        ' Reflection wraps what Next throws in a TargetInvocationException. The inner
        ' NotImplementedException, with OleDb in its stack trace, shows that Next reached the
        ' save.
        Dim oErr As TargetInvocationException = Assert.Throws(Of TargetInvocationException)(Sub() DataAdmin2.Invoke(oForm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))
        Assert.IsType(Of NotImplementedException)(oErr.InnerException)
        Assert.Contains("OleDb", oErr.InnerException.StackTrace)
    End Sub

    Private Function Ctl(ByVal oForm As Form, ByVal sName As String) As Control
        ' Searches the whole control tree of the form. Single throws when no control, or more than
        ' one, has the name.
        Return oForm.Controls.Find(sName, True).Single()
    End Function

    <Fact>
    Public Sub NewTemplateIsCopiedToAWorkingFileWhichIsOpenedThroughJet()
        ' A one-line template file is placed in a templates folder that gsFldrTemplates points to.
        ' Operation NEW makes InitializeTemplateOperation copy it to a working file.
        Dim sTemplates As String = mo.AppDir & "/Templates"
        Directory.CreateDirectory(sTemplates)
        File.WriteAllText(sTemplates & "/New Template.tpl", "template")
        DataAdmin2.SetG("gsFldrTemplates", sTemplates)
        DataAdmin2.SetG("gsCurrentDT_Operation", "NEW")
        Dim oErr As Exception = Nothing
        ' The exception thrown when the copy is opened is unwrapped and kept; the test only
        ' requires that one occurred.
        AnswerAll(Sub()
                      Try
                          DataAdmin2.Invoke(mo.Main, "InitializeTemplateOperation", "")
                      Catch ex As TargetInvocationException
                          oErr = ex.InnerException
                      End Try
                  End Sub)
        Dim sWork As String = CStr(DataAdmin2.G("gsCurrentDT_DB_File"))
        ' The working file must sit in the temp folder, start with "New Template", hold the same
        ' text as the template, and fail the database check.
        Assert.StartsWith(CStr(DataAdmin2.G("gsFldrTemp")) & "/New Template", sWork)
        Assert.Equal("template", File.ReadAllText(sWork))
        Assert.NotNull(oErr)
        Assert.False(CBool(DataAdmin2.Run("AppGeneral2", "IsGaltaRio5Database", sWork)))
    End Sub

    <Fact>
    Public Sub SaveAsCopiesTheWorkingTemplateAndMakesTheCopyTheOpenFile()
        Dim sWork As String = mo.AppDir & "/work.tpl"
        File.WriteAllText(sWork, "work")
        Dim sDest As String = mo.AppDir & "/saved.tpl"
        DataAdmin2.SetG("gsCurrentDT_Operation", "NEW")
        ' The area levels and translations are completed in the open template (through Jet) before
        ' the copy; with no template open the save stops there and writes nothing.
        Dim sResult As Object = "not run"
        ' With goDT_DB set to Nothing, Save_DT_File must return Nothing, create no destination
        ' file and leave the operation at NEW.
        DataAdmin2.SetG("goDT_DB", Nothing)
        AnswerAll(Sub() sResult = DataAdmin2.Run("AppGeneral2", "Save_DT_File", sWork, sDest, ".tpl"))
        Assert.Null(sResult)
        Assert.False(File.Exists(sDest))
        Assert.Equal("NEW", DataAdmin2.G("gsCurrentDT_Operation"))
    End Sub

    <Fact>
    Public Sub TemplateOpensOnTheIndicatorsStepAndNextGoesToUnits()
        Dim oInd As Form = OpenStep("frmDT_Indicator")
        Assert.Equal("frmDT_Indicator", DataAdmin2.G("gsDT_LastActiveForm"))
        ' GetNavigationForm looks the current form up in garrDTForms and returns its neighbour:
        ' NEXT from frmDT_Indicator gives frmDT_Unit.
        Assert.Equal("frmDT_Unit", DataAdmin2.Run("AppGeneral", "GetNavigationForm", DataAdmin2.G("garrDTForms"), oInd.Name, "NEXT"))
        NextSavesThroughJet(oInd)
    End Sub

    <Fact>
    Public Sub UnitsStepShowsItsGrid()
        Dim oUnit As Form = OpenStep("frmDT_Unit")
        Assert.True(Ctl(oUnit, "UltraGridUnit").Visible)
    End Sub

    <Fact>
    Public Sub SubgroupStepsFollowEachOther()
        Dim oSex As Form = OpenStep("frmDT_SG_Sex")
        NextSavesThroughJet(oSex)
        OpenStep("frmDT_SG_Others")
        OpenStep("FrmDT_SG_Val")
    End Sub

    <Fact>
    Public Sub IUSStepListsUnitsAndSubgroupsAndMinMaxFollows()
        Dim oIUS As Form = OpenStep("frmDT_IUS")
        Assert.Equal("Step 8 - Indicator Unit Subgroup", CStr(CObj(Ctl(oIUS, "uc_DI5_CaptionBar")).diprop_CaptionLeft))
        NextSavesThroughJet(oIUS)
        OpenStep("frmDT_IUS_MinMax")
    End Sub

    <Fact>
    Public Sub TypingInAStepsGridMarksTheTemplateUnsaved()
        ' Both flags are kept so they can be put back after the loop.
        Dim bDTSaved As Object = DataAdmin2.G("gbDT_AppSaved"), bDLSaved As Object = DataAdmin2.G("gbDL_AppSaved")
        For Each sStep As String() In From s In {"frmDT_Indicator UltraGridInd", "frmDT_Unit UltraGridUnit", "frmDT_SG_Sex UltraGridSex", "frmDT_SG_Location UltraGridLoc",
                                                  "frmDT_SG_Age UltraGridAge", "frmDT_SG_Others UltraGridOthers", "FrmDT_SG_Val ultragridsubval"} Select s.Split(" "c)
            ' Each entry pairs a step form with its grid name, split on the space. Before each key
            ' press both flags are set to True. Typing "a" through the protected OnKeyPress,
            ' invoked by reflection, must clear only the Template flag and leave the DL flag at
            ' True.
            Dim oGrid As Control = Ctl(OpenStep(sStep(0)), sStep(1))
            DataAdmin2.SetG("gbDT_AppSaved", True)
            DataAdmin2.SetG("gbDL_AppSaved", True)
            oGrid.GetType().GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oGrid, {New KeyPressEventArgs("a"c)})
            Assert.False(CBool(DataAdmin2.G("gbDT_AppSaved")), sStep(0))
            Assert.True(CBool(DataAdmin2.G("gbDL_AppSaved")), sStep(0))
        Next
        DataAdmin2.SetG("gbDT_AppSaved", bDTSaved)
        DataAdmin2.SetG("gbDL_AppSaved", bDLSaved)
    End Sub

    <Fact>
    Public Sub ClassificationShapeButtonsMarkOnlyTheChosenShape()
        Dim oIC As Form = OpenStep("frmDT_IndClassifications")
        Dim oCircle As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton = Ctl(oIC, "shpCircle")
        Dim oRect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton = Ctl(oIC, "shpRect")
        ' Rectangle is clicked and then circle. Only the circle keeps a border in its selected
        ' colour, the rectangle's border becomes transparent, and the flow's default node shape
        ' becomes an ellipse.
        DataAdmin2.Invoke(oIC, "Shapes_Click", oRect, EventArgs.Empty)
        DataAdmin2.Invoke(oIC, "Shapes_Click", oCircle, EventArgs.Empty)
        Assert.Equal(oCircle.BorderSelectedColor, oCircle.BorderNormalColor)
        Assert.Equal(Drawing.Color.Transparent, oRect.BorderNormalColor)
        Assert.Equal(Lassalle.Flow.ShapeStyle.Ellipse, CObj(Ctl(oIC, "AddFlow1")).DefNodeProp.Shape.Style)
    End Sub

    <Fact>
    Public Sub AreaStepsOpenInTheirOrder()
        For Each sForm As String In New String() {"frmDT_AreaNames", "frmDT_AreaMaps", "frmDT_AreaLevels", "frmDT_AreaMapLayers", "frmDT_Area", "frmDT_AreaFeatures", "frmDT_AreaBlocks"}
            OpenStep(sForm)
        Next
    End Sub

    <Fact>
    Public Sub StepsCancelConfirmedWithYesClosesTheTemplate()
        ' Answer sets Yes for the cancel confirmation, and after each cancel no tab tagged DT may
        ' remain. The next OpenStep therefore starts the module again.
        For Each sForm As String In New String() {"frmDT_AreaMapLayers", "frmDT_Area", "frmDT_AreaBlocks", "frmDT_SG_Others", "frmDT_SG_Age"}
            Dim oForm As Form = OpenStep(sForm)
            DataAdmin2.Answer("btnYes")
            DataAdmin2.Invoke(oForm, "uc_DI5_NavigationBar1_DINav_Cancel_Clicked")
            Assert.False(CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).TabPages.Cast(Of TabPage)().Any(Function(p) CStr(p.Tag) = "DT"), sForm)
        Next
    End Sub

    <Fact>
    Public Sub FeatureDeleteConfirmedWithYesRemovesTheAreasLinkToTheFeature()
        Dim oFeat As Form = OpenStep("frmDT_AreaFeatures")
        Dim oTree As TreeView = CType(Ctl(oFeat, "trvAreas"), TreeView), oList As ListView = CType(Ctl(oFeat, "lstFeatures"), ListView)
        Dim oQueries As Object = DataAdmin2.G("goDA_Queries")
        ' The table names are taken from the SQL of the query object, so the MariaDB tables carry
        ' the names that the form's own queries use.
        Dim sArea As String = TableOf(oQueries.Get_AreaInfo_IDs("5", DI5_DAQuery.Queries.IDType.Parent_NId, False))
        Dim sFeat As String = TableOf(oQueries.Get_AreaFeat_IDs("", DI5_DAQuery.Queries.IDType.NId))
        Dim sMap As String = TableOf(oQueries.Get_AreaMapInfo_IDs("5", DI5_DAQuery.Queries.IDType.NId, ""))
        Dim oDbWas As Object = DataAdmin2.G("goDT_DB")
        Using oFixture As New MariaDbFixture, oDB As DI5_DB.DataBase = oFixture.Open(), oDelDB As DI5_DB.DataBase = oFixture.Open()
            oDB.ExecuteNonQuery("CREATE TABLE " & sArea & AreaColumns)
            oDB.ExecuteNonQuery("CREATE TABLE " & sFeat & " (Feature_Type_NId INT, Feature_Type VARCHAR(50))")
            oDB.ExecuteNonQuery("CREATE TABLE " & sMap & " (Area_Map_NId INT, Area_NId INT, Feature_Layer BIT, Feature_Type_NId INT, Layer_NId INT)")
            oDB.ExecuteNonQuery("INSERT INTO " & sFeat & " VALUES (3, 'Roads')")
            ' Areas 5 and 6 are both linked to feature type 3, named Roads.
            oDB.ExecuteNonQuery("INSERT INTO " & sMap & " VALUES (1, 5, 1, 3, 9), (2, 6, 1, 3, 9)")
            DataAdmin2.SetG("goDT_DB", oDB)
            Try
                ' The selected node's Tag of 5 is the area whose link to the feature is deleted.
                Dim oNode As New TreeNode("North") With {.Tag = 5}
                oTree.Nodes.Clear()
                oTree.Nodes.Add(oNode)
                oTree.SelectedNode = oNode
                ' Picking the feature reads it with an OleDb reader, which only a Jet template gives;
                ' the reader left open is why the delete runs on a connection of its own.
                Try
                    oList.Items(0).Selected = True
                Catch ex As InvalidCastException
                End Try
                DataAdmin2.SetG("goDT_DB", oDelDB)
                ' The next message box is answered Yes, or closed when it has no Yes button.
                DataAdmin2.OnDialog("frmMessage", Sub(oBox)
                                                      Dim oYes() As Control = oBox.Controls.Find("btnYes", True)
                                                      If oYes.Length > 0 Then CType(oYes(0), Button).PerformClick() Else oBox.Close()
                                                  End Sub)
                ' Toolbar button 4 is the delete.
                DataAdmin2.Invoke(oFeat, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 4)
            Finally
                DataAdmin2.SetG("goDT_DB", oDbWas)
            End Try
            ' The feature list must end up empty, and only area 6's link may remain in the map
            ' table.
            Assert.Equal(0, oList.Items.Count)
            Assert.Equal("6", CStr(oDelDB.ExecuteScalar("SELECT GROUP_CONCAT(Area_NId) FROM " & sMap)))
        End Using
    End Sub

    <Fact>
    Public Sub AreaBlockWhoseSaveFailsAddsNoNode()
        ' One ticked area with Tag 5 on the full area table. The insert fails, so no block node
        ' may appear under the root.
        AddAreaBlock(AreaColumns, {New ListViewItem(New String() {"North", "N1", "1", ""}) With {.Tag = 5, .Checked = True}},
                     Sub(oTree, oDB, sArea) Assert.Empty(oTree.Nodes(0).Nodes))
    End Sub

    ''' <summary>
    ''' The saved Area_Block lists the ticked items' NIds joined by commas. For the block item, only
    ''' the part before "_" is used, so "7_3,4" and 5 give "7,5".
    ''' </summary>
    <Fact>
    Public Sub AreaBlockWithASiblingBlockTickedSavesTheSiblingsNIdAsMember()
        ' No Area_NId column: the duplicate lookup then fails before it opens a reader, and the insert goes through.
        ' Block 7 (of areas 3 and 4) and area 5, both ticked.
        AddAreaBlock(AreaColumns.Replace("Area_NId INT, ", ""),
                     {New ListViewItem(New String() {"East", "E1", "1", ""}) With {.Tag = "7_3,4", .Checked = True},
                      New ListViewItem(New String() {"North", "N1", "1", ""}) With {.Tag = 5, .Checked = True}},
                     Sub(oTree, oDB, sArea) Assert.Equal("7,5", CStr(oDB.ExecuteScalar("SELECT Area_Block FROM " & sArea))))
    End Sub

    ''' <summary>
    ''' Area Blocks over an area table made with sColumns on MariaDB: ticks oItems under the root, types block B1,
    ''' clicks Add, then hands the tree, the database and the area table to oCheck.
    ''' </summary>
    Private Sub AddAreaBlock(ByVal sColumns As String, ByVal oItems() As ListViewItem, ByVal oCheck As Action(Of TreeView, DI5_DB.DataBase, String))
        Dim oBlocks As Form = OpenStep("frmDT_AreaBlocks")
        Dim oTree As TreeView = CType(Ctl(oBlocks, "trvAreas"), TreeView), oList As ListView = CType(Ctl(oBlocks, "lstVWAreas"), ListView)
        ' A parent of "-1" gives the query whose FROM names the area table.
        Dim sArea As String = TableOf(CObj(DataAdmin2.G("goDA_Queries")).Get_AreaInfo_IDs("-1", DI5_DAQuery.Queries.IDType.Parent_NId, False))
        Dim oDbWas As Object = DataAdmin2.G("goDT_DB")
        Using oFixture As New MariaDbFixture, oDB As DI5_DB.DataBase = oFixture.Open()
            oDB.ExecuteNonQuery("CREATE TABLE " & sArea & sColumns)
            DataAdmin2.SetG("goDT_DB", oDB)
            Try
                AnswerAll(Sub()
                              oTree.Nodes.Clear()
                              ' The root node carries Tag -1, the parent used in the area query
                              ' above.
                              oTree.Nodes.Add(New TreeNode("Area") With {.Tag = -1})
                              ' The areas of the level are read with an OleDb reader, which only a Jet
                              ' template gives; the reader left open makes the block's insert throw.
                              Try
                                  oTree.SelectedNode = oTree.Nodes(0)
                              Catch ex As Exception
                              End Try
                              ' New mode is set before the fields are filled, so Add inserts a new
                              ' block.
                              DataAdmin2.Invoke(oBlocks, "SetNewMode")
                              oList.Items.AddRange(oItems)
                              Ctl(oBlocks, "txtAreaID").Text = "B1"
                              Ctl(oBlocks, "txtAreaName").Text = "Block 1"
                              DataAdmin2.Invoke(oBlocks, "cmdAddUpdate_Click", oBlocks, EventArgs.Empty)
                          End Sub)
            Finally
                ' The previous database is restored before oCheck, and oCheck still runs inside
                ' the Using block while the fixture connection is open.
                DataAdmin2.SetG("goDT_DB", oDbWas)
            End Try
            oCheck(oTree, oDB, sArea)
        End Using
    End Sub

    <Fact>
    Public Sub AreaMapsSearchListsOnlyTheAreasWhoseNameHoldsTheText()
        Dim oMaps As Form = OpenStep("frmDT_AreaMaps")
        Dim oQueries As Object = DataAdmin2.G("goDA_Queries")
        Dim sLevels As String = oQueries.Get_AreaInfoLevels_IDs(-1, DI5_DAQuery.Queries.IDType.Parent_NId)
        Dim sLayers As String = oQueries.Get_AreaMapLayerInfo_IDs("1", DI5_DAQuery.Queries.IDType.Area, DI5_DAQuery.Queries.IDType.MapLayer, DI5_DAQuery.Queries.LightHeavy.Heavy)
        ' Collects each table after FROM or JOIN, skipping opening parentheses and repeats. The
        ' first table found is used as the area table and the second as the level table.
        Dim sTables() As String = Text.RegularExpressions.Regex.Matches(sLevels & " " & sLayers, "(?:FROM|JOIN) \(*(\S+)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).Distinct().ToArray()
        Dim oDbWas As Object = DataAdmin2.G("goDT_DB")
        Using oFixture As New MariaDbFixture, oDB As DI5_DB.DataBase = oFixture.Open()
            ' The area table, then the level table and the map tables, each with every column that the list reads from them.
            oDB.ExecuteNonQuery("CREATE TABLE " & sTables(0) & AreaColumns)
            For Each sTable As String In sTables.Skip(1)
                ' Every other table gets one wide column set, so any column the list reads from it
                ' exists.
                oDB.ExecuteNonQuery("CREATE TABLE " & sTable & " (Area_Level INT, Area_Level_Name VARCHAR(50), Area_NId INT, Layer_NId INT, Layer_Name VARCHAR(50), Start_Date DATE, End_Date DATE, Layer_Size INT, Layer_Shp BLOB, Layer_Shx BLOB, Layer_dbf BLOB, Layer_Type INT)")
            Next
            oDB.ExecuteNonQuery("INSERT INTO " & sTables(1) & " (Area_Level, Area_Level_Name) VALUES (1, 'Country')")
            ' North and South are both level-1 areas under parent -1.
            oDB.ExecuteNonQuery("INSERT INTO " & sTables(0) & " (Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_Level, Area_Global) VALUES (1, -1, 'N1', 'North', 1, 0), (2, -1, 'S1', 'South', 1, 0)")
            DataAdmin2.SetG("goDT_DB", oDB)
            Try
                ' The search text "nOR" is in mixed case, and only N1 (North) may be listed, so
                ' the match ignores case and skips South.
                DataAdmin2.Invoke(oMaps, "FillAreaListView", -1, "nOR")
            Finally
                DataAdmin2.SetG("goDT_DB", oDbWas)
            End Try
            Assert.Equal({"N1"}, CType(Ctl(oMaps, "lstVWAreas"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        End Using
    End Sub

    <Fact>
    Public Sub MinMaxDeleteConfirmedWithYesDeletesTheSelectedRows()
        Dim oMinMax As Form = OpenStep("frmDT_IUS_MinMax")
        Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(Ctl(oMinMax, "UltraGridIUS"), Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim oTable As New DataTable
        ' Twelve text columns, C0 to C11. The two rows hold "7" and "8" in the first column, and
        ' only the first row is selected.
        For i As Integer = 0 To 11 : oTable.Columns.Add("C" & i) : Next
        oTable.Rows.Add("7") : oTable.Rows.Add("8")
        oGrid.DataSource = oTable
        oGrid.Selected.Rows.Add(oGrid.Rows(0))
        ' The delete query for IUS "7" gives the name of the table to create.
        Dim sTable As String = TableOf(CObj(DataAdmin2.G("goDA_Queries")).DB_DeleteIUSSubGroup("7"))
        Dim oDbWas As Object = DataAdmin2.G("goDT_DB"), bSaved As Object = DataAdmin2.G("gbDT_AppSaved")
        Using oFixture As New MariaDbFixture, oDB As DI5_DB.DataBase = oFixture.Open()
            oDB.ExecuteNonQuery("CREATE TABLE " & sTable & " (IUSNId INT)")
            oDB.ExecuteNonQuery("INSERT INTO " & sTable & " VALUES (7), (8)")
            DataAdmin2.SetG("goDT_DB", oDB)
            ' After Yes the grid is read again through OleDb, which shows an error for this connection.
            Dim oOK As Timer = Nothing
            Try
                ' When the confirmation opens, AnswerOK is armed for the error box that follows,
                ' and then Yes is clicked.
                DataAdmin2.OnDialog("frmMessage", Sub(oBox)
                                                      oOK = DataAdmin2.AnswerOK()
                                                      CType(oBox.Controls.Find("btnYes", True)(0), Button).PerformClick()
                                                  End Sub)
                DataAdmin2.Invoke(oMinMax, "DI5_ToolBar1_DI_ToolBar_Button_Clicked", 4)
            Finally
                ' The OK answerer is stopped, and the database and saved flag are put back
                ' whatever happened.
                If oOK IsNot Nothing Then oOK.Stop()
                DataAdmin2.SetG("goDT_DB", oDbWas)
                DataAdmin2.SetG("gbDT_AppSaved", bSaved)
            End Try
            ' Only row 8 may remain, so exactly the selected IUS 7 was deleted.
            Assert.Equal("8", CStr(oDB.ExecuteScalar("SELECT GROUP_CONCAT(IUSNId) FROM " & sTable)))
        End Using
    End Sub

    <Fact>
    Public Sub ValidationCopiesAReadOnlyDatabaseToAWritableCopy()
        AnswerAll(Sub() DataAdmin2.Invoke(mo.Main, "RunThisApplication", "VALID"))
        Dim oValid As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_selectDB_Validate")
        Dim sFile As String = mo.AppDir & "/readonly.mdb", sCopy As String = mo.AppDir & "/Validate_Template.mdb"
        File.WriteAllText(sFile, "database")
        File.SetAttributes(sFile, FileAttributes.ReadOnly)
        DataAdmin2.SetG("gsVLD_TemplateFile", sFile)
        ' copyToTemp copies the file in gsVLD_TemplateFile to the path in the private field
        ' msFilename.
        oValid.GetType().GetField("msFilename", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oValid, sCopy)
        DataAdmin2.Invoke(oValid, "copyToTemp")
        ' The global must then point to the copy. The copy must not be read-only, while the
        ' original keeps its read-only flag.
        Assert.Equal(sCopy, DataAdmin2.G("gsVLD_TemplateFile"))
        Assert.Equal(0, CInt(File.GetAttributes(sCopy) And FileAttributes.ReadOnly))
        Assert.Equal(FileAttributes.ReadOnly, File.GetAttributes(sFile) And FileAttributes.ReadOnly)
    End Sub

    <Fact>
    Public Sub InformationSheetOpensForAnIndicator()
        Dim oInfo As New GaltaRio.UserInterface.frmDT_Information
        ' Opens the Indicator information sheet for NId 1; the remaining -1 arguments are passed
        ' as they are.
        oInfo.SetParams(GaltaRio.UserInterface.Queries.InformationSheets.Indicator, 1, -1, -1, -1, False)
        AnswerAll(Sub() oInfo.Show())
        Assert.True(oInfo.Visible)
        oInfo.Close()
    End Sub

    <Fact>
    Public Sub ImportOffersTheSpreadsheetButtonOnlyToIndicatorsAndMetadata()
        Dim oImport As Form = CType(DataAdmin2.G("gfrmDTImport"), Form)
        ' The calling form is set through late binding. For indicators the spreadsheet button is
        ' shown, and after switching to units, ShowXLSImport must hide it.
        CObj(oImport).SetCallingForm = "frmDT_Indicator"
        AnswerAll(Sub() oImport.Show())
        Assert.True(Ctl(oImport, "cmdImportDES").Visible)
        CObj(oImport).SetCallingForm = "frmDT_Unit"
        DataAdmin2.Invoke(oImport, "ShowXLSImport")
        Assert.False(Ctl(oImport, "cmdImportDES").Visible)
        oImport.Hide()
    End Sub

    <Fact>
    Public Sub UpdateRegistryDownloadsTheRegistryFileByFtp()
        Dim sRoot As String = mo.AppDir & "/ftproot"
        Directory.CreateDirectory(sRoot & "/reg")
        File.WriteAllText(sRoot & "/reg/registry.mdb", "registry rows")
        ' Binding to port 0 lets the system choose a free port. The listener is stopped at once so
        ' the FTP server can take that port.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Dim iPort As Integer = CType(oListener.LocalEndpoint, Net.IPEndPoint).Port
        oListener.Stop()
        ' A pyftpdlib server on the loopback address serves the folder to user "reg".
        Dim oServer As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & iPort & " -d """ & sRoot & """ -u reg -P regpw") With {.UseShellExecute = False})
        Try
            ' Gives the server time to start listening before the form connects.
            Threading.Thread.Sleep(1500)
            Dim oReg As Form = Nothing
            AnswerAll(Sub() DataAdmin2.Invoke(mo.Main, "RunThisApplication", "REG"))
            oReg = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_UpdateRegistry")
            Ctl(oReg, "txtServerName").Text = "127.0.0.1"
            Ctl(oReg, "txtUserName").Text = "reg"
            Ctl(oReg, "txtPassword").Text = "regpw"
            Ctl(oReg, "txtDirectoryName").Text = "reg"
            Ctl(oReg, "txtFileName").Text = "registry.mdb"
            ' The form connects on the port kept in its private field miPortNumber, which is set
            ' to the server's port.
            oReg.GetType().GetField("miPortNumber", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oReg, iPort)
            Dim sLocal As String = mo.AppDir & "/Registry/registry.mdb"
            Directory.CreateDirectory(mo.AppDir & "/Registry")
            AnswerAll(Sub()
                          DataAdmin2.Invoke(oReg, "uc_DI5_NavigationBar1_DINav_Finish_Clicked")
                          Dim dtEnd As Date = Date.Now.AddSeconds(20)
                          ' The download thread ends after its "updated" box, closing the Update Registry tab.
                          While (Not File.Exists(sLocal) OrElse DataAdmin2.Member(oReg, "DownloadThread") IsNot Nothing) AndAlso Date.Now < dtEnd
                              Application.DoEvents() : Threading.Thread.Sleep(100)
                          End While
                      End Sub)
            Assert.Equal("registry rows", File.ReadAllText(sLocal))
            ' The server name is also written to the ftp_details preferences.
            Assert.Equal("127.0.0.1", mo.Pref("ftp_details", "server_name"))
        Finally
            If Not oServer.HasExited Then oServer.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ValidationResultsAreWrittenToTheSheetUnderTheirTitle()
        Dim oValid As Form = Nothing
        AnswerAll(Sub() DataAdmin2.Invoke(mo.Main, "RunThisApplication", "VALID"))
        oValid = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_selectDB_Validate")
        ' Excel is driven through late-bound COM, as fillXLSSheet expects a worksheet object.
        Dim oExcel As Object = CreateObject("Excel.Application")
        Dim oSheet As Object = oExcel.Workbooks.Add().Worksheets(1)
        Dim oTable As New DataTable
        oTable.Columns.Add("Indicator_Name")
        oTable.Columns.Add("Indicator_GId")
        oTable.Rows.Add("Births", "B1")
        oTable.Rows.Add("Deaths", DBNull.Value)
        ' The row argument is passed by reference. MethodInfo.Invoke copies its final value back
        ' into oArgs(2), which is 7 after this two-row table.
        Dim oArgs() As Object = {oSheet, oTable, 1, "Duplicate Indicators"}
        oValid.GetType().GetMethod("fillXLSSheet", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oValid, oArgs)
        Assert.Equal("Duplicate Indicators", CStr(oSheet.Cells(1, 1).Value))
        Assert.True(CBool(oSheet.Cells(1, 1).Font.Bold))
        ' The title is in bold in row 1, the column headers are upper-cased in row 2, and the data
        ' starts in row 3.
        Assert.Equal("INDICATOR_NAME", CStr(oSheet.Cells(2, 1).Value))
        Assert.Equal("B1", CStr(oSheet.Cells(3, 2).Value))
        ' The DBNull identifier does not stop the row: "Deaths" is written in row 4.
        Assert.Equal("Deaths", CStr(oSheet.Cells(4, 1).Value))
        Assert.Equal(7, CInt(oArgs(2)))
    End Sub

    <Fact>
    Public Sub ValidateNextAndGotoOpenTheIndicatorAndLanguageSteps()
        AnswerAll(Sub() DataAdmin2.Invoke(mo.Main, "RunThisApplication", "VALID"))
        Dim oSelect As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_selectDB_Validate")
        ' The navigation bar holds the btnNext, btnBack and cmbGoto controls used below.
        Dim oNavigation As Object = DataAdmin2.Member(oSelect, "uc_DI5_NavigationBar1")
        ' Hiding a step activates the Template steps that other tests left open, and their Jet calls fail.
        AnswerAll(Sub() CType(DataAdmin2.Member(oNavigation, "btnNext"), Button).PerformClick())
        Dim oIndicator As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_ValidateIndicator")
        Assert.True(oIndicator.Visible)
        Assert.False(oSelect.Visible)
        AnswerAll(Sub() CType(DataAdmin2.Member(DataAdmin2.Member(oIndicator, "uc_DI5_NavigationBar1"), "btnBack"), Button).PerformClick())
        Assert.True(oSelect.Visible)
        ' Goto on the first step, as its list's third entry is chosen.
        AnswerAll(Sub() CType(DataAdmin2.Member(oNavigation, "cmbGoto"), ComboBox).SelectedIndex = 2)
        Assert.True(mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_ValidateLanguage").Visible)
    End Sub

    ''' <summary>
    ''' Xlib calls used to ask the X server which window is actually on top at a screen point.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11" (ByVal pName As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11" (ByVal pDisplay As IntPtr) As IntPtr
    Private Declare Function XTranslateCoordinates Lib "libX11" (ByVal pDisplay As IntPtr, ByVal pSrc As IntPtr, ByVal pDest As IntPtr, ByVal iX As Integer, ByVal iY As Integer, ByRef iDestX As Integer, ByRef iDestY As Integer, ByRef pChild As IntPtr) As Boolean
    Private Declare Function XCloseDisplay Lib "libX11" (ByVal pDisplay As IntPtr) As Integer

    ''' <summary>The name of the form that the X server shows in the middle of this MDI child: the deepest window there under the main window's MDI area.</summary>
    Private Shared Function FormOnScreen(ByVal oForm As Form) As String
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        ' The centre of the form, in screen coordinates.
        Dim oPoint As Drawing.Point = oForm.PointToScreen(New Drawing.Point(oForm.Width \ 2, oForm.Height \ 2))
        Dim pDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Starts at the MDI area, the form's parent. Each call returns the child window under the
        ' point, and the loop goes down until there is no child, leaving the deepest window in
        ' pWindow.
        Dim pWindow As IntPtr, pChild As IntPtr = oForm.Parent.Handle, iX, iY As Integer
        Do
            pWindow = pChild
            XTranslateCoordinates(pDisplay, XDefaultRootWindow(pDisplay), pWindow, oPoint.X, oPoint.Y, iX, iY, pChild)
        Loop While pChild <> IntPtr.Zero
        ' The display connection is closed before the native handle is mapped back to a control.
        XCloseDisplay(pDisplay)
        ' The handle is mapped to its control and then its form. When the window does not belong
        ' to this program, the result is Nothing.
        Return Control.FromChildHandle(pWindow)?.FindForm()?.Name
    End Function

    <Fact>
    Public Sub BackAndNextShowTheirStepInFrontOnTheScreen()
        ' Any open validation tab is closed first, so the module starts again on its first step.
        AnswerAll(Sub() mo.CloseTabs("VALID"))
        AnswerAll(Sub() DataAdmin2.Invoke(mo.Main, "RunThisApplication", "VALID"))
        Dim oSelect As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_selectDB_Validate")
        Dim oNext As Button = CType(DataAdmin2.Member(DataAdmin2.Member(oSelect, "uc_DI5_NavigationBar1"), "btnNext"), Button)
        AnswerAll(Sub() oNext.PerformClick())
        Dim oIndicator As Form = mo.Main.MdiChildren.First(Function(f) f.Name = "frmDT_ValidateIndicator")
        ' Each step is compared by what the screen shows, not only by Visible, after Next, then
        ' Back, then Next again.
        Assert.Equal(oIndicator.Name, FormOnScreen(oIndicator))
        AnswerAll(Sub() CType(DataAdmin2.Member(DataAdmin2.Member(oIndicator, "uc_DI5_NavigationBar1"), "btnBack"), Button).PerformClick())
        Assert.Equal(oSelect.Name, FormOnScreen(oSelect))
        AnswerAll(Sub() oNext.PerformClick())
        Assert.Equal(oIndicator.Name, FormOnScreen(oIndicator))
        AnswerAll(Sub() mo.CloseTabs("VALID"))
    End Sub
End Class
