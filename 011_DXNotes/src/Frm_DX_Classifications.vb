' Lets the user list, add, rename and delete note classifications, which are stored in one table
' per language and shown in a bound Infragistics grid. On each activation the form applies the
' language text, reloads the current language's table into a DataSet and binds the grid to it.
' Grid row events then reject blank or duplicate names and write each change to the database with
' SQL. A new name is inserted into every language table, and deleting a classification also
' deletes the notes filed under it. When working offline, Save copies the temporary database over
' the selected file.
Imports DI5_MessageBox
Imports System.IO
Imports Utility
Public Class Frm_DX_Classifications
    Inherits RTLForm

    Dim moDA_Type As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Holds the table most recently loaded by GetClassifications; SaveRecord reads the row at a
    ''' grid index from it, and CheckGridduplicacy searches it for duplicate names.
    ''' </summary>
    Dim moDS_Type As DataSet
    ''' <summary>
    ''' Header text for the name column, set by ApplyUserPreferences, so that method has to run
    ''' before GetClassifications builds the grid.
    ''' </summary>
    Dim mClassificationText As String = ""
    Dim mInfoText As String = ""
    Dim mInfo_Indicator_Name As String
    Dim mbShowConfMsg As Boolean = True
    Dim miGridSelctedNID As String = ""
#Region " Windows Form Designer generated code "
    Const COPY As Integer = 3
    Const PASTE As Integer = 22

    Const DATA_SET_TBL_NAME As String = "Ind"
    Const TOTAL_COLS As Integer = 5

    ''' <summary>
    ''' Positions of the identifier and name columns in the loaded table; the identifier column
    ''' stays hidden and is blank for rows not yet saved.
    ''' </summary>
    Const COL_NID As Integer = 0
    Const COL_NAME As Integer = 1
    Const COL_GID As Integer = 2
    Const COL_GLOBAL As Integer = 3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        AppGeneral.SetRTL(Me, True)

        ' Mirrors the application's right-to-left setting onto the toolbar, grid, navigation bar
        ' and caption bar so that they all lay out the same way.
        DI5_ToolBar1.diprop_RTL = gbRTL
        UltraGridInd.Mirrored = gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = gbRTL
        uc_DI5_CaptionBar.diprop_RTL = gbRTL
    End Sub
