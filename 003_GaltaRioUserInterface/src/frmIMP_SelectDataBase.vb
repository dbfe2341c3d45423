' Lets the user pick a template (.tpl) or database (.mdb) as the import target, then fills that
' target from the source files chosen on the earlier step. A folder comes from the MRU combo or
' the browse button, and the file comes from the selection list. A move forward, by Next or by
' jumping to a later step, calls Process whenever no target connection is open. Process copies the
' chosen file to a working path and opens it (ConnectDatabase, then ChangeDatabase), builds the
' temporary tables and disposes the later wizard forms. It then imports through linked Access
' tables, Excel automation or XML data sets, writing rows through SaveData (staging) or
' SaveMainData (final tables). Shared state lives in AppGeneral globals, and Removeconnection
' clears the connection so the next forward move imports again.
Option Explicit On

Imports System.IO

Public Class frmIMP_SelectDataBase

#Region "Varibles and Constants"
    ''' <summary>
    ''' Reset to empty on every combo change, then rebuilt as the combo folder, a forward slash and
    ''' the selection list's selected item; a failing rebuild leaves it empty.
    ''' </summary>
    Dim mFilePath As String
    ''' <summary>
    ''' Separates the two halves of the values cached in mhshSGTable and mAreaTable, which are
    ''' stored as "NId&lt;TAB&gt;found flag"; for example "25" &amp; vbTab &amp; "True" splits back
    ''' into 25 and True.
    ''' </summary>
    Const msSplitvariable As String = vbTab
    ''' <summary>
    ''' Time period text to TimePeriod NId, filled by Import_XLS; its Count becomes the time log
    ''' figure at the end of the Excel import.
    ''' </summary>
    Private mTimeTable As Hashtable
    ''' <summary>
    ''' Area id (gid) to "NId&lt;TAB&gt;found flag"; unknown gids are cached with NId -1 and False
    ''' so later rows skip the database lookup.
    ''' </summary>
    Private mAreaTable As Hashtable
    ''' <summary>
    ''' Source name to source NId, filled by Import_XLS; its Count becomes the source log figure at
    ''' the end of the Excel import.
    ''' </summary>
    Private mSourceTable As Hashtable
    ''' <summary>
    ''' Footnote text to footnote NId, so each distinct footnote is looked up or inserted once per
    ''' Excel import.
    ''' </summary>
    Private mFootnoteTable As Hashtable
    ''' <summary>
    ''' Subgroup text (not gid) to "NId&lt;TAB&gt;found flag"; unmatched subgroups are cached as -1
    ''' and False.
    ''' </summary>
    Private mhshSGTable As Hashtable
    ''' <summary>
    ''' Skip-log entries are built as file path, this separator, row index, then sepratorNode; for
    ''' example "book.xls{{~}}3{{*}}" means row 3 of the data block, which is sheet row 13.
    ''' </summary>
    Const sepratorFile As String = "{{~}}"
    ''' <summary>
    ''' Ends each skip-log entry; area-not-found entries carry a third field (the area gid) before
    ''' it.
    ''' </summary>
    Const sepratorNode As String = "{{*}}"
#End Region

    ''' <summary>
    ''' Right-to-left mirroring of the form, bars, selection list and combo is applied only when
    ''' gbRTL is set; otherwise the designer layout stays as is.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If AppGeneral.gbRTL Then
            AppGeneral2.SetRTL(Me, True)
            uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
            DI5_SelectionList1.diprop_RTL = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(DI5_SelectionList1)
            PCombo.Mirrored = AppGeneral.gbRTL
            AppGeneral2.SetRightToLeft(PCombo)
        End If

    End Sub

#Region "form Events"

    ''' <summary>
    ''' Runs on every activation, so captions, fonts and the navigation bar's form list are reloaded
    ''' from the language file each time the form comes back to the front; multi-select is forced
    ''' off again because only one target file may be chosen.
    ''' </summary>
    Private Sub frmIMP_SelectDataBase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
      ApplyUserPreferences()
      DI5_SelectionList1.diprop_MultiSelect = False
    End Sub

    ''' <summary>
    ''' Sets up a fresh session for this step: empty caches, no leftover mapping file, template mode
    ''' selected, toolbar reduced to the mapping browse button, and Finish disabled.
    ''' </summary>
    Private Sub frmIMP_SelectDataBase_Load(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles MyBase.Load
      initHashTable()
      ' The mapping file lives in the temp folder; the toolbar browse button copies a user-chosen
      ' XML file over this path.
      AppGeneral.gsIMPMappingFile = AppGeneral.gsFldrTemp & "/ImpMapping.xml"
      ' A failed delete of the old mapping file is shown to the user, but loading continues.
      Try
        If File.Exists(AppGeneral.gsIMPMappingFile) Then
          File.Delete(AppGeneral.gsIMPMappingFile)
        End If
      Catch ex As Exception
        AppGeneral.ShowErrorMessage(ex)
      End Try

      ' Template mode is forced on here, so the test that follows always takes the .tpl branch at
      ' load; the database branch mirrors what RdDatabase_Click does later.
      Rdtemplate.Checked = True
      AppGeneral.gbIMP_SelectedDatabase = False
      DI5_SelectionList1.diprop_MultiSelect = False
      If Rdtemplate.Checked Then
        DI5_SelectionList1.diprop_Extension = ".tpl"
        AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_TEMPLATES, cmbFile)
      ElseIf RdDatabase.Checked Then
        DI5_SelectionList1.diprop_Extension = ".mdb"
        AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, cmbFile)
      End If

      AppGeneral.disableAllToolBarButtons(DI5_ToolBar1)
      setToolBarButtons(DI5_ToolBar1)
      ' Disable Finish button initially
      uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub
#End Region

    ''' <summary>
    ''' A folder change records the folder in the MRU list of the current mode and points the
    ''' selection list at it; a bad folder raises from diprop_Address and is reported as an invalid
    ''' file selection.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
      mFilePath = ""
      If Rdtemplate.Checked Then
        DI5_SelectionList1.diprop_Extension = ".tpl"
        AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_TEMPLATES, cmbFile.Text, cmbFile, False)
      ElseIf RdDatabase.Checked Then
        DI5_SelectionList1.diprop_Extension = ".mdb"
        AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, cmbFile.Text, cmbFile, False)
      Else
        ' With neither radio button checked the list and MRU are left untouched and mFilePath
        ' stays empty.
        Exit Sub
      End If

      Try
        DI5_SelectionList1.diprop_Address = cmbFile.Text
        mFilePath = cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems
      Catch ex As Exception
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
      End Try
    End Sub

    ''' <summary>
    ''' Switching to database mode reloads the combo from the database MRU list, sets the global
    ''' flag read by later steps, filters the list to .mdb files and reloads it from the combo's
    ''' current folder.
    ''' </summary>
    Private Sub RdDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdDatabase.Click
      AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, cmbFile)
      AppGeneral.gbIMP_SelectedDatabase = True
      DI5_SelectionList1.diprop_Extension = ".mdb"
      DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    ''' <summary>
    ''' Template counterpart of RdDatabase_Click: loads the template MRU list, clears the global
    ''' database flag and filters the list to .tpl files.
    ''' </summary>
    Private Sub RdTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdtemplate.Click
      AppGeneral2.GetMRU(AppGeneral2.MRU_KEY.MRU_TEMPLATES, cmbFile)
      AppGeneral.gbIMP_SelectedDatabase = False
      DI5_SelectionList1.diprop_Extension = ".tpl"
      DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    ''' <summary>
    ''' A new selection drops the open target connection, so the next move forward imports again. A
    ''' file that fails IsGaltaRio5Database is deselected and gsIMP_Path is cleared.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
      Removeconnection()
      ' These flags are left for the later wizard steps; the path built below is what
      ' ConnectDatabase later copies into the working file.
      AppGeneral.gbIMP_Process = True
      AppGeneral.gbIMP_ChangeSelectionFile = False
      ' The path is the combo folder, a forward slash and the selected file name, for example
      ' folder "C:\Data" and item "a.tpl" give "C:\Data/a.tpl".
      AppGeneral.gsIMP_Path = cmbFile.Text & "/" & DI5_SelectionList1.diprop_GetSelectedItems
      If AppGeneral2.IsGaltaRio5Database(AppGeneral.gsIMP_Path) = False Then
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        ' Clearing the selection makes ConnectDatabase return False on its empty-selection check,
        ' so Process cannot go on with the rejected file.
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        AppGeneral.gsIMP_Path = ""
        Exit Sub
      End If
    End Sub

    ''' <summary>
    ''' A double-click on the selected side only drops the open connection and resets the change
    ''' flag; gsIMP_Path keeps its last value.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickSEL() Handles DI5_SelectionList1.DoubleClickSEL
      Removeconnection()
      AppGeneral.gbIMP_ChangeSelectionFile = False
    End Sub

