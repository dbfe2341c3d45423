' Shows the area levels of the data tab database in a grid where the ID column is hidden and the
' level column is read-only, and writes grid edits back to the database. Each time the form is
' activated it reloads language texts and fonts, makes sure default area levels exist, refills a
' new dataset and adapter, and sets up the toolbar. Row edits, row deletions and the Save button
' all write through UpdateFormRecords, which uses the adapter and dataset from the most recent
' load. A load must therefore run before any update. An import routine copies unit records from
' another Access database and then reloads the grid.
#Region "Imports"

Imports DI5_MessageBox
Imports DI5_ToolBar.clsButton
Imports DI5_NavigationBar

Imports DI5_ToolBar

'Import Data Component
Imports system.data.OleDb	'Provides access to Ole database (Access, SQL,..)

#End Region

Public Class frmDT_AreaLevels
    Inherits RTLForm
#Region "Private Variables"
    ''' <summary>
    ''' Replaced on every load together with moDA_Level, and UpdateFormRecords uses both, so the two
    ''' must always come from the same load.
    ''' </summary>
    Private moDS_Level As DataSet
    Private moDA_Level As System.Data.OleDb.OleDbDataAdapter
    Private cmd_level As System.Data.OleDb.OleDbCommandBuilder
    Private moDA_SrcQueries As DI5_DAQuery.Queries
    Private mLevelText As String = ""
    Private mLevelName As String = ""
    Private bFlag As Boolean = False
    Private iCurCol As Int32
    'Name of the area level table in the dataset
    Private Const DATA_SET_TBL_NAME As String = "AreaLevel"

    ''' <summary>
    ''' Column positions in band 0 of the grid, assuming the area level query returns the ID, level
    ''' and level name in that order.
    ''' </summary>
    Private Const TOTAL_COLS As Int32 = 3
    Private Const COL_NID As Int32 = 0
    Private Const COL_LEVEL As Int32 = 1
    Private Const COL_LEVEL_NAME As Int32 = 2

#End Region

    ''' <summary>
    ''' RTL is applied to the form first, and then the toolbar, navigation bar and caption bar take
    ''' the same global gbRTL state.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'None of translatable controls support RTL property by themself.
        'Therefore we are doing RTL conversion manually.
        AppGeneral2.SetRTL(Me, True)

        'Set Toolbar & NavigationBar as per RTL State
        DI5_ToolBar1.diprop_RTL = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL

    End Sub

#Region "Form Events"

    ''' <summary>
    ''' Runs on every activation, so grid data is re-read each time the form comes back into focus.
    ''' ApplyUserPreferences must run before GetLevels because it fills mLevelText and mLevelName,
    ''' which SetGridAppearence uses as column captions.
    ''' </summary>
    Private Sub frmDT_AreaLevels_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
        GetLevels()
        SetToolBar()
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        'Find and display next DataTab form
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "NEXT")))
    End Sub
    'handles Cancel Click event of navigation bar
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Only a Yes answer closes the current tab; No leaves the form as it is.
        If ShowMsg(MessageStrings.Confirm_to_exit, _
            DI5_MessageBox.frmMessage.Msg_IconType.Question, _
            DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, _
            True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then

            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)

        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        'find and display previous DataTab form
        FindAndDisplayThisAppForm("DT", CStr(GetNavigationForm(garrDTForms, Me.Name, "PREV")))
    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' Finds and displays selected form
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub
#End Region