#End Region

    ''' <summary>
    ''' Runs on every activation, including after the import dialog closes, so the grid is reloaded
    ''' from the database each time unless the active row holds an uncommitted edit.
    ''' </summary>
    Private Sub Frm_DX_Classifications_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Language text is applied first because GetClassifications puts mClassificationText into
        ' the grid header.
        ApplyUserPreferences()
        Me.Refresh()

        ' Skips the reload while the active row holds pending edits, so switching windows does not
        ' throw away a half-typed name.
        If UltraGridInd.ActiveRow Is Nothing OrElse Not UltraGridInd.ActiveRow.DataChanged Then GetClassifications()
        Me.Refresh()
        SetToolBar()
        AppGeneral2.SetControlGradientEffect(Me.pnlbottombar, AppGeneral2.GRAD_EffectFor.BOTTOM_LINE1)
        ' This step has no finish action, so the Finish button is disabled again on every
        ' activation.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked
        ' Any toolbar button clears the application's saved flag, including buttons that do
        ' nothing here.
        gbDE_AppSaved = False
        Select Case iButtonLocation
            Case DI5_TLB_POS_NEW 'Add 
                With UltraGridInd
                    ' Clears the current selection and activation, then activates the first row's
                    ' hidden identifier cell. Leaving edit mode and moving one cell down from
                    ' there moves the grid's focus away from the old selection.
                    If .Selected.Rows.Count > 0 Then
                        .Selected.Rows(0).Activated = False
                    End If
                    If .Selected.Rows.Count > 0 Then
                        .Selected.Rows(0).Selected = False
                    End If
                    If .Rows.Count > 0 Then
                        .Rows(0).Cells(COL_NID).Activated = True
                    End If

                    .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
                    .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.BelowCell)
                End With
            Case DI5_TLB_POS_EDIT
                With UltraGridInd
                    Dim iRowId As Integer
                    ' Remembers the selected row's index before clearing the selection; -1 means
                    ' there was no row to return to. The Above and Below moves then make a round
                    ' trip that ends back on that row.
                    If .Selected.Rows.Count > 0 Then
                        iRowId = .Selected.Rows(0).Index
                        .Selected.Rows(0).Activated = False
                        If .Selected.Rows.Count > 0 Then
                            .Selected.Rows(0).Selected = False
                        Else
                            iRowId = -1
                        End If
                    Else
                        iRowId = -1
                    End If

                    If Not iRowId = -1 And .Rows.Count > 0 Then .Rows(iRowId).Cells(COL_NID).Activated = True
                    .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.AboveCell)
                    .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.BelowCell)
                End With
            Case DI5_TLB_POS_SAVE
                ' Only copies the database file when offline, which is also the only case where
                ' SetToolBar enables Save.
                UpdateDatabase()
            Case DI5_TLB_POS_DELETE
                DeleteRecord()
            Case DI5_TLB_POS_INFO
            Case DI5_TLB_POS_SORT
            Case DI5_TLB_POS_DOCK
            Case DI5_TLB_POS_PRINT
            Case DI5_TLB_POS_IMPORT
                ' The import dialog is modal. When it closes, this form is activated again, and
                ' the Activated handler reloads the grid with any imported rows.
                Dim ofrm As New Frm_DX_Import
                ofrm.di_prp_Paranet = "T"
                ofrm.ShowDialog()
                Me.Refresh()
                ofrm.Dispose()
            Case DI5_TLB_POS_EXPORT
            Case DI5_TLB_POS_SEARCH
            Case Else
        End Select
    End Sub
    Private Sub ToolDelete()
        Dim dlgResult As Integer
        dlgResult = AppGeneral.showMsg(AppGeneral.geMessageStrings.CONFIRM_TO_DELETE, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If dlgResult = frmMessage.Msg_Buttons.Yes Then
            mbShowConfMsg = False
        End If
    End Sub

    Public Sub ApplyUserPreferences()
        AppGeneral.ApplyFont(Me)
        Dim oLanguageXMLDoc As System.Xml.XmlDocument

        ' Captions fall back to fixed text starting with '#' when the language file has no value
        ' for a key.
        oLanguageXMLDoc = AppGeneral.GetLanguageFile("")

        'Description :Display the frontend Control text on all the frontend controls
        'Start
        If AppGeneral.GetLngStringValue(oLanguageXMLDoc, "NOTES_STEP_3").Length = 0 Then
            uc_DI5_CaptionBar.diprop_CaptionLeft = "#Step 3 - Manage Classifications"
        Else
            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral.GetLngStringValue(oLanguageXMLDoc, "NOTES_STEP_3")
        End If

        AppGeneral.SetToolBarText(oLanguageXMLDoc, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.garrDEForms

        AppGeneral2.SetNavigationBarText(oLanguageXMLDoc, uc_DI5_NavigationBar1)

        If AppGeneral.GetLngStringValue(oLanguageXMLDoc, "NOTES_CLASSIFICATION").Length = 0 Then
            mClassificationText = "#Classification"
        Else
            mClassificationText = AppGeneral.GetLngStringValue(oLanguageXMLDoc, "NOTES_CLASSIFICATION")
        End If
        'End

        oLanguageXMLDoc = Nothing

        ' Resets the caption bar to a fixed bold font after ApplyFont has run, so the caption does
        ' not take the general font.
        Me.uc_DI5_CaptionBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

    Public Sub GetClassifications(Optional ByVal sSearchText As String = "")
        Try
            Me.SuspendLayout()
            moDS_Type = New DataSet
            ' The table name combines the prefix with the current language code, so only the
            ' current language's classifications are shown. The table is renamed to
            ' DATA_SET_TBL_NAME so that the grid binds to it by that name.
            moDS_Type = AppGeneral.goDE_DB.ExecuteDataset("Select * from " & gsTblPrefix & "Notes_Classification_" & gsAppLngCode)

            moDS_Type.Tables(0).TableName = DATA_SET_TBL_NAME
            AppGeneral2.SetUltraGrid(UltraGridInd, False)
            UltraGridInd.DataSource = moDS_Type.Tables(DATA_SET_TBL_NAME)
            With UltraGridInd
                .DisplayLayout.Bands(0).Columns(COL_NID).Hidden = True
                .DisplayLayout.Bands(0).Columns(COL_NAME).Hidden = False
                ' The name column takes 90 percent of the grid width; for example, a 400-pixel
                ' grid gives a 360-pixel column.
                .DisplayLayout.Bands(0).Columns(COL_NAME).Width = (UltraGridInd.Width * 90) / 100
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Caption = "      " & mClassificationText
                .DisplayLayout.Bands(0).Columns(COL_NAME).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End With


            If UltraGridInd.Rows.Count > 0 Then
                ' Activating the first row's name cell gives the grid a starting position for the
                ' toolbar and keyboard actions.
                UltraGridInd.Rows(0).Cells(COL_NAME).Activated = True
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Public Sub UpdateDatabase()
        Try
            If geDBLocation = DBLocation.offline Then
                ' Offline work is done on a temporary copy, and this overwrites the selected
                ' database file with it. A failed copy shows an error message.
                File.Copy(gsTempDBFilepath, gsSelectedDatabasePath, True)
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

    Public Function SaveRecord(ByVal pos As Integer, ByVal str As String) As Boolean
        Try

            Dim sSql As String = ""
            Dim sLngText As String = ""

            Dim i As Integer

            Dim iNumRows As Integer

            ' Loops over every language listed in dsLanguage, reading the language code from
            ' column 1. For a new row (blank identifier), the text is changed in place: a leading
            ' '#' is added for other languages and removed for the current one. So with languages
            ' en and fr, current en and the name "Soil", the en table gets "Soil" and the fr table
            ' gets "#Soil", whatever order the languages come in. An empty name makes Substring
            ' throw, and the method then returns False.
            For i = 0 To dsLanguage.Tables(0).Rows.Count - 1

                sLngText = dsLanguage.Tables(0).Rows(i)(1).ToString

                If Not sLngText.Trim.ToLower = gsAppLngCode.Trim.ToLower Then
                    If moDS_Type.Tables(0).Rows(pos)(0).ToString = "" Then
                        If str.Substring(0, 1) <> "#" Then
                            str = "#" & str
                        End If
                    End If
                Else
                    If moDS_Type.Tables(0).Rows(pos)(0).ToString = "" Then
                        If str.Substring(0, 1) = "#" Then
                            str = str.Substring(1, str.Length - 1)
                        End If
                    End If
                End If

                ' An existing row is updated only in the current language's table, matched on its
                ' identifier; a new row is inserted into the table of the language being visited.
                If Not moDS_Type.Tables(0).Rows(pos)(0).ToString = "" Then
                    sSql = "update " & gsTblPrefix & "Notes_Classification_" & gsAppLngCode & " set Classification_Name = '" & AppGeneral.RemoveQuotes(str) & "' where Classification_NId = " & moDS_Type.Tables(0).Rows(pos)(0).ToString
                Else
                    sSql = "insert into " & gsTblPrefix & "Notes_Classification_" & sLngText & " (Classification_Name) values ('" & AppGeneral.RemoveQuotes(str) & "')"
                End If


                iNumRows = AppGeneral.goDE_DB.ExecuteNonQuery(sSql)

            Next
            ' The reload picks up the identifiers the database assigned to newly inserted rows, so
            ' later edits to those rows run as updates rather than inserts.
            GetClassifications()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IsGridCellBlank(ByVal oUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal iRow As Integer, ByVal iCol As Integer) As Boolean
        ' Compares the cell's display text with the empty string, so a cell holding only spaces
        ' does not count as blank.
        Dim sCellText As String = oUltraGrid.Rows(iRow).Cells(iCol).Text.ToString
        If IsNothing(sCellText) OrElse sCellText = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DeleteRecord() As Boolean

        Try
            If UltraGridInd.Selected.Rows.Count <= 0 Then
                Exit Try
            End If
            If UltraGridInd.Selected.Rows.Count > 0 Then
                ' Stops without asking when nothing is selected, or when the selected row is the
                ' last row and has no identifier yet, meaning it has never been saved.
                If UltraGridInd.Rows.Count - 1 = UltraGridInd.Selected.Rows(0).Index And UltraGridInd.Selected.Rows(0).Cells(COL_NID).Text.Trim.Length = 0 Then
                    Exit Try
                ElseIf UltraGridInd.Rows.Count - 1 < UltraGridInd.Selected.Rows(0).Index Then
                    Exit Try
                End If
            End If

            Dim dlgResult As Integer
            dlgResult = AppGeneral.showMsg(AppGeneral.geMessageStrings.CONFIRM_TO_DELETE, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

            If dlgResult = frmMessage.Msg_Buttons.Yes Then
                ' Builds a comma-separated list of the identifiers of the selected rows, skipping
                ' rows without one; for example, rows 4 and 7 give "4,7" for the IN clauses below.
                Dim sCNIDSToBeDeleted As String = ""
                Dim i As Integer = 0
                Try
                    If UltraGridInd.Selected.Rows.Count > 0 Then
                        With UltraGridInd.Selected.Rows
                            For i = 0 To .Count - 1
                                If Not IsGridCellBlank(UltraGridInd, .Item(i).Index, COL_NID) Then
                                    If sCNIDSToBeDeleted.Length > 0 Then
                                        sCNIDSToBeDeleted = sCNIDSToBeDeleted & ","
                                    End If
                                    sCNIDSToBeDeleted = sCNIDSToBeDeleted & .Item(i).Cells(COL_NID).Text
                                End If
                            Next
                        End With
                    End If
                    Dim sSql As String = ""
                    Dim sLngText As String = ""

                    Dim iNumRows As Integer = 0

                    Dim j As Integer
                    ' The classification is deleted from every language's table, and the affected
                    ' row counts are added together.
                    For j = 0 To dsLanguage.Tables(0).Rows.Count - 1 'Each language need to be traversed for deleting from group Tables

                        sLngText = dsLanguage.Tables(0).Rows(j)(1).ToString
                        sSql = "delete from " & gsTblPrefix & "Notes_Classification_" & sLngText & " where Classification_NId in (" & sCNIDSToBeDeleted & ")"
                        iNumRows += AppGeneral.goDE_DB.ExecuteNonQuery(sSql)

                    Next
                    ' iNumRows holds the total count from the deletes of all languages. When that
                    ' count is zero, the linked notes are left in place and the method returns
                    ' False.
                    If iNumRows >= 1 Then
                        Dim oDS As DataSet = New DataSet
                        Dim CNotesStr As String = ""
                        ' Notes are looked up only in the current language's notes table. Every
                        ' note found is then deleted from each language's notes table and from
                        ' Notes_Data.
                        sSql = "select Notes_NId from " & gsTblPrefix & "Notes_" & gsAppLngCode & " where Classification_NId in (" & sCNIDSToBeDeleted & ")"
                        oDS = AppGeneral.goDE_DB.ExecuteDataset(sSql)
                        If Not IsNothing(oDS) AndAlso oDS.Tables.Count > 0 Then
                            Dim l As Integer = 0

                            For l = 0 To oDS.Tables(0).Rows.Count - 1
                                CNotesStr = CNotesStr & oDS.Tables(0).Rows(l)(0).ToString & ","
                            Next
                        End If
                        ' No matching notes leaves CNotesStr empty, so nothing further is deleted.
                        ' Otherwise the trailing comma is removed before the list goes into the IN
                        ' clause.
                        If CNotesStr.Length = 0 Then
                        Else
                            CNotesStr = CNotesStr.Substring(0, CNotesStr.Length - 1)
                            Dim k As Integer

                            For k = 0 To dsLanguage.Tables(0).Rows.Count - 1 'Each language need to be traversed for deleting from group Tables
                                sLngText = dsLanguage.Tables(0).Rows(k)(1).ToString
                                sSql = "delete from " & gsTblPrefix & "Notes_" & sLngText & " where Notes_NId in (" & CNotesStr & ")"
                                AppGeneral.goDE_DB.ExecuteNonQuery(sSql)
                            Next
                            sSql = "delete from " & gsTblPrefix & "Notes_Data where Notes_NId in (" & CNotesStr & ")"
                            AppGeneral.goDE_DB.ExecuteNonQuery(sSql)
                        End If
                        ' If the external UI process is still running, the notes form is told to
                        ' delete its notes too.
                        If Not IsNothing(goDI5UIProc) AndAlso goDI5UIProc.HasExited = False Then
                            CType(oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uctNotes1_DeleteNote()
                        End If
                        GetClassifications()
                        ' Returns False when the user answers No, when the guard checks stop
                        ' early, or when an exception occurs; the outer Catch shows no message.
                        Return True
                    Else
                        GetClassifications()
                        Return False
                    End If
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            End If
        Catch ex As Exception

        End Try
    End Function

    Private Sub UltraGridInd_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles UltraGridInd.BeforeRowUpdate
        ' Validation runs before the grid commits the row; CheckGridduplicacy cancels the commit
        ' when the name is empty, spaces only, or already used.
        CheckGridduplicacy(moDS_Type, e, COL_NAME, UltraGridInd)
    End Sub
    Private Sub UltraGridInd_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridInd.AfterRowInsert
        ' A newly added row is saved at its index, which SaveRecord uses as the position in the
        ' loaded table.
        SaveRecord(e.Row.Index, e.Row.Cells(COL_NAME).Text)
    End Sub

    Private Sub UltraGridInd_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles UltraGridInd.AfterRowUpdate
        ' A blank name is reported and not saved.
        If e.Row.Cells(COL_NAME).Text.Trim.Length = 0 Then
            AppGeneral.showMsg(AppGeneral.geMessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If

        SaveRecord(e.Row.Index, e.Row.Cells(COL_NAME).Text)
    End Sub

    Public Function CheckGridduplicacy(ByVal oDS As DataSet, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs, ByVal iCol As Integer, _
                                ByVal oUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Boolean

        ' An empty cell cancels the commit without a message and leaves the row active and
        ' editable. A cell of spaces only does the same but shows the blank-entry warning.
        If e.Row.Cells(iCol).Text.Length = 0 Then
            e.Cancel = True
            e.Row.Selected = True
            e.Row.Activated = True
            e.Row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            Return False
        Else
            If e.Row.Cells(iCol).Text.Trim.Length = 0 And e.Row.Cells(iCol).Text.Length > 0 Then
                AppGeneral.showMsg(AppGeneral.geMessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                e.Cancel = True
                e.Row.Selected = True
                e.Row.Activated = True
                e.Row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                Return False
            End If
        End If

        Dim oRows() As System.Data.DataRow

        ' The filter compares the name column with the typed text and, for a row that already has
        ' an identifier, leaves that row out. For example, renaming row 5 to a name used by row 3
        ' matches row 3, so the edit is cancelled.
        Dim sFilter As String = e.Row.Cells(iCol).Column.ToString & "='" & RemoveQuotes(e.Row.Cells(iCol).Text) & "'"
        If e.Row.Cells(0).Text.Trim.Length > 0 Then sFilter = sFilter & " AND " & e.Row.Cells(0).Column.ToString & " <> " & e.Row.Cells(0).Text.Trim
        oRows = oDS.Tables(0).Select(sFilter)

        If oRows.Length >= 1 Then
            AppGeneral.showMsg(AppGeneral.geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            e.Cancel = True
            e.Row.Selected = True
            e.Row.Activated = True
            e.Row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            Return False
        End If
        Return True
    End Function

    Private Sub SetToolBar()

        With DI5_ToolBar1
            .diprop_BigToolBar = True
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_ShowToolTips = True

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            ' Save is turned off first and turned back on only when offline, because
            ' UpdateDatabase only acts on the offline copy.
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)

            If geDBLocation = DBLocation.offline Then
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            End If

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.GA_BUTTON_COPY, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_RESET, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, True)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_DELETE_Classification, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BTN_LOAD_CLASSIFICATIONS, False)

            ' Loads the buttons after all the enable flags are set, so the toolbar shows those
            ' settings.
            .diMet_LoadToolBarButtons()
        End With

    End Sub
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' The next and previous forms are looked up in the application's form list, relative to
        ' this form's name.
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(garrDEForms, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        'Clear all objects before close the forms
        AppGeneral.ClearObjects(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(garrDEForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        ' After another form is chosen and shown, this form's Go To combo is set back to its own
        ' name, so it still shows this form the next time it appears.
        If Not sFormName = Me.Name Then
            'Load the form which is selected in the Go To combo
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
            'Show the Current Form name in the Go To combo
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If

    End Sub

    Private Sub UltraGridInd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGridInd.KeyDown

        ' Delete runs the same confirmed deletion as the toolbar and marks the key as handled, so
        ' the grid does not also act on it.
        If e.KeyCode = Keys.Delete Then
            If UltraGridInd.Selected.Rows.Count > 0 Then
                DeleteRecord()
                e.Handled = True
            End If
        End If
        ' Enter leaves edit mode and moves down a row. Moving off the row lets the grid commit the
        ' edit, which raises the row update events that validate and save the name.
        If e.KeyCode = Keys.Enter Then
            With UltraGridInd
                .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
                .PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.BelowCell)
            End With
            e.Handled = True
        End If
    End Sub

End Class