#Region "Processing Function"
    ''' <summary>
    ''' Runs the import for the selected target. It opens a working copy, builds the temporary
    ''' tables, disposes later wizard forms, resets caches and skip logs, and picks the import by
    ''' source type. It returns False only when no source file is chosen or no target is opened;
    ''' errors inside the import routines are shown and still return True.
    ''' </summary>
    Private Function Process() As Boolean
      Process = True

      ' gsExcelfilePath holds the source files from the previous step, joined by "{[~]}"; an empty
      ' value means none were chosen, so the user is sent back to frmimp_selectfile.
      If (AppGeneral.gsExcelfilePath.Length = 0) Then
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        DI5_SelectionList1.diprop_ClearSelectedItems = True
        AppGeneral.FindAndDisplayThisAppForm("IMP", "frmimp_selectfile")
        Return False
      End If

      Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
      ' ConnectDatabase returns False for an empty selection or a failed copy; the cursor is reset
      ' before the warning so it is not left as a wait cursor.
      If Not ConnectDatabase() Then
        Me.Cursor = System.Windows.Forms.Cursors.Default
        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Return False
      End If
      ' Stored as text in the current culture's date format for later display.
      AppGeneral.gsIMP_StartTime = DateTime.Now.ToString
      ' Order matters: CreateTempTables needs the connection ConnectDatabase just opened, and
      ' RemoveForms disposes the later steps so they are rebuilt from the new import rather than
      ' showing data from an earlier one.
      CreateTempTables()
      RemoveForms()
      initHashTable()
      ' The skip logs are emptied so that the entries written by this run are the only ones
      ' reported.
      AppGeneral.gsAreaskiped = ""
      AppGeneral.gsSubskiped = ""
      AppGeneral.gsTimeskiped = ""
      AppGeneral.gsDatakiped = ""
      AppGeneral.gsSourceskiped = ""
      AppGeneral.gsAreaNotfound = ""
      ' Route choice: gbExcelorMDB True means Access sources; otherwise gbXmlFile False means
      ' Excel workbooks and True means XML files. For example, Excel sources have both flags
      ' False.
      If AppGeneral.gbExcelorMDB Then
        InsertFromDatabase()
      ElseIf AppGeneral.gbXmlFile = False Then
        Import_XLS()
      Else
        Import_XML()
      End If
      Me.Cursor = System.Windows.Forms.Cursors.Default
    End Function

    ''' <summary>
    ''' The dialog starts at the default database folder; the chosen folder goes into the MRU list
    ''' of the current mode with the flag True (the combo handler passes False), and the list
    ''' reloads from the combo text.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bopen.Click
      With FolderBrowserDialog
        .SelectedPath = CStr(AppGeneral2.GetDefaultFolders(AppGeneral.DefaultFolders.DATABASE, AppGeneral.gfrmMain.savetplFile.InitialDirectory))

        If (.ShowDialog() = DialogResult.OK) Then
          If Rdtemplate.Checked Then
            DI5_SelectionList1.diprop_Extension = ".tpl"
            AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_TEMPLATES, .SelectedPath, cmbFile, True)
          ElseIf RdDatabase.Checked Then
            DI5_SelectionList1.diprop_Extension = ".mdb"
            AppGeneral2.SetMRU(AppGeneral2.MRU_KEY.MRU_DATABASES, .SelectedPath, cmbFile, True)
          End If

          DI5_SelectionList1.diprop_Address = cmbFile.Text
        End If
      End With
    End Sub
#End Region

#Region "Navigation Bar Events"

    ''' <summary>
    ''' AndAlso keeps Process from running once a target connection exists, so a later Next only
    ''' navigates and does not import again; Process runs only after Removeconnection has cleared
    ''' the connection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
      If (AppGeneral.goIMP_ConnectionTarget Is Nothing) AndAlso (Not Process()) Then _
        Exit Sub
      AppGeneral.FindAndDisplayThisAppForm("IMP", _
          AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Only a Yes answer closes the wizard; No leaves the form and its connection as they are.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
      Dim iResult As DI5_MessageBox.frmMessage.Msg_Buttons = AppGeneral.ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, _
                DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
      If iResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
        CancelApplication()
      End If
    End Sub

    ''' <summary>
    ''' Going back never imports or drops the connection.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
      AppGeneral.FindAndDisplayThisAppForm("IMP", _
          AppGeneral.GetNavigationForm(AppGeneral.garrIMPForms, Me.Name, "PREV"))
    End Sub

    ''' <summary>
    ''' Left empty; the Finish button is disabled when the form loads.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
      ' The first two steps need no import, so they open directly; every later step is gated by
      ' the same import check as Next.
      If (sFormName.ToLower() = "frmimp_selectfile") Or (sFormName.ToLower() = "frmimp_selectdatabase") Then
        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
      Else
        If (AppGeneral.goIMP_ConnectionTarget Is Nothing) AndAlso (Not Process()) Then
          ' When the import cannot start, the bar's texts and form list are refreshed and the user
          ' stays on this form.
          ApplyUserPreferences()
          Exit Sub
        End If
        AppGeneral.FindAndDisplayThisAppForm("IMP", sFormName)
      End If
    End Sub
#End Region

#Region " Apply user preferences "
    Public Sub ApplyUserPreferences()
      AppGeneral2.ApplyFont(Me)
      ' Static keeps one ToolTip for this form across activations instead of creating a new one
      ' each time.
      Static toolTipBrowse As ToolTip
      ' The language file supplies every caption set below; the empty argument is passed through
      ' to AppGeneral2.GetLanguageFile as it stands.
      Dim xmlNode As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
      uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlNode, "IMP_STEP_2")
      AppGeneral.SetToolBarText(xmlNode, DI5_ToolBar1)
      uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrIMPForms
      AppGeneral.SetNavigationBarText(xmlNode, uc_DI5_NavigationBar1)

      If toolTipBrowse Is Nothing Then toolTipBrowse = New ToolTip()
      With toolTipBrowse
        .SetToolTip(Bopen, AppGeneral2.GetLngStringValue(xmlNode, "BROWSE"))
      End With

      AppGeneral.SetSelectionList(xmlNode, DI5_SelectionList1)

      ' The browse button is reset to a fixed size after the font change, which may have resized
      ' it.
      Bopen.Size = New System.Drawing.Size(25, 21)

      ' to align both form control straight
      RdDatabase.Text = AppGeneral2.GetLngStringValue(xmlNode, "DATABASE")
      Rdtemplate.Text = AppGeneral2.GetLngStringValue(xmlNode, "Template")
      ' The database button is placed 100 pixels past the measured width of the template caption;
      ' for example, left 10 and a text width of 60 put it at 170.
      Dim g As Graphics = Rdtemplate.CreateGraphics
      RdDatabase.Left = CInt(Rdtemplate.Left + g.MeasureString(Me.Rdtemplate.Text, Me.Rdtemplate.Font).Width + 100)
      g.Dispose()
      g = Nothing
      xmlNode = Nothing
    End Sub
#End Region

#Region "Remove Forms"

    ''' <summary>
    ''' garrIMPForms is a two-dimensional array whose column 0 holds form names; each listed form
    ''' other than the file and database steps closes its first open MDI child with the same name,
    ''' compared without case.
    ''' </summary>
    Private Sub RemoveForms()
      Dim iCtr As Integer
      Dim iInnerCtr As Integer
      For iCtr = 0 To UBound(AppGeneral.garrIMPForms, 1)
        For iInnerCtr = 0 To AppGeneral.gfrmMain.MdiChildren.Length - 1
          If CStr(AppGeneral.garrIMPForms(iCtr, 0)).ToLower() = "frmIMP_SelectDataBase".ToLower Then
            Continue For
          ElseIf CStr(AppGeneral.garrIMPForms(iCtr, 0)).ToLower() = "frmIMP_SelectFile".ToLower Then
            Continue For
          ElseIf CStr(AppGeneral.garrIMPForms(iCtr, 0)).ToLower() = _
            AppGeneral.gfrmMain.MdiChildren(iInnerCtr).Name.ToLower() Then
            AppGeneral.gfrmMain.MdiChildren(iInnerCtr).Dispose()
            ' Only the first matching child is disposed for each listed name; the inner loop then
            ' moves on to the next form name.
            Exit For
          End If
        Next
      Next
    End Sub
#End Region

#Region "Create Temp tables"
    ''' <summary>
    ''' Creates empty caches; it runs at load, at the start of Process and at the end of Import_XLS,
    ''' after the log counts have been read from them.
    ''' </summary>
    Private Sub initHashTable()
      mTimeTable = New Hashtable()
      mSourceTable = New Hashtable()
      mAreaTable = New Hashtable()
      mFootnoteTable = New Hashtable()
      mhshSGTable = New Hashtable()
    End Sub

    ''' <summary>
    ''' For each entity the target gets a temporary table and, for most, a blank table for unmatched
    ''' values, and its unmatched table is cleared; all statements run on the connection opened by
    ''' ConnectDatabase.
    ''' </summary>
    Private Sub CreateTempTables()
      'Sub To Create The Temporary Tables

      Try

        ' The data counter grows by one per direct save in Import_XLS; the time and source
        ' counters are filled at the end of each import route.
        AppGeneral.giIMP_Log_Data = 0
        AppGeneral.giIMP_Log_Time = 0
        AppGeneral.giIMP_Log_Source = 0

        Dim sSql As String

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("IND")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempBlankTable("IND"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_IndicatorUM", False))

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("UNIT")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempBlankTable("UNIT"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_UnitUM", False))

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("SUB")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempBlankTable("SUB"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_SubgroupUM", False))

        ' The first IUS temporary table depends on the source type; the second IUS table and the
        ' clearing of _IUSUM happen only for Excel and XML sources.
        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTableIUS(True, AppGeneral.gbExcelorMDB)

        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)

        If AppGeneral.gbExcelorMDB = False Then
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempTableIUS(False, AppGeneral.gbExcelorMDB))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_IUSUM", False))
        End If

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("AREA")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempBlankTable("AREA"))
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_AreaUM", False))

        ' Time periods get no blank table, and footnotes below get only the temporary table.
        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("TIME")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_TimePeriod", False))

        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Create_TempTable("FOOTNOTE"))

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempTable("SRC")
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_Source", False))

        sSql = AppGeneral.goIMP_QueriesTarget.Create_TempDataTable()
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.ClearValues("_Data", False))
      Catch e As Exception
        AppGeneral.ShowErrorMessage(e)
      End Try
    End Sub
#End Region