#Region "ToolBar Events"
    'Handle Click event of toolbar
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Cleared for every button, including those whose case does nothing.
        gbDT_AppSaved = False
        'Find which button clicked
        Select Case iButtonLocation

            'New button
            Case DI5_ToolBar.clsButton.ButtonTypes.New_button
                'Open Office Direct Import Application
            Case DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_OfficeDirectImport
                'Save button 
            Case DI5_ToolBar.clsButton.ButtonTypes.Save_button
                ' Pending grid changes are written to the database before the application save.
                UpdateFormRecords()
                gfrmMain.SaveDTApp(False)
                'Delete button
            Case DI5_ToolBar.clsButton.ButtonTypes.Delete_button
                DeleteRow(UltraGridLevel, moDS_Level, DATA_SET_TBL_NAME, "", True)

                'Import Button
            Case DI5_ToolBar.clsButton.ButtonTypes.Import_button
                'Export Button
            Case DI5_ToolBar.clsButton.ButtonTypes.Export_button
                'Print Button
            Case DI5_ToolBar.clsButton.ButtonTypes.Print_button
                ' An empty grid has nothing to print, so the branch exits before the cursor is
                ' changed.
                If UltraGridLevel.Rows.Count = 0 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ExportData.ExportDataValues(UltraGridLevel, ExportData.DI5ExportType.PDF, "", True, Nothing, "", ExportData.TranslationType.None, "")
                Me.Cursor = Cursors.Default

                'Help Button
            Case DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_Assistant
                'Office Export Types
            Case DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_Advance_Export
                If UltraGridLevel.Rows.Count = 0 Then Exit Sub
                ' The options dialog is modal; Refresh repaints the form behind it before the
                ' export starts, and the dialog is disposed whether or not it was cancelled.
                Dim ofrmExportOptions As New frmExportOptions
                ofrmExportOptions.ShowDialog()
                Me.Refresh()
                If Not ofrmExportOptions.IsCanceled Then
                    Me.Cursor = Cursors.WaitCursor
                    ExportData.ExportDataValues(UltraGridLevel, ofrmExportOptions.GetExportOption, "", True, Nothing, "", ExportData.TranslationType.None, "")
                    Me.Cursor = Cursors.Default
                End If
                ofrmExportOptions.Dispose()
                'Metadata Button
            Case DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_MetaData
        End Select
    End Sub
#End Region

#Region "Grid Events"
    'AfterRowUpdate event of grid
    Private Sub UltraGridlevel_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridLevel.AfterRowUpdate
        ' Each committed row edit is written to the database at once, not held until Save.
        UpdateFormRecords()

    End Sub

    'Handle AfterRowDeleted event of ultragrid
    Private Sub UltraGridLevel_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridLevel.AfterRowsDeleted
        UpdateFormRecords()
    End Sub

    'Handle BeforeRowsDeleted event of UltraGrid
    'Cancel the prompt message showing by the grid.
    Private Sub UltraGridLevel_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles UltraGridLevel.BeforeRowsDeleted
        ' Turns off the grid's own delete confirmation prompt.
        e.DisplayPromptMsg = False
    End Sub

#End Region
    'the method will Apply User Selected Preferences i.e. Font(Type & Size)
    Public Sub ApplyUserPreferences()

        AppGeneral2.ApplyFont(Me)

        ' The language file supplies every translated caption below; the reference is released at
        ' the end.
        Dim oXml As Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
        'Load form title
        Me.Text = "Template - Manage Area Levels"

        ' Load Caption Bar Text
        uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(oXml, "DT_STEP_13")
        uc_DI5_CaptionBar.diprop_CaptionRight = ""

        AppGeneral.SetToolBarText(oXml, DI5_ToolBar1)
        SetToolBar()

        ' The form list is given to the navigation bar before its texts are set.
        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        AppGeneral.SetNavigationBarText(oXml, uc_DI5_NavigationBar1)
        ' Stored for SetGridAppearence, which applies them as column headers after each load.
        mLevelText = AppGeneral2.GetLngStringValue(oXml, "LEVEL")
        mLevelName = AppGeneral2.GetLngStringValue(oXml, "LEVEL_NAME")
        oXml = Nothing
    End Sub

    'Function is used to get the area levels from DBMS and fill them into dataset. 
    Private Sub GetLevel()

        ' Same load as GetLevels but without creating default levels, error handling or layout
        ' suspension; ApplyImportValues calls it to refresh the grid after an import.
        moDS_Level = New DataSet
        moDA_Level = New OleDbDataAdapter(CStr(goDA_Queries.Get_Area_Level("")), goDT_DB.GetConnection)
        moDA_Level.Fill(moDS_Level, DATA_SET_TBL_NAME)

        SetUltraGrid(Me.UltraGridLevel, False)
        UltraGridLevel.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        UltraGridLevel.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        UltraGridLevel.DataSource = moDS_Level.Tables(DATA_SET_TBL_NAME)
        SetGridAppearence()


    End Sub

    Private Sub GetLevels()

        Try

            SuspendLayout()

            ' If the default levels cannot be created, the method stops and the previous dataset
            ' and grid binding stay in place.
            If AppGeneral2.CreateDefaultAreaLevels() = False Then
                Exit Sub
            End If

            ' A new dataset and adapter replace the old ones on every load.
            moDS_Level = New DataSet

            With moDS_Level
                moDA_Level = New OleDbDataAdapter(CStr(goDA_Queries.Get_Area_Level("")), goDT_DB.GetConnection)
                moDA_Level.Fill(moDS_Level, DATA_SET_TBL_NAME)

                ' Deleting and adding rows are turned off, so users can only edit the cells of
                ' existing rows.
                SetUltraGrid(Me.UltraGridLevel, False)
                UltraGridLevel.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                UltraGridLevel.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
                UltraGridLevel.DataSource = .Tables(DATA_SET_TBL_NAME)
            End With
            ' Runs after the data source is bound, because band 0 only has columns once the table
            ' is attached.
            SetGridAppearence()

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' In Finally so layout resumes even after an exception or the early Exit Sub.
            ResumeLayout()
        End Try
    End Sub
    'Function Sets the Area Level Grid Appearence
    Private Sub SetGridAppearence()
        With UltraGridLevel
            .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
            .DisplayLayout.Bands(0).Columns(COL_LEVEL).Hidden = False
            ' Only the level name column stays editable; both visible columns are 101 pixels wide.
            .DisplayLayout.Bands(0).Columns(COL_LEVEL).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .DisplayLayout.Bands(0).Columns(COL_LEVEL_NAME).Hidden = False
            .DisplayLayout.Bands(0).Columns(COL_LEVEL_NAME).Width = 101
            .DisplayLayout.Bands(0).Columns(COL_LEVEL).Width = 101
            .DisplayLayout.Bands(0).Columns(COL_LEVEL_NAME).Header.Caption = mLevelName
            .DisplayLayout.Bands(0).Columns(COL_LEVEL).Header.Caption = mLevelText
        End With
    End Sub
    '' function sets the toolbar as per the selection
    Private Sub SetToolBar()
        With DI5_ToolBar1
            ' Save, Print and advanced export are not disabled here; diMet_LoadToolBarButtons
            ' applies the enable flags.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_OfficeDirectImport, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.diTbarBtn_Assistant, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

    'The sub is used to update the Dataset changes to dataBase. 
    Public Sub UpdateFormRecords()

        ' Works only after GetLevels or GetLevel has created the adapter and dataset.
        UpdateRecords(moDA_Level, moDS_Level, DATA_SET_TBL_NAME)
    End Sub