#Region "Excel Import"

    ''' <summary>
    ''' Reads each chosen workbook through late-bound Excel automation, with every sheet holding one
    ''' indicator and unit and one data row per sheet row from row 11 down. Each row's subgroup,
    ''' time, area, source and footnote are resolved against the target and cached. A fully matched
    ''' row goes straight to SaveMainData; any unmatched part sends it to SaveData for staging
    ''' instead.
    ''' </summary>
    Public Sub Import_XLS()
      Dim objXL As Object = Nothing
      Dim wb As Object
      Dim objsheet As Object
      Dim sheet As Object
      Dim iRowCtr As Integer
      Dim iFileCnt As Integer

      Dim iSG As Long
      Dim iTotalSG As Long
      Dim iTotalNo As Long

      Dim sIndValue As String
      Dim sUnitValue As String
      Dim sIndGid As String
      Dim sUnitGid As String
      Dim sUMVALUE As String
      Dim sGid As String
      Dim sCellValue As String
      Dim sSearchData As String

      Dim iCount As Integer
      Dim iTableId As Integer
      Dim iIndNId As Integer
      Dim iUnitNId As Integer
      Dim iSubNIdDef As Integer     ' For storing subgroupVal_Nid
      Dim iIUSNId As Integer

      Dim dtCheck As DataTable
      Dim dtSourceTable As DataTable
      Dim dtParentSource As DataTable
      Dim dtGlobalSource As DataTable
      Dim dtGlobalNameSource As DataTable

      Dim sAddress As String
      Dim oAddressParts As Object
      Dim sLastCol As String
      Dim sLastRow As String
      Dim oDataRange As Object
      Dim aDataValues As System.Array

      Dim bHasSGGidColumn As Boolean
      Dim bIsReadyToSave As Boolean
      Dim bIsSkipped As Boolean
      Dim bIsSGExists As Boolean

      Dim sCurSubValue As String
      Dim sValue As String
      Dim sCurTimeValue As String
      Dim iTimeNid As Integer
      Dim sArea As String
      Dim sNIDArea As String
      Dim iAreaNid As Integer
      Dim sCursourceValue As String
      Dim iSourceNId As Integer
      Dim sFirstVal As String()
      Dim sTempSource As String
      Dim iFootnoteNId As Integer
      Dim sDenominator As String
      Dim iProcessCount As Integer

      Dim sAreaAll As String()
      Dim sLngTblInfo As String
      Dim aLangCode As String()
      Dim irc As Integer

      Dim cdecimalchar As String
      Dim dcomma As String

      ' The user's separators are captured before the thread switches to en-US, because numeric
      ' cells are normalized with them later.
      cdecimalchar = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
      dcomma = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator

      Dim theCultureInfo As System.Globalization.CultureInfo
      Dim currentThread As System.Threading.Thread

      currentThread = System.Threading.Thread.CurrentThread
      theCultureInfo = currentThread.CurrentCulture

      ' The outer Finally restores the user's culture even when the import fails or Excel cannot
      ' be started.
      Try
        'Use en-US culture while reading the workbooks
        currentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Try
          ' CreateObject starts Excel through COM, so Excel must be installed; every call on these
          ' Object variables is late-bound.
          objXL = CreateObject("Excel.Application")
          wb = objXL.workbooks
          Me.Cursor = Cursors.WaitCursor

          bIsSkipped = False
          iProcessCount = 0
          iSG = 0
          iTotalSG = 0
          iTotalNo = 0
          sCellValue = ""
          sGid = ""
          sSearchData = ""
          iFileCnt = 0
          bHasSGGidColumn = False
          bIsReadyToSave = False

          ' One entry per workbook path, as chosen on the previous step.
          sAreaAll = Split(AppGeneral.gsExcelfilePath, "{[~]}")
          ' Language codes are joined by "[{~~}]"; every new source and footnote is inserted once
          ' per code.
          sLngTblInfo = AppGeneral.LanguageTblInformationForImport()
          If sLngTblInfo <> "" Then
            aLangCode = Split(sLngTblInfo, "[{~~}]")
          End If

          'Read all Data Values From Each Selected Excel Workbook
          For iFileCnt = 0 To sAreaAll.Length - 1
            wb = objXL.Workbooks.Open(sAreaAll(iFileCnt))
            ' The loop counter walks the worksheets, not rows; for each sheet, B5 holds the
            ' indicator, B7 the unit, L5 and L7 their gids, and H7 a value passed to
            ' GetDataWDecimalValue.
            For iRowCtr = 1 To wb.Worksheets.Count

              ' Reading stops at the first sheet with an empty B5, so later sheets of that
              ' workbook are not read.
              If IsNothing(wb.Worksheets(iRowCtr).cells(5, 2).value) Then
                Exit For
              End If

              sheet = wb.Worksheets(iRowCtr)
              objsheet = wb.Worksheets(iRowCtr)
              ' The sheet must be active because the last-cell search below works on
              ' objXL.ActiveSheet.
              wb.Worksheets(iRowCtr).activate()

              sIndValue = AppGeneral2.RemoveQuotes(CStr(sheet.cells(5, 2).value))
              sUnitValue = AppGeneral2.RemoveQuotes(CStr(sheet.cells(7, 2).value))
              sIndGid = CStr(sheet.cells(5, 12).value)
              sUnitGid = CStr(sheet.cells(7, 12).value)
              sUMVALUE = CStr(sheet.cells(7, 8).value)

              sheet = Nothing

              ' Indicator
              iCount = 2
              ' iCount tells CheckValuesExists what to search: 2 searches by name, 1 by gid; a
              ' value read from the gid cell switches the search to the gid.
              sGid = ""
              iIndNId = -1
              sCellValue = sIndValue
              sSearchData = sCellValue

              If sIndGid IsNot Nothing Then
                sGid = sIndGid
                sSearchData = sGid
                iCount = 1
              End If
              dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckValuesExists(sSearchData, "IND", iCount)).Tables(0)

              ' A match gives the NId from the fourth result column; the indicator is recorded
              ' with its NId and IUS slot 0 is updated. Without a match it goes to the blank table
              ' and the NId stays -1.
              If dtCheck.Rows.Count > 0 Then
                iTableId = CInt(dtCheck.Rows(0)(3))
                iIndNId = iTableId
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTable(CStr(iTableId), "IND", "", sGid, AppGeneral2.RemoveQuotes(sCellValue))))
                'insert in IUS which is not in IUSUM
                UpdateIUS(iTableId, sCellValue, 0)
              Else
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTableBlank("IND", "", sGid, sCellValue)))
              End If
              dtCheck.Dispose()
              dtCheck = Nothing

              ' Unit
              iCount = 2
              ' Same lookup as the indicator, with unit cells B7 and L7 and IUS slot 1.
              sGid = ""
              iUnitNId = -1
              sCellValue = sUnitValue
              sSearchData = sCellValue

              If sUnitGid IsNot Nothing Then
                sGid = sUnitGid
                sSearchData = sGid
                iCount = 1
              End If
              dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckValuesExists(sSearchData, "UNIT", iCount)).Tables(0)
              If dtCheck.Rows.Count > 0 Then
                iTableId = CInt(dtCheck.Rows(0)(3))
                iUnitNId = iTableId
                'insert unit Value in default unit val table and insert in iusum
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTable(CStr(iTableId), "UNIT", "", sGid, sCellValue)))
                UpdateIUS(iTableId, sCellValue, 1)
              Else
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTableBlank("UNIT", "", sGid, sCellValue)))
              End If
              dtCheck.Dispose()
              dtCheck = Nothing

              iSG = 0
              iTotalSG = 0
              iTotalNo = 0

              ' Find the last used column and the last used row of the sheet
              sAddress = objXL.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                Searchorder:=Excel.XlSearchOrder.xlByColumns).Rows.Address
              ' Cells.Find("*") searching backwards by columns lands on the last used column; its
              ' address such as "$L$120" splits on "$" into "", "L", "120", so part 1 is the
              ' column. The search by rows gives the last row in part 2.
              oAddressParts = Split(sAddress, "$")
              sLastCol = CStr(oAddressParts(1))
              sAddress = objXL.ActiveSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, _
                Searchorder:=Excel.XlSearchOrder.xlByRows).Rows.Address
              oAddressParts = Split(sAddress, "$")
              sLastRow = CStr(oAddressParts(2))
              sAddress = "$" & sLastCol & "$" & sLastRow

              ' The block runs from A11 to the last used cell; its Value is a 1-based
              ' two-dimensional array, so array row 1 is sheet row 11.
              oDataRange = objsheet.Range(objsheet.Cells(11, 1), objsheet.Cells(sLastRow, sLastCol))
              aDataValues = CType(objsheet.Range(objsheet.Cells(11, 1), objsheet.Cells(sLastRow, sLastCol)).Value, System.Array)

              ' Dimension 0 gives the row count and dimension 1 the column count; exactly 12
              ' columns means column L holds subgroup gids. Columns used: 1 time, 2 area id, 3
              ' area name, 4 value, 5 subgroup, 6 source, 7 footnote, 8 denominator.
              iTotalSG = aDataValues.GetUpperBound(0)
              iTotalNo = aDataValues.GetUpperBound(1)
              If iTotalNo = 12 Then
                bHasSGGidColumn = True
              Else
                bHasSGGidColumn = False
              End If
              ' The progress bar spans the rows of the current sheet and restarts for each sheet.
              AppGeneral.SetProgressbar(0, CInt(iTotalSG))
              For iSG = 1 To iTotalSG
                ' Every row starts as ready for a direct save; any lookup that fails clears the
                ' flag, sending the row to staging through SaveData.
                bIsReadyToSave = True
                bIsSGExists = False
                sCurSubValue = ""

                ' Subgroup
                If aDataValues(iSG, 5) IsNot Nothing Then
                  iCount = 2
                  sGid = ""
                  iSubNIdDef = -1
                  sCellValue = AppGeneral2.RemoveQuotes(CStr(aDataValues(iSG, 5)))
                  sSearchData = sCellValue
                  If sCellValue.Trim.Length <> 0 Then
                    If bHasSGGidColumn Then
                      sGid = CStr(aDataValues(iSG, 12))
                      If Not IsNothing(sGid) Then
                        sSearchData = sGid
                        iCount = 1
                      End If
                    End If

                    ' The cache key is the subgroup text, so a gid is used only on the first
                    ' lookup of each text within a run.
                    If mhshSGTable(sCellValue) Is Nothing Then
                      dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckValuesExists(sSearchData, "SUB", iCount)).Tables(0)
                      If dtCheck.Rows.Count > 0 Then
                        iTableId = CInt(dtCheck.Rows(0)(3))
                        iSubNIdDef = iTableId
                        'insert sub group in wrong sub val table and into iusum
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTable(CStr(iTableId), "SUB", "", sGid, sCellValue)))
                        UpdateIUS(iTableId, sCellValue, 2)
                        bIsSGExists = True
                      Else
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(CStr(AppGeneral.goIMP_QueriesTarget.InsertTableBlank("SUB", "", sGid, sCellValue)))
                        bIsReadyToSave = False
                        bIsSGExists = False
                        iSubNIdDef = -1
                      End If
                      ' Unmatched subgroups are cached too, so each goes into the blank table only
                      ' once and later rows with it are also kept from a direct save.
                      mhshSGTable.Add(sCellValue, iSubNIdDef & vbTab & bIsSGExists)
                      dtCheck.Dispose()
                      dtCheck = Nothing
                    Else
                      ' The cached value "NId<TAB>flag" is split back; for example "-1" & vbTab &
                      ' "False" gives NId -1 and not found, which clears the ready flag.
                      iSubNIdDef = CInt(Split(CStr(mhshSGTable(sCellValue)), msSplitvariable)(0))
                      bIsSGExists = CBool(Split(CStr(mhshSGTable(sCellValue)), msSplitvariable)(1))
                      'Only for Checking Purpose
                      If bIsSGExists = False Then
                        bIsReadyToSave = False
                      End If
                    End If
                    sCurSubValue = sCellValue
                  Else
                    ' Blank or missing subgroups are logged with the file path and array row index
                    ' (row 1 is sheet row 11), and the row is marked skipped.
                    AppGeneral.gsSubskiped = AppGeneral.gsSubskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                    bIsSkipped = True
                  End If
                Else
                  AppGeneral.gsSubskiped = AppGeneral.gsSubskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                  bIsSkipped = True
                End If

                ' The IUS lookup runs only when indicator, unit and subgroup names are all
                ' present; a missing combination is recorded in IUSUM under the workbook's file
                ' name, and the row goes to staging.
                If sIndValue.Length = 0 Or sUnitValue.Length = 0 Or sCurSubValue.Length = 0 Then
                  bIsReadyToSave = False
                Else
                  dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckIUSValuesExists(sIndValue, sUnitValue, sCurSubValue)).Tables(0)

                  If dtCheck.Rows.Count > 0 Then
                    iIUSNId = CInt(dtCheck.Rows(0)("IUSNId"))
                  Else
                    InsertIUS_IUSUM(sIndValue, sUnitValue, sCurSubValue, iIndNId, iUnitNId, iSubNIdDef, Path.GetFileName(sAreaAll(iFileCnt)))
                    bIsReadyToSave = False
                  End If
                  dtCheck.Dispose()
                  dtCheck = Nothing
                End If

                'Data Value
                sValue = ""
                If aDataValues(iSG, 4) IsNot Nothing Then
                  ' The cell is formatted with the user's culture and tested with it, then group
                  ' separators are removed and the decimal separator becomes ".". For example,
                  ' with "," as decimal and "." as group, 1234.5 becomes "1234,5" and then
                  ' "1234.5" before GetDataWDecimalValue.
                  sValue = Convert.ToString(aDataValues(iSG, 4), theCultureInfo)
                  If sValue.Trim.Length <> 0 Then
                    currentThread.CurrentCulture = theCultureInfo
                    If IsNumeric(sValue) Then
                      sValue = sValue.Replace(dcomma, "")
                      sValue = sValue.Replace(cdecimalchar, ".")
                      sValue = AppGeneral2.GetDataWDecimalValue(sValue, sUMVALUE, ".")
                    End If
                    ' en-US is put back for the rest of the row; text that is not numeric is kept
                    ' as read.
                    currentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                  Else
                    AppGeneral.gsDatakiped = AppGeneral.gsDatakiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                    bIsSkipped = True
                  End If
                Else
                  AppGeneral.gsDatakiped = AppGeneral.gsDatakiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                  bIsSkipped = True
                End If

                'Time Period
                sCurTimeValue = ""
                ' Known time periods come from the target by name; a new one is inserted and its
                ' NId read with SELECT @@IDENTITY on the same connection. Both cases are cached
                ' for the rest of the run.
                If aDataValues(iSG, 1) IsNot Nothing Then
                  sCellValue = CStr(aDataValues(iSG, 1))
                  If sCellValue.Trim.Length <> 0 Then
                    If mTimeTable(sCellValue) Is Nothing Then
                      dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetTimePeriod(sCellValue, DI5_DAQuery.Queries.IDType.Name)).Tables(0)
                      If dtCheck.Rows.Count > 0 Then
                        iTimeNid = CInt(dtCheck.Rows(0)(0))
                      Else
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Insert, sCellValue, ""))
                        iTimeNid = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                      End If
                      dtCheck.Dispose()
                      dtCheck = Nothing
                      mTimeTable.Add(sCellValue, iTimeNid)
                    Else
                      iTimeNid = CInt(mTimeTable(sCellValue))
                    End If
                    sCurTimeValue = sCellValue
                  Else
                    AppGeneral.gsTimeskiped = AppGeneral.gsTimeskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                    bIsSkipped = True
                  End If
                Else
                  AppGeneral.gsTimeskiped = AppGeneral.gsTimeskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                  bIsSkipped = True
                End If

                'Read Area and Save It.
                sArea = ""
                iAreaNid = -1
                sNIDArea = ""
                ' Areas are found by the gid in column 2 and renamed with the sheet's name from
                ' column 3. An unknown gid is logged as not found, and its name, cut to 60
                ' characters, goes into the blank area table; an insert error is shown and the
                ' import goes on.
                If aDataValues(iSG, 2) IsNot Nothing Then
                  iCount = 2
                  sGid = ""
                  sGid = AppGeneral2.RemoveQuotes(CStr(aDataValues(iSG, 2)))
                  sSearchData = sGid
                  sNIDArea = sGid
                  sCellValue = AppGeneral2.RemoveQuotes(CStr(aDataValues(iSG, 3)))
                  If sGid.Trim.Length <> 0 Then
                    If mAreaTable(sGid) Is Nothing Then
                      Dim dtAreaCheck As DataTable
                      dtAreaCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CompareArea(sGid, True)).Tables(0)
                      If dtAreaCheck.Rows.Count > 0 Then
                        iAreaNid = CInt(dtAreaCheck.Rows(0)("Area_NId"))
                        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateArea(iAreaNid, sCellValue, sGid))
                        ' The subgroup flag variable is reused here to carry the area's found
                        ' state into the cache entry.
                        bIsSGExists = True
                      Else
                        'Area id is not present in Area Table
                        AppGeneral.gsAreaNotfound = AppGeneral.gsAreaNotfound & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorFile & sGid & sepratorNode
                        Try
                          If (sCellValue.Length > 60) Then
                            sCellValue = Mid(sCellValue, 1, 60)
                          End If
                          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertBlankTable(sCellValue, sGid, ""))
                        Catch ex As Exception
                          AppGeneral.ShowErrorMessage(ex)
                        End Try
                        bIsReadyToSave = False
                        bIsSGExists = False
                      End If

                      dtAreaCheck.Dispose()
                      dtAreaCheck = Nothing
                      mAreaTable.Add(sGid, iAreaNid & vbTab & bIsSGExists)
                    Else
                      ' An unknown gid taken from the cache is logged again, so every row that
                      ' uses it appears in gsAreaNotfound.
                      iAreaNid = CInt(Split(CStr(mAreaTable(sGid)), msSplitvariable)(0))
                      bIsSGExists = CBool(Split(CStr(mAreaTable(sGid)), msSplitvariable)(1))
                      'Only for Checking Purpose
                      If bIsSGExists = False Then
                        bIsReadyToSave = False
                        AppGeneral.gsAreaNotfound = AppGeneral.gsAreaNotfound & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorFile & sGid & sepratorNode
                      End If
                    End If
                    sArea = sCellValue
                  Else
                    AppGeneral.gsAreaskiped = AppGeneral.gsAreaskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                    bIsSkipped = True
                  End If
                Else
                  AppGeneral.gsAreaskiped = AppGeneral.gsAreaskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                  bIsSkipped = True
                End If

                'Read Source Info
                sCursourceValue = ""
                iSourceNId = -1
                ' An unknown source name is split on "_": with two or more parts, a parent named
                ' by the first part is found or created, then the full name is added under it. For
                ' example "ABC_2005" gets parent "ABC". A name with no underscore becomes
                ' "Global_" plus the name under a "Global" parent.
                If aDataValues(iSG, 6) IsNot Nothing Then
                  sCellValue = AppGeneral2.RemoveQuotes(CStr(aDataValues(iSG, 6)))
                  If sCellValue.Trim.Length <> 0 Then
                    If mSourceTable(sCellValue) Is Nothing Then
                      dtSourceTable = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource(sCellValue, False))).Tables(0)
                      If dtSourceTable.Rows.Count > 0 Then
                        iSourceNId = CInt(dtSourceTable.Rows(0)("IC_Nid"))
                      Else
                        sFirstVal = sCellValue.Split("_"c)
                        If sFirstVal.Length >= 2 Then
                          dtParentSource = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource(sFirstVal(0), True))).Tables(0)
                          If dtParentSource.Rows.Count > 0 Then
                            sTempSource = CStr(dtParentSource.Rows(0)(0))
                          Else
                            For irc = 0 To aLangCode.Length - 1
                              ' One insert per language code; @@IDENTITY after the loop returns
                              ' the identity of the last insert.
                              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sFirstVal(0), sFirstVal(1), "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & aLangCode(irc)))
                            Next
                            sTempSource = CStr(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                          End If

                          For irc = 0 To aLangCode.Length - 1
                            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sFirstVal(0), sCellValue, "", AppGeneral2.GetGUID.ToUpper(), CInt(sTempSource), -1, "_" & aLangCode(irc)))
                          Next
                          iSourceNId = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                          dtParentSource.Dispose()
                          dtParentSource = Nothing
                        Else
                          'Read values of Global from Source Table
                          dtGlobalSource = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource("Global", True))).Tables(0)
                          If dtGlobalSource.Rows.Count > 0 Then
                            'Store Global idno (In OtherID Field)
                            sTempSource = CStr(dtGlobalSource.Rows(0)(0))
                          Else
                            'Add in Source Table (+ languag selected in Template/Database - in Language table)) For Insert in Language For Other ID variable
                            For irc = 0 To aLangCode.Length - 1
                              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "", "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & aLangCode(irc)))
                            Next
                            sTempSource = CStr(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                          End If
                          'Read values of source name from Source Table
                          dtGlobalNameSource = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource("Global_" & sCellValue, False))).Tables(0)
                          If dtGlobalNameSource.Rows.Count > 0 Then
                            'Global_ source name exists then retrieved idno value
                            iSourceNId = CInt(dtGlobalNameSource.Rows(0)("IC_Nid"))
                          Else
                            'Add in Source Table (+ languag selected in Template/Database - in Language table)) For Insert in Language For Other ID variable
                            For irc = 0 To aLangCode.Length - 1
                              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "Global_" & sCellValue, "", AppGeneral2.GetGUID.ToUpper(), CInt(sTempSource), -1, "_" & aLangCode(irc)))
                            Next
                            iSourceNId = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                          End If
                          dtGlobalNameSource.Dispose()
                          dtGlobalNameSource = Nothing
                          dtGlobalSource.Dispose()
                          dtGlobalSource = Nothing
                        End If
                      End If
                      dtSourceTable.Dispose()
                      dtSourceTable = Nothing
                      mSourceTable.Add(sCellValue, iSourceNId)
                    Else
                      iSourceNId = CInt(mSourceTable(sCellValue))
                    End If
                    sCursourceValue = sCellValue
                  Else
                    AppGeneral.gsSourceskiped = AppGeneral.gsSourceskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                    bIsSkipped = True
                  End If
                Else
                  AppGeneral.gsSourceskiped = AppGeneral.gsSourceskiped & sAreaAll(iFileCnt) & sepratorFile & iSG & sepratorNode
                  bIsSkipped = True
                End If

                'Footnote and Denominator
                iFootnoteNId = -1
                sDenominator = Nothing

                ' Footnotes are read only when the block has more than 6 columns, and denominators
                ' only when it has more than 7.
                If iTotalNo > 6 Then
                  If aDataValues(iSG, 7) IsNot Nothing Then
                    sCellValue = AppGeneral2.RemoveQuotes(CStr(aDataValues(iSG, 7)).Trim())
                    If sCellValue.Length <> 0 Then
                      If mFootnoteTable(sCellValue) Is Nothing Then
                        dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Get_Footnotes(sCellValue, DI5_DAQuery.Queries.IDType.Name)).Tables(0)
                        If dtCheck.Rows.Count > 0 Then
                          ' The footnote NId is in the second result column.
                          iFootnoteNId = CInt(dtCheck.Rows(0)(1))
                        Else
                          For irc = 0 To aLangCode.Length - 1
                            ' New footnotes are written once per language: "en" gets the plain
                            ' text and every other language gets it with a "#" in front; the NId
                            ' used is that of the last insert.
                            If aLangCode(irc).ToLower = "en" Then
                              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Insert_Footnotes(sCellValue, -1, False, "_" & aLangCode(irc)))
                            Else
                              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Insert_Footnotes("#" & sCellValue, -1, False, "_" & aLangCode(irc)))
                            End If
                          Next

                          iFootnoteNId = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
                        End If
                        dtCheck.Dispose()
                        dtCheck = Nothing
                        mFootnoteTable.Add(sCellValue, iFootnoteNId)
                      Else
                        iFootnoteNId = CInt(mFootnoteTable(sCellValue))
                      End If
                    End If
                  End If

                  If iTotalNo > 7 AndAlso aDataValues(iSG, 8) IsNot Nothing Then
                    sDenominator = Trim(CStr(aDataValues(iSG, 8)))
                  End If
                End If

                ' A row with any skipped field is not saved at all; bIsSkipped is reset after
                ' every row.
                If Not bIsSkipped Then
                  If bIsReadyToSave Then
                    'Save Data
                    AppGeneral.giIMP_Log_Data = AppGeneral.giIMP_Log_Data + 1
                    ' Only fully matched rows come here, and the data log counter counts only
                    ' these rows.
                    SaveMainData(iIUSNId, iTimeNid, iAreaNid, sValue, CStr(IIf(IsNothing(sDenominator), "", sDenominator)), iFootnoteNId, iSourceNId)
                  Else
                    '***** Save Data *****
                    SaveData(sIndValue, sUnitValue, sCurSubValue, sArea, CStr(iAreaNid), sNIDArea, sCurTimeValue, CStr(iTimeNid), CStr(-1), sCursourceValue, CStr(iSourceNId), sValue, iFootnoteNId, CStr(IIf(sDenominator = Nothing, "", sDenominator)), iIndNId, iUnitNId, iSubNIdDef)
                  End If
                End If

                bIsSkipped = False
                AppGeneral.goStatusBar.progressBar.Value = CInt(iSG)
                ' The check runs before the counter increments, so garbage collection first runs
                ' on the 201st row and then every 200 rows.
                If iProcessCount = 200 Then
                  AppGeneral2.GarbageCollector()
                  iProcessCount = 0
                End If
                iProcessCount = iProcessCount + 1
              Next
            Next
            ' The workbook closes without saving before the next file opens.
            objXL.ActiveWorkbook.Close(False)
          Next
          ' After all files, staged rows get their IUS NIds from FillIUSinData.
          FillIUSinData()

        Catch ex As Exception
          ' Any exception ends the whole Excel import; files not yet read are skipped, and rows
          ' already written stay in the target.
          AppGeneral.ShowErrorMessage(ex)
        Finally
          Me.Cursor = Cursors.Default
          ' Excel is closed in Finally so the automation process ends even after an error.
          If objXL IsNot Nothing Then
            objXL.Quit()
          End If
          objsheet = Nothing
          wb = Nothing
          objXL = Nothing
          ' The log figures are the counts of distinct time periods and sources met in this run,
          ' found or new, read before initHashTable empties the caches.
          AppGeneral.giIMP_Log_Time = mTimeTable.Count
          AppGeneral.giIMP_Log_Source = mSourceTable.Count
          initHashTable()
          AppGeneral.goStatusBar.progressBar.Visible = False
        End Try

      Finally
        currentThread.CurrentCulture = theCultureInfo
      End Try
    End Sub

#End Region

#Region "xml import"
    ''' <summary>
    ''' Reads each XML source into a DataSet: table 0 holds key/value rows with indicator, unit and
    ''' subgroup gids, and table 1 maps choice ids to subgroup names and gids. Time period, source
    ''' and area come from special key rows and apply to every data row of that file. Every data row
    ''' goes through SaveData.
    ''' </summary>
    Public Sub Import_XML()
      Dim iRowCtr As Integer
      Dim bIsUnique As Boolean ' for checking unique key value for every file
      Dim dsXML As DataSet = Nothing
      Dim dtSourceTable As DataTable
      Dim dtCheck As DataTable
      Dim dtSourceCheck As DataTable

      Dim sKey As String
      Dim sSgVal As String()
      Dim sIUSvalue As String()
      Dim sTimePeriod As String
      Dim iSourceNid As Integer
      Dim iTimeNid As Integer
      Dim sIndicatorName As String
      Dim sIndicatorGid As String
      Dim sUnitName As String
      Dim sSIndex As String
      Dim sValue As String
      Dim iIUSNId As Integer
      Dim sSource As String
      Dim sSRCName As String()
      Dim sLngTblInfo As String
      Dim aLangCode As String()
      Dim irc As Integer
      Dim sTempSource As String
      Dim iCurrentAreanid As Integer
      Dim sAreaValue() As String
      Dim sArea As String
      Dim sAreaNId As String
      Dim sSouceFullName As String() = Split(AppGeneral.gsExcelfilePath, "{[~]}")

      Try
        Me.Cursor = Cursors.WaitCursor
        For Each sXmlFile As String In sSouceFullName
          If Not IsNothing(dsXML) Then
            dsXML.Dispose()
            dsXML = Nothing
          End If
          ' A new DataSet is made for each file after the previous one is disposed; a file that
          ' fails to parse is passed over with no message.
          dsXML = New DataSet("DevIno5")
          Try
            dsXML.ReadXml(sXmlFile)
          Catch ex As Exception
            Continue For
          End Try

          dtSourceTable = dsXML.Tables(0)

          AppGeneral.SetProgressbar(0, dtSourceTable.Rows.Count)
          ' The file must hold a row with Key TIMEPERIOD; without it the outer handler ends the
          ' import of every remaining file.
          sTimePeriod = CStr(dtSourceTable.Select("Key = 'TIMEPERIOD'")(0).Item("DATA_VALUE"))
          dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetTimePeriod(sTimePeriod, DI5_DAQuery.Queries.IDType.Name)).Tables(0)
          If dtCheck.Rows.Count > 0 Then
            iTimeNid = CInt(dtCheck.Rows(0)(0))
          Else
            ' The time log counts new time periods file by file, with no cache, so two files with
            ' the same new period each add one.
            AppGeneral.giIMP_Log_Time = AppGeneral.giIMP_Log_Time + 1
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_InsertUpdate_Time(DI5_DAQuery.Queries.QueryType.Insert, sTimePeriod, ""))
            iTimeNid = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
          End If
          dtCheck.Dispose()
          dtCheck = Nothing

          'For Language Table Columns
          sLngTblInfo = AppGeneral.LanguageTblInformationForImport()
          If sLngTblInfo <> "" Then
            aLangCode = Split(sLngTblInfo, "[{~~}]")
          End If

          ' The source is resolved with the same underscore and Global rules as the Excel import,
          ' but without a cache; each file that inserts a source adds one to the source log.
          sSource = CStr(dtSourceTable.Select("key = 'SRC_PUBLISHER'")(0).Item("DATA_VALUE"))
          dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource(sSource, False))).Tables(0)
          If dtCheck.Rows.Count > 0 Then
            iSourceNid = CInt(dtCheck.Rows(0)("IC_Nid"))
          Else
            AppGeneral.giIMP_Log_Source = AppGeneral.giIMP_Log_Source + 1
            sSRCName = sSource.Split("_"c)
            If sSRCName.Length >= 2 Then
              dtSourceCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource(sSRCName(0), True))).Tables(0)
              If dtSourceCheck.Rows.Count > 0 Then
                sTempSource = CStr(dtSourceCheck.Rows(0)(0))
              Else
                For irc = 0 To aLangCode.Length - 1
                  AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sSRCName(0), sSRCName(1), "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & aLangCode(irc)))
                Next
                sTempSource = CStr(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              End If
              For irc = 0 To aLangCode.Length - 1
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sSRCName(0), sSource, "", AppGeneral2.GetGUID.ToUpper(), CInt(sTempSource), -1, "_" & aLangCode(irc)))
              Next
              iSourceNid = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              dtSourceCheck.Dispose()
              dtSourceCheck = Nothing
            Else
              'Read values of Global from Source Table
              dtSourceCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource("Global", True))).Tables(0)
              If dtSourceCheck.Rows.Count > 0 Then
                'Store Global idno (In OtherID Field)
                sTempSource = CStr(dtSourceCheck.Rows(0)(0))
              Else
                'Add in Source Table (+ languag selected in Template/Database - in Language table)) For Insert in Language For Other ID variable
                For irc = 0 To aLangCode.Length - 1
                  AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "", "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & aLangCode(irc)))
                Next
                sTempSource = CStr(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              End If
              'Add in Source Table (+ languag selected in Template/Database - in Language table)) For Insert in Language For Other ID variable
              For irc = 0 To aLangCode.Length - 1
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "Global_" & sSource, "", AppGeneral2.GetGUID.ToUpper(), CInt(sTempSource), -1, "_" & aLangCode(irc)))
              Next
              iSourceNid = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              dtSourceCheck.Dispose()
              dtSourceCheck = Nothing
            End If
          End If
          dtCheck.Dispose()
          dtCheck = Nothing

          'Area storing
          sAreaValue = Split(dtSourceTable.Select("key = 'AREA'")(0).Item("DATA_VALUE").ToString, "{([~])}")
          ' The AREA value must split into at least three parts on "{([~])}", giving the name and
          ' the area id first; otherwise no rows of this file are imported.
          If sAreaValue.Length >= 3 Then
            sArea = sAreaValue(0)
            sAreaNId = sAreaValue(1)
            ' A known area is renamed from the file; an unknown one goes into the blank area
            ' table, with no entry in gsAreaNotfound.
            dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CompareArea(sAreaNId, True)).Tables(0)
            If dtCheck.Rows.Count > 0 Then
              iCurrentAreanid = CInt(dtCheck.Rows(0)("Area_NId"))
              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.UpdateArea(iCurrentAreanid, sArea, sAreaNId))
            Else
              AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertBlankTable(sArea, sAreaNId, ""))
            End If
            dtCheck.Dispose()
            dtCheck = Nothing

            For iRowCtr = 0 To dtSourceTable.Rows.Count - 1
              bIsUnique = False
              AppGeneral.goStatusBar.progressBar.Value = iRowCtr
              ' Rows whose I_Gid is the text "null" or whose value is empty are passed over, as
              ' are the key rows for time, source, area, coordinates and interviewer below.
              If dtSourceTable.Rows(iRowCtr).Item("I_Gid").ToString.ToLower = "null" Or dtSourceTable.Rows(iRowCtr).Item("DATA_VALUE").ToString.Length = 0 Then
                Continue For
              End If

              sIndicatorName = CStr(dtSourceTable.Rows(iRowCtr).Item("IUS"))
              sKey = CStr(dtSourceTable.Rows(iRowCtr).Item("Key"))
              If sKey.ToLower() = "timeperiod" Or sKey.ToLower() = "SRC_PUBLISHER".ToLower Or sKey.ToLower() = "AREA".ToLower Or sKey.ToLower() = "LATITUDE".ToLower Or sKey.ToLower() = "LONGITUDE".ToLower Or sKey.ToLower() = "NAME_INTERVIEWER".ToLower Then
                Continue For
              End If

              ' Validate the value of Data Value from FieldType
              sSIndex = CStr(IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("S_Gid")), "", dtSourceTable.Rows(iRowCtr).Item("S_Gid")))
              sIndicatorGid = CStr(IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("I_Gid")), "", dtSourceTable.Rows(iRowCtr).Item("I_Gid")))
              sUnitName = CStr(IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("U_Gid")), "", dtSourceTable.Rows(iRowCtr).Item("U_Gid")))
              sValue = CStr(dtSourceTable.Rows(iRowCtr).Item("DATA_VALUE"))

              ' For answer types CH, SRB and SCB, Str_ID and DATA_VALUE are comma lists paired by
              ' position; for example Str_ID "3,5" with value "1,0" gives choice 3 the value "1"
              ' and choice 5 the value "0".
              If IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("AnsType")), "", dtSourceTable.Rows(iRowCtr).Item("AnsType")) = "CH" Or _
                  IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("AnsType")), "", dtSourceTable.Rows(iRowCtr).Item("AnsType")) = "SRB" Or _
                  IIf(IsDBNull(dtSourceTable.Rows(iRowCtr).Item("AnsType")), "", dtSourceTable.Rows(iRowCtr).Item("AnsType")) = "SCB" Then

                sIUSvalue = Split(CStr(dtSourceTable.Rows(iRowCtr).Item("Str_ID")), ",")
                sSgVal = Split(sValue, ",")
                bIsUnique = True
              End If

              If bIsUnique = True Then

                Dim rowKeyValues() As DataRow
                Dim xmlKeyTable As DataTable
                xmlKeyTable = dsXML.Tables(1)

                Dim iKeyCount As Integer
                For iKeyCount = 0 To sIUSvalue.Length - 1
                  iIUSNId = -1
                  ' Each choice id is looked up in table 1, where item 1 is the subgroup name and
                  ' item 2 its gid.
                  rowKeyValues = xmlKeyTable.Select("ID = '" & sIUSvalue(iKeyCount) & "'")
                  ' The IUS is matched by indicator, unit and subgroup gids; with no match the
                  ' combination is recorded in IUSUM with an empty unit, and SaveData receives IUS
                  ' id -1.
                  dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckIUSValuesExistsbyGid(sIndicatorGid, sUnitName, CStr(rowKeyValues(0).Item(2)))).Tables(0)
                  If dtCheck.Rows.Count > 0 Then
                    iIUSNId = CInt(dtCheck.Rows(0)("IUSNId"))
                  Else
                    InsertIUS_IUSUM(sIndicatorName, "", CStr(rowKeyValues(0).Item(1)), -1, -1, -1, Path.GetFileName(sXmlFile))
                  End If
                  dtCheck.Dispose()
                  dtCheck = Nothing
                  SaveData(sIndicatorName, "", CStr(rowKeyValues(0).Item(1)), sArea, CStr(iCurrentAreanid), sAreaNId, sTimePeriod, CStr(iTimeNid), CStr(iIUSNId), sSource, CStr(iSourceNid), sSgVal(iKeyCount), -1, "", -1, -1, -1)
                Next
              Else

                ' Single-value rows use the S_Gid column for the IUS match and pass an empty
                ' subgroup name to SaveData.
                iIUSNId = -1
                dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckIUSValuesExistsbyGid(sIndicatorGid, sUnitName, sSIndex)).Tables(0)
                If dtCheck.Rows.Count > 0 Then
                  iIUSNId = CInt(dtCheck.Rows(0)("IUSNId"))
                Else
                  InsertIUS_IUSUM(sIndicatorName, "", "", -1, -1, -1, Path.GetFileName(sXmlFile))
                End If
                dtCheck.Dispose()
                dtCheck = Nothing
                SaveData(sIndicatorName, "", "", sArea, CStr(iCurrentAreanid), sAreaNId, sTimePeriod, CStr(iTimeNid), CStr(iIUSNId), sSource, CStr(iSourceNid), sValue, -1, "", -1, -1, -1)
              End If
            Next
          End If
        Next
      Catch ex As Exception
        AppGeneral.ShowErrorMessage(ex)
      Finally
        Me.Cursor = Cursors.Default
        AppGeneral.goStatusBar.progressBar.Visible = False
      End Try
    End Sub

#End Region

#Region "save Data"
    ''' <summary>
    ''' iVal picks which part of the IUS is updated with the matched NId; Import_XLS passes 0 for
    ''' indicator, 1 for unit and 2 for subgroup.
    ''' </summary>
    Private Sub UpdateIUS(ByVal iNid As Integer, ByVal sName As String, ByVal iVal As Integer)
        Dim sSql As String = ""
        sSql = AppGeneral.goIMP_QueriesTarget.UpdateIUS(sName, iNid, iVal)
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
    End Sub

    ''' <summary>
    ''' For each row from GetallIUS(True), the staged data rows with those names (columns 0 to 2)
    ''' get the IUS id in column 3; quotes are removed from the names first.
    ''' </summary>
    Private Sub FillIUSinData()
        Dim dt As DataTable
        dt = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetallIUS(True)).Tables(0)
        For Each dr As DataRow In dt.Rows
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Import_Save_Data(DI5_DAQuery.Queries.QueryType.Update, AppGeneral2.RemoveQuotes(CStr(dr(0))), AppGeneral2.RemoveQuotes(CStr(dr(1))), AppGeneral2.RemoveQuotes(CStr(dr(2))), -1, -1, -1, "", "", "", "", "", "", "", "", "", CStr(dr(3))))
        Next

    End Sub

    ''' <summary>
    ''' First a query finds whether a staged row already exists with these names, area id, time and
    ''' source; if so, value, footnote and denominator are updated, otherwise a full staging row is
    ''' inserted. Errors are shown row by row, and the import carries on.
    ''' </summary>
    Private Sub SaveData(ByVal sIndicatorNAme As String, ByVal sUnitName As String, ByVal sSubgroupName As String, ByVal sAreaName As String, ByVal sArea_NId As String, _
    ByVal sArea_Id As String, ByVal sTimePeriod As String, ByVal sTimeId As String, ByVal sIUSId As String, ByVal sSOurce As String, ByVal sSOurceid As String, _
    ByVal sDAta As String, ByVal iFootnote As Integer, ByVal sDenominator As String, ByVal iIndNid As Integer, ByVal iUnitnid As Integer, ByVal isubnid As Integer)
            ' If data is already imported then it is updated,
            ' because the selected data is new or modified and replaces the old data
            Try
                ' Quotes are removed from the value before it is built into the SQL text.
                sDAta = AppGeneral2.RemoveQuotes(sDAta)

                Dim dtCheck As DataTable
                dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.IMP_CheckUpdate_Duplicate_Data(sIndicatorNAme, sUnitName, sSubgroupName, sArea_Id, sTimeId, sSOurceid, "", "", "", True)).Tables(0)

                If dtCheck.Rows.Count > 0 Then ' Update (Replace) data as per duplicate field's value
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_CheckUpdate_Duplicate_Data(sIndicatorNAme, sUnitName, sSubgroupName, sArea_Id, sTimeId, sSOurceid, sDAta, CStr(iFootnote), sDenominator, False))
                Else ' Insert data from temp table to DB
                    AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.Import_Save_Data(DI5_DAQuery.Queries.QueryType.Insert, _
                    sIndicatorNAme, sUnitName, sSubgroupName, iIndNid, iUnitnid, isubnid, sTimeId, sTimePeriod, sArea_NId, sArea_Id, sSOurceid, sSOurce, _
                    sDAta, sDenominator, CStr(iFootnote), sIUSId))
                End If

                dtCheck.Dispose()
                dtCheck = Nothing
            Catch ex As Exception
                AppGeneral.ShowErrorMessage(ex)
            End Try

    End Sub

    ''' <summary>
    ''' Writes a fully matched row straight into the final tables: the IUS and source pair is linked
    ''' first if missing, then the data row for this IUS, time, area and source is updated by its
    ''' Data_NId or inserted. Errors are not caught here and reach the handler in Import_XLS.
    ''' </summary>
    Private Sub SaveMainData(ByVal IUSNId As Integer, ByVal TimePeriod_NId As Integer, ByVal Area_NId As Integer, _
                    ByVal Data_Value As String, ByVal Data_Denominator As String, ByVal FootNote_NId As Integer, _
                    ByVal Source_NId As Integer)
      Dim sSql As String
      Dim dtCheck As DataTable
      Dim iDNid As Long
      sSql = ""
      Data_Value = AppGeneral2.RemoveQuotes(Data_Value)

      dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.CheckIUSExistance_IUS(IUSNId, Source_NId)).Tables(0)
      If dtCheck.Rows.Count <= 0 Then
        AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.InsertSourceIUS_IUS(IUSNId, Source_NId))
      End If
      dtCheck.Dispose()
      dtCheck = Nothing

      dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.Check_Existance(CStr(IUSNId), CStr(TimePeriod_NId), CStr(Area_NId), CStr(Source_NId))).Tables(0)
      If dtCheck.Rows.Count > 0 Then
        iDNid = CLng(dtCheck.Rows(0)("Data_NId"))
        sSql = AppGeneral.goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Update, CStr(IUSNId), CStr(TimePeriod_NId), CStr(Area_NId), CStr(Source_NId), Data_Value, "", "", Data_Denominator, FootNote_NId, CStr(iDNid))
      Else
        sSql = AppGeneral.goIMP_QueriesTarget.Save_Data(DI5_DAQuery.Queries.QueryType.Insert, CStr(IUSNId), CStr(TimePeriod_NId), CStr(Area_NId), CStr(Source_NId), Data_Value, "", "", Data_Denominator, FootNote_NId, "")
      End If
      dtCheck.Dispose()
      AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
      dtCheck = Nothing
    End Sub

    ''' <summary>
    ''' Records an IUS combination missing from the target, with the source file name, so it can be
    ''' mapped later; the NIds default to -1 when unknown.
    ''' </summary>
    Private Sub InsertIUS_IUSUM(ByVal sIndName As String, ByVal sUnitName As String, ByVal sSubgroup As String, Optional ByVal iIndNId As Integer = -1, Optional ByVal iUnitNId As Integer = -1, Optional ByVal iSGNId As Integer = -1, Optional ByVal sSourceName As String = "")
      Dim sSql As String
      sSourceName = AppGeneral2.RemoveQuotes(sSourceName)
      sSql = AppGeneral.goIMP_QueriesTarget.InsertIUSUM(sIndName, sUnitName, sSubgroup, iIndNId, iUnitNId, iSGNId, sSourceName)
      AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(sSql)
    End Sub

#End Region

#Region "Import MDB"

    ''' <summary>
    ''' For each Access source, reads its table prefix and chooses a language, then links each
    ''' source table into the target and runs the match, insert-unmatched, update and delete queries
    ''' per entity. Area matching passes True where the other entities pass False. New sources are
    ''' given parents as in the Excel import, IUS rows are then updated from the matched parts, and
    ''' the link tables are dropped.
    ''' </summary>
    Private Sub InsertFromDatabase()
      'Sub to Get Data From Selected AccessDB
      Dim dac As DI5_DB.DataBase = Nothing
      Dim sTargetType As String = Nothing
      Dim sLanguages() As String = Nothing
      Dim sSrcName() As String

      Dim iFileCnt As Integer
      Dim iCntCnt As Integer
      Dim rc As Integer
      Dim irc As Integer
      Dim iTempSource As Integer

      Dim sConn As String
      Dim sTblPrefix As String
      Dim sSrcLinkTbl As String
      Dim sTbleSource As String
      Dim sTempSource As String
      Dim sAreaAll() As String
      Dim sLngTblInfo As String

      Dim dv As DataView
      Dim dr As DataRow()
      Dim dtUnmatched As DataTable
      Dim dtCheck As DataTable

      ' Only a starting value; each file replaces it with its own prefix.
      sTblPrefix = "UT_"
      sSrcLinkTbl = ""
      sTbleSource = ""
      sTempSource = ""

      'Step1: Get each Selected database from user by spliting from ","
      'Each database will be opened as Access file by link connection method and Steps Goes as -

      'Step2: Get Indicators from Access UT_Indicator and insert in Indicator_database table,.
      'Step3: Check if that's Indicator is avail. in Indicator_database whether Each Indicator from  Access UT_Indicator is assigned to any Indicator ID of current Indicator_database, if not then insert ID Null in Indicator_database
      'Step4: Manage User Matched Indicator and Insert Users Unmatched Indicator
      'Step5: Proceed With Unit and Subgroup as Indicator
      'Step6: Get Area From Access Table (UT_Area) and Insert any unmatched Area/Gids and then map with DevInfo Area and save in Area_Map Table with Gids

      sAreaAll = Split(AppGeneral.gsExcelfilePath, "{[~]}")
      Me.Cursor = Cursors.WaitCursor

      Try

        sLngTblInfo = AppGeneral.LanguageTblInformationForImport()
        If sLngTblInfo <> "" Then
          sLanguages = Split(sLngTblInfo, "[{~~}]")
        End If
        For iFileCnt = 0 To sAreaAll.Length - 1

          ' A new query object is made for each source file.
          If AppGeneral.goIMP_QueriesSource IsNot Nothing Then AppGeneral.goIMP_QueriesSource = Nothing
          AppGeneral.goIMP_QueriesSource = New DI5_DAQuery.Queries
          AppGeneral.SetProgressbar(0, 100)
          sConn = sAreaAll(iFileCnt)
          dac = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sConn, "<DB_PASSWORD>", "", "")
          ' The source's prefix scalar plus "_" becomes the table prefix; for example "UT" with
          ' language "en" gives table names such as "UT_Indicator_en".
          sTblPrefix = CStr(dac.ExecuteScalar(AppGeneral.goIMP_QueriesSource.Import_Prefix()) & "_")
          dv = dac.ExecuteDataset(AppGeneral.goIMP_QueriesSource.GetDefaultLanguages(sTblPrefix, True)).Tables(0).DefaultView
          ' The application language is used when the source has it; otherwise the source's
          ' default language is used.
          If dv.Table.Select("Language_Code = '" & AppGeneral.gsAppLngCode & "'").Length = 0 Then
            dr = dv.Table.Select("Language_Default = true")
            If dr.Length > 0 Then
              sTargetType = CStr(dr(0).Item("Language_Code"))
            End If
          Else
            sTargetType = AppGeneral.gsAppLngCode
          End If

          ' The source connection is closed here; all further reads go through the link tables on
          ' the target connection.
          dac.Dispose()

          'Indicator
          sTbleSource = sTblPrefix & "Indicator_" & sTargetType
          sSrcLinkTbl = "lnk_Ind"

          ' The link table name stays the same for every file, so the dropped links at the end of
          ' the loop let it be created again.
          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          ' Polls the link until its row count is positive before the entity queries run.
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop
          AppGeneral.goStatusBar.progressBar.Value = 8
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateMatch_DB("IND", sSrcLinkTbl, False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("IND", sSrcLinkTbl, "", False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("IND", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnmatchMatch_DB("IND"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _IndicatorUM WHERE 1=2")
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _Indicator WHERE 1=2")

          'Unit
          AppGeneral.goStatusBar.progressBar.Value = 10
          sTbleSource = sTblPrefix & "Unit_" & sTargetType
          sSrcLinkTbl = "lnk_Unit"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateMatch_DB("UNIT", sSrcLinkTbl, False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("UNIT", sSrcLinkTbl, "", False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("UNIT", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnmatchMatch_DB("UNIT"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _UnitUM WHERE 1=2")
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _Unit WHERE 1=2")

          'Subgroup_VALS
          AppGeneral.goStatusBar.progressBar.Value = 20
          sTbleSource = sTblPrefix & "Subgroup_Vals_" & sTargetType
          sSrcLinkTbl = "lnk_SG"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateMatch_DB("SG", sSrcLinkTbl, False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("SG", sSrcLinkTbl, "", False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("SG", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnmatchMatch_DB("SG"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _SubgroupUM WHERE 1=2")
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _Subgroup WHERE 1=2")

          'Indicator_Unit_Subgroup
          AppGeneral.goStatusBar.progressBar.Value = 30
          sTbleSource = sTblPrefix & "Indicator_Unit_Subgroup"
          sSrcLinkTbl = "lnk_IUS"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          ' IUS rows are inserted as unmatched first, tagged with the source file name, and only
          ' then updated from matches, the reverse order of the other entities.
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("IUS", sSrcLinkTbl, Path.GetFileName(sAreaAll(iFileCnt)), False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateMatch_DB("IUS", sSrcLinkTbl, False))

          'Area
          AppGeneral.goStatusBar.progressBar.Value = 50
          sTbleSource = sTblPrefix & "Area_" & sTargetType
          sSrcLinkTbl = "lnk_Area"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateMatch_DB("AREA", sSrcLinkTbl, True))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("AREA", sSrcLinkTbl, "", False, "", True))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("AREA", True))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_DeleteUnmatchMatch_DB("AREA"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _AreaUM WHERE 1=2")
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("SELECT * FROM _Area WHERE 1=2")

          'TimePeriod
          AppGeneral.goStatusBar.progressBar.Value = 90
          sTbleSource = sTblPrefix & "TimePeriod"
          sSrcLinkTbl = "lnk_Time"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = 0
          Do While rc <= 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          ' Time periods run the unmatched insert twice, the second with True; the time log then
          ' adds the count of rows in _TimePeriod still unmapped.
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("TIME", sSrcLinkTbl, sAreaAll(iFileCnt), False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("TIME", False))

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("TIME", sSrcLinkTbl, "", True, "", False))
          AppGeneral.giIMP_Log_Time = CInt(AppGeneral.giIMP_Log_Time + AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(TimePeriod) FROM _TimePeriod T WHERE T.Mapped=False"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("TIME", False))

          'Source Table
          sTbleSource = sTblPrefix & "Indicator_Classifications_" & sTargetType
          sSrcLinkTbl = "lnk_Source"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = -1
          ' This loop stops after the first count that succeeds, even zero, so an empty source
          ' table is accepted.
          Do While rc < 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("SRC", sSrcLinkTbl, sAreaAll(iFileCnt), False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("SRC", False))

          'Add in Source Table (+ languag selected in Template/Database - in Language table)) For Insert in Language For Other ID variable
          dtUnmatched = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("SRC", sSrcLinkTbl, "", True, "", False)).Tables(0)
          AppGeneral.giIMP_Log_Source = AppGeneral.giIMP_Log_Source + dtUnmatched.Rows.Count
          For rc = 0 To dtUnmatched.Rows.Count - 1
            sTempSource = CStr(dtUnmatched.Rows(rc).Item("IC_Name"))
            sSrcName = Split(sTempSource, "_")
            ' Names with an underscore get their first part as parent, found or inserted once per
            ' language; names without one go under "Global" as "Global_" plus the name.
            If sSrcName.Length >= 2 Then
              dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource(sSrcName(0), True))).Tables(0)
              If dtCheck.Rows.Count > 0 Then
                iTempSource = CInt(dtCheck.Rows(0)(0))
              Else
                For irc = 0 To sLanguages.Length - 1
                  AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, AppGeneral2.RemoveQuotes(sSrcName(0)), sSrcName(1), "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & sLanguages(irc)))
                Next
                iTempSource = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              End If

              For irc = 0 To sLanguages.Length - 1
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sSrcName(0), AppGeneral2.RemoveQuotes(sTempSource), "", AppGeneral2.GetGUID.ToUpper(), iTempSource, -1, "_" & sLanguages(irc)))
              Next
              dtCheck.Dispose()
              dtCheck = Nothing
            Else
              dtCheck = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(CStr(AppGeneral.goIMP_QueriesTarget.DB_SelectSource("Global", True))).Tables(0)
              If dtCheck.Rows.Count > 0 Then
                iTempSource = CInt(dtCheck.Rows(0)(0))
              Else
                For irc = 0 To sLanguages.Length - 1
                  AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", "", "", AppGeneral2.GetGUID.ToUpper(), 0, -1, "_" & sLanguages(irc)))
                Next
                iTempSource = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT @@IDENTITY"))
              End If

              For irc = 0 To sLanguages.Length - 1
                AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, "Global", AppGeneral2.RemoveQuotes("Global_" & sTempSource), "", AppGeneral2.GetGUID.ToUpper(), iTempSource, -1, "_" & sLanguages(irc)))
              Next
              dtCheck.Dispose()
              dtCheck = Nothing
            End If
          Next
          dtUnmatched.Dispose()
          dtUnmatched = Nothing

          ' Source matching runs again so the sources just added are picked up.
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("SRC", False))

          'Footnote
          sTbleSource = sTblPrefix & "FootNote_" & sTargetType
          sSrcLinkTbl = "lnk_Footnote"

          AppGeneral2.CreateLinkTable(AppGeneral.gsTemp_Path, sConn, sSrcLinkTbl, sTbleSource, AppGeneral.goIMP_ConnectionTarget)
          rc = -1
          ' As with sources, a footnote table with no rows is accepted.
          Do While rc < 0
            rc = CInt(AppGeneral.goIMP_ConnectionTarget.ExecuteScalar("SELECT count(*) FROM " & sSrcLinkTbl))
          Loop

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("FOOTNOTE", sSrcLinkTbl, sAreaAll(iFileCnt), False, "", False))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("FOOTNOTE", False))

          ' Unmatched footnotes are inserted once per language suffix.
          For iCntCnt = 0 To sLanguages.Length - 1
            AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_InsertUnmatch_DB("FOOTNOTE", sSrcLinkTbl, "", True, "_" & sLanguages(iCntCnt), False))
          Next

          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_UpdateUnmatchMatch_DB("FOOTNOTE", False))

          ' IUS rows take the NIds matched for indicator, unit and subgroup.
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MatchedIUS("IND"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MatchedIUS("UNIT"))
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery(AppGeneral.goIMP_QueriesTarget.IMP_Update_MatchedIUS("SG"))

          ' Dropping all eight links lets the next file create them under the same names.
          sSrcLinkTbl = "lnk_Ind"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_Unit"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_SG"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_Area"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_Time"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_IUS"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_Source"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          sSrcLinkTbl = "lnk_Footnote"
          AppGeneral.goIMP_ConnectionTarget.ExecuteNonQuery("Drop table " & sSrcLinkTbl)
          AppGeneral2.GarbageCollector()
        Next
      Catch ex As Exception
        AppGeneral.ShowErrorMessage(ex)
      Finally
        If dac IsNot Nothing Then
          dac.Dispose()
        End If
        Me.Cursor = Cursors.Default
        AppGeneral.goStatusBar.progressBar.Visible = False
      End Try
      ' Hides the progress bar once more after the Finally block.
      AppGeneral.goStatusBar.progressBar.Visible = False
    End Sub

#End Region

#Region "Navigation"
    ''' <summary>
    ''' Works on a copy: the file at gsIMP_Path is copied to gsTemp_Path, and the target connection
    ''' opens the copy. Returns False when nothing is selected or the copy fails. Copy errors are
    ''' shown, and ChangeDatabase is then not run.
    ''' </summary>
    Private Function ConnectDatabase() As Boolean
      Dim bIsDbConnect As Boolean = True
      ' An empty selection list means no target is chosen, so no copy is made.
      If DI5_SelectionList1.diprop_GetSelectedItems = "" Then
        Return False
      End If
      Try
        If System.IO.File.Exists(AppGeneral.gsTemp_Path) Then
          ' File.Delete throws on read-only files, so the attribute is reset first and the old
          ' working copy can be replaced.
          System.IO.File.SetAttributes(AppGeneral.gsTemp_Path, FileAttributes.Normal) ' remove 'read only' attrubute from file
          System.IO.File.Delete(AppGeneral.gsTemp_Path)
          System.IO.File.Copy(AppGeneral.gsIMP_Path, AppGeneral.gsTemp_Path)
        Else
          System.IO.File.Copy(AppGeneral.gsIMP_Path, AppGeneral.gsTemp_Path)
        End If
        AppGeneral.gsIMP_Filename = IO.Path.GetFileName(AppGeneral.gsIMP_Path)
        AppGeneral.IsTableStructureNeedsChange = True ' a new working copy: 014's step 8 adds its Notes_Data column
        AppGeneral2.SetMainFormText()
      Catch ex As Exception
        MsgBox(ex.Message)
        Return False
      End Try
      ' Exceptions from ChangeDatabase are not caught here and reach the caller.
      ChangeDatabase()
      Return bIsDbConnect
    End Function

    ''' <summary>
    ''' Disposes and clears the target connection, so the next move forward runs Process; it also
    ''' clears the file name shown in the main form's title.
    ''' </summary>
    Public Sub Removeconnection()
      If (AppGeneral.goIMP_ConnectionTarget IsNot Nothing) Then
        AppGeneral.goIMP_ConnectionTarget.Dispose()
        AppGeneral.goIMP_ConnectionTarget = Nothing
      End If
      AppGeneral2.GarbageCollector()
      AppGeneral.gsIMP_Filename = ""
      AppGeneral2.SetMainFormText()
    End Sub

    ''' <summary>
    ''' Opens the target connection on the working copy, makes the query object once, and takes the
    ''' table prefix from the first row of the database list, which must exist. The language is the
    ''' application's when available, otherwise the database's default.
    ''' </summary>
    Private Sub ChangeDatabase()
      Dim dv As DataView
      Dim dr As DataRow
      If AppGeneral.goIMP_QueriesTarget Is Nothing Then
        AppGeneral.goIMP_QueriesTarget = New DI5_DAQuery.Queries
      End If
      AppGeneral.goIMP_ConnectionTarget = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, AppGeneral.gsTemp_Path, "<DB_PASSWORD>", "", "")
      dv = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.DE_GetDatabase()).Tables(0).DefaultView

      dr = dv.Table.Rows(0)
      AppGeneral.goIMP_QueriesTarget.TablePrefix = dr.Item("AvlDB_Prefix").ToString()
      dv = New System.Data.DataView
      dv = AppGeneral.goIMP_ConnectionTarget.ExecuteDataset(AppGeneral.goIMP_QueriesTarget.GetDefaultLanguages(dr.Item("AvlDB_Prefix").ToString() & "_", True)).Tables(0).DefaultView
      If dv.Table.Select("Language_Code = '" & AppGeneral.gsAppLngCode & "'").Length = 0 Then

        Dim dra() As DataRow
        dra = dv.Table.Select("Language_Default = true")

        If dra.Length > 0 Then
          AppGeneral.goIMP_QueriesTarget.Language = CStr(dra(0).Item("Language_Code"))
        End If
      Else
        AppGeneral.goIMP_QueriesTarget.Language = AppGeneral.gsAppLngCode
      End If
    End Sub

    ''' <summary>
    ''' Closes the wizard by removing the main form's current tab.
    ''' </summary>
    Private Sub CancelApplication()
      AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)
    End Sub

#End Region

#Region "ToolBar Functions"
    ''' <summary>
    ''' Only the mapping browse button is enabled; Load disables all buttons first.
    ''' </summary>
    Public Sub setToolBarButtons(ByVal oCtrl As DI5_ToolBar.DI5_ToolBar)
      With oCtrl
        .diprop_BigToolBar = True
        .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
        .diprop_ShowToolTips = True
        .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.TB_MAP_IND_SCR_SEL_BROWSE, True)
        .diMet_LoadToolBarButtons()
      End With
    End Sub

    ''' <summary>
    ''' A chosen XML mapping file overwrites the one in the temp folder and the cached
    ''' mapped-indicator table is cleared. The double-click handler then checks the file again and
    ''' drops the connection, so the next move forward imports with the new mapping.
    ''' </summary>
    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
      Select Case iButtonLocation
        Case DI5_ToolBar.clsButton.ButtonTypes.TB_MAP_IND_SCR_SEL_BROWSE
          Dim ofdMapping As New OpenFileDialog
          ofdMapping.Filter = "XML Files(*.xml)|*.xml"
          If ofdMapping.ShowDialog() = DialogResult.OK Then
            Try
              IO.File.Copy(ofdMapping.FileName, AppGeneral.gsIMPMappingFile, True)
              clsImpMapping.mdtbMappedIND = Nothing
              DI5_SelectionList1_DoubleClickAVL()
            Catch ex As Exception
              AppGeneral.ShowErrorMessage(ex)
            End Try
          End If
      End Select
    End Sub
#End Region

End Class