#Region "Import Methods"
    Public Sub ApplyImportValues()
        ' A count of -1 means every item was selected and zero means none, so with no selection
        ' nothing is imported and the grid is not reloaded.
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            Call InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            ' Reloads the grid so the imported records appear.
            GetLevel()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        'Importing the units from the source database.

        Dim dtSource As DataTable
        Dim icounter As Integer
        Dim iIDcounter As Integer
        ' The source is opened as an Access database at the path chosen in the import dialog.
        Dim oSrc_DB As New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sSrc_DBName, "YOUR_DB_PASSWORD", "", "")

        moDA_SrcQueries = New DI5_DAQuery.Queries
        ' The prefix and language make the queries read the source database's own tables.
        moDA_SrcQueries.TablePrefix = sDGPrefix
        moDA_SrcQueries.Language = AppGeneral.gsAppLngCode
        ' Only "UNIT" imports anything; other selection types go straight to disposing the source
        ' connection.
        Select Case sSelectionFor

            Case "UNIT"
                Try
                    ' For -1, an empty ID list is passed, which requests all units; otherwise only
                    ' the selected IDs are fetched.
                    If iSelectionCount = -1 Then
                        dtSource = oSrc_DB.ExecuteDataset(moDA_SrcQueries.Get_UnitInfo_IDs("", DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                    Else
                        dtSource = oSrc_DB.ExecuteDataset(moDA_SrcQueries.Get_UnitInfo_IDs(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId)).Tables(0)
                    End If
                    With dtSource.Rows
                        ' The bar range is 0 to Count, and the loop sets values from 0 to Count-1.
                        ' For example, with 5 units the bar ends at 4 and is then hidden.
                        SetProgressbar(0, .Count)
                        For icounter = 0 To .Count - 1
                            ' Each source row gives the unit's name, GId and global flag to
                            ' CreateUnit; the remaining arguments are empty defaults.
                            iIDcounter = Import_LookIn.CreateUnit(.Item(icounter)("Unit_Name").ToString, .Item(icounter)("Unit_GId").ToString, CBool(.Item(icounter)("unit_Global")), Nothing, Nothing, 0, Nothing, Nothing)
                            goStatusBar.progressBar.Value = icounter
                        Next
                        goStatusBar.progressBar.Visible = False
                    End With
                    dtSource.Dispose()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
        End Select
        ' Runs after the Select whatever its outcome, because errors inside the UNIT case are
        ' caught there.
        oSrc_DB.Dispose()
        moDA_SrcQueries = Nothing
    End Sub
#End Region

 
End Class
