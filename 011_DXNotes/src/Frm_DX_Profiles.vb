' Drives the profile-selection step of a notes wizard. It lists stored profiles from the
' Notes_Profile table in a combo box, shows the chosen profile's details, and lets the user add,
' edit, delete or import profiles. The form switches between a selection mode (combo visible,
' detail boxes read-only) and an entry mode (name text box visible, detail boxes editable).
' SaveRecord reads mbEdit to choose insert or update, and FillRecord rebuilds the list and returns
' to selection mode. The last chosen profile name is kept in a DX_Pref.xml preference file, and
' moving on publishes the selected id through gsProfileNId.
Imports System.Windows.Forms
Imports System.Xml
Imports DI5_INIFile.DI5_IniFileReader

Imports Microsoft.Win32

Imports DI5_DB.DI5_Database
Imports DI5_CaptionBar
Imports DI5_ToolBar
Imports DI5_SelectionList
Imports RTLConversion

Public Class Frm_DX_Profiles
    Inherits RTLForm
    ''' <summary>
    ''' Holds the Save and Cancel button tooltips, whose text ApplyUserPreferences sets from the
    ''' language file.
    ''' </summary>
    Dim oToolTip As ToolTip = New ToolTip
    ''' <summary>
    ''' Profile rows as last loaded by FillRecord. The combo box is bound to this table, so a combo
    ''' SelectedIndex is used throughout as a row index into it.
    ''' </summary>
    Dim dtbProfile As DataTable
    ''' <summary>
    ''' Picks the branch in SaveRecord: True makes it update the selected profile, False makes it
    ''' insert a new one. editrecord sets it and NewRecord clears it.
    ''' </summary>
    Dim mbEdit As Boolean
    ''' <summary>
    ''' Id of the profile last written by SaveRecord, either the new identity value or the edited
    ''' row's id. SaveRecord_UpdateCombo uses it to select that profile again after the reload.
    ''' </summary>
    Dim miID As Integer
    ''' <summary>
    ''' Set while the step stays shown, so that only an entry from another step or a closed import
    ''' dialog loads the list again, not the activation that follows a message box.
    ''' </summary>
    Dim mbLoaded As Boolean


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Right-to-left layout is applied to the form and then passed to each custom bar, because
        ' the bars take the setting through their own property.
        AppGeneral.SetRTL(Me, True)

        ucDI5ToolBar.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
        uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Frm_DX_Profiles_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on the first activation after the step is entered or the import dialog closed, so
        ' the profile list is reloaded and the form goes back to selection mode. Any unsaved input
        ' in the entry fields is discarded then.
        If mbLoaded Then Exit Sub
        mbLoaded = True
        ' FillRecord either selects a profile or, when the table is empty, switches to entry mode
        ' through NewRecord.
        FillRecord()
        End Sub


    Public Sub ApplyUserPreferences()

        ' Fonts are applied before the caption and labels are filled in. The caption bar's font is
        ' set again at the end, so it keeps its own bold Arial.
        AppGeneral.ApplyFont(Me)

        Dim oXmlDoc As XmlDocument = AppGeneral.GetLanguageFile

        ' A key missing from the language file gives an empty string. In that case a text starting
        ' with "#" is shown; the same fallback is used for the tooltips below.
        If AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_STEP_2").Length = 0 Then
            uc_DI5_CaptionBar.diprop_CaptionLeft = "#Step 2 - Select Profile"
        Else
            uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_STEP_2")
        End If

        ' Every toolbar button is disabled first, so SetToolBar decides alone which ones are
        ' available on this step.
        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        Call SetToolBar()

        AppGeneral.SetToolBarText(oXmlDoc, ucDI5ToolBar)


        AppGeneral2.SetControlGradientEffect(pnlbottombar, AppGeneral2.GRAD_EffectFor.BOTTOM_LINE1)


        ' The navigation bar gets the wizard's form list, which it uses for its entries and for
        ' the previous and next moves.
        uc_DI5_NavigationBar1.diprop_SetForms = garrDEForms

        AppGeneral2.SetNavigationBarText(oXmlDoc, uc_DI5_NavigationBar1)
        ' Finish stays disabled on this step, and its handler below is empty.
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

        ' Label texts change only when the language file has a non-empty value. Any exception
        ' while reading is ignored, and the designer text stays.
        Try
            If AppGeneral.GetLngStringValue(oXmlDoc, "USERNAME").Length <> 0 Then
                lblName.Text = AppGeneral.GetLngStringValue(oXmlDoc, "USERNAME")
            End If
            If AppGeneral.GetLngStringValue(oXmlDoc, "ORGANIZATION").Length <> 0 Then
                lblOrg.Text = AppGeneral.GetLngStringValue(oXmlDoc, "ORGANIZATION")
            End If
            If AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_ORGANIZATIONTYPE").Length <> 0 Then
                lblOrgType.Text = AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_ORGANIZATIONTYPE")
            End If
            If AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_COUNTRY").Length <> 0 Then
                lblCountry.Text = AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_COUNTRY")
            End If
            If AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_EMAIL").Length <> 0 Then
                lblEMail.Text = AppGeneral.GetLngStringValue(oXmlDoc, "NOTES_EMAIL")
            End If
        Catch ex As Exception

        End Try
        With oToolTip
            If AppGeneral.GetLngStringValue(oXmlDoc, "SAVE").Length = 0 Then
                .SetToolTip(btnSave, "#Save")
            Else
                .SetToolTip(btnSave, AppGeneral.GetLngStringValue(oXmlDoc, "SAVE"))
            End If
            If AppGeneral.GetLngStringValue(oXmlDoc, "CANCEL").Length = 0 Then
                .SetToolTip(btnCancel, "#Cancel")
            Else
                .SetToolTip(btnCancel, AppGeneral.GetLngStringValue(oXmlDoc, "CANCEL"))
            End If

        End With
        oXmlDoc = Nothing
        uc_DI5_CaptionBar.Font = New Font("Arial", 9, FontStyle.Bold)

    End Sub
    ''' <summary>
    ''' Enables the New, Edit, Delete and Import buttons. The database-update button is added only
    ''' for an offline database, and in that case the buttons are loaded twice.
    ''' </summary>
    Private Sub SetToolBar()


        With ucDI5ToolBar
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, True)


            If geDBLocation = DBLocation.offline Then
                .diMet_ButtonsEnable(clsButton.ButtonTypes.UPDATE_DB, True)
                .diMet_LoadToolBarButtons()
            End If
            .diMet_ButtonsEnable(clsButton.ButtonTypes.IMPORTEXCEL, True)
            .diMet_LoadToolBarButtons()

        End With

    End Sub


    ''' <summary>
    ''' Runs from the toolbar's Save button. It does nothing unless the database is offline.
    ''' </summary>
    Public Sub UpdateDatabase()

        Try

            If geDBLocation = DBLocation.offline Then

                ' Overwrites the selected database file with the working copy. A failed copy
                ' shows an error message.
                System.IO.File.Copy(AppGeneral.gsTempDBFilepath, AppGeneral2.gsSelectedDatabasePath, True)

            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Deletes the selected profile and then its notes. It returns True only when exactly one
    ''' profile row was removed. Every early exit and any swallowed exception give the Function's
    ''' default result, False.
    ''' </summary>
    Public Function DeleteRecord() As Boolean
        Try
            ' Deletion needs selection mode with a selected profile and a Yes answer to the
            ' confirmation; otherwise the function exits.
            If (cmbProfile.Visible) And cmbProfile.SelectedValue <> Nothing Then
                If showMsg(geMessageStrings.CONFIRM_TO_DELETE, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If

            Dim sSQL As String = ""
            Dim ssql_Profile As String
            ' The id is kept as a string so it can be compared afterwards with gsProfileNId, which
            ' holds the id as text.
            ssql_Profile = CType(cmbProfile.SelectedValue, String)
            Dim iReturnValue As Integer
            If cmbProfile.Visible Then

                sSQL = "delete from " & gsTblPrefix & "Notes_Profile where Profile_NId= " & cmbProfile.SelectedValue
                iReturnValue = goDE_DB.ExecuteNonQuery(sSQL)

                ' Notes are removed only when the profile delete hit exactly one row. The profile
                ' row is already gone at this point, but the notes still carry its Profile_NId.
                If iReturnValue = 1 Then
                    'delete all the notes of selected profile
                    Dim dstemp As New DataSet
                    Dim ssql_Notes As String = ""
                    Dim iloop, jloop As Integer
                    ' Note ids are looked up only in the notes table for the current application
                    ' language (gsAppLngCode). Those ids are then deleted from the tables of every
                    ' language.
                    sSQL = "select Notes_NId from " & gsTblPrefix & "Notes_" & gsAppLngCode & " where Profile_NId = " & cmbProfile.SelectedValue
                    dstemp = goDE_DB.ExecuteDataset(sSQL)
                    If Not IsNothing(dstemp) Then
                        If dstemp.Tables.Count > 0 Then
                            For iloop = 0 To dstemp.Tables(0).Rows.Count - 1
                                ' Builds a comma list of ids. For example, ids 4 and 7 give
                                ' "4,7,", and the trailing comma is removed below.
                                ssql_Notes = ssql_Notes & dstemp.Tables(0).Rows(iloop).Item(0).ToString & ","

                            Next

                        End If
                    End If

                    ' With no notes found the list stays empty, and the IN-clause deletes are
                    ' skipped, since "in ()" would not be valid SQL.
                    If ssql_Notes.Length <> 0 Then
                        ssql_Notes = ssql_Notes.Substring(0, ssql_Notes.Length - 1)


                        'Delete from language tables

                        Dim strLngcode As String = ""
                        ' Each row of dsLanguage gives a language code in column 1, and each code
                        ' names one Notes_<code> table to clear.
                        For jloop = 0 To dsLanguage.Tables(0).Rows.Count - 1
                            strLngcode = dsLanguage.Tables(0).Rows(jloop).Item(1).ToString

                            sSQL = "delete from " & gsTblPrefix & "Notes_" & strLngcode & " where Notes_NId in (" & ssql_Notes & ")"
                            goDE_DB.ExecuteNonQuery(sSQL)
                        Next
                        'delete from data table
                        sSQL = "delete from " & gsTblPrefix & "Notes_Data where Notes_NId in (" & ssql_Notes & ")"
                        goDE_DB.ExecuteNonQuery(sSQL)

                    End If

                    ' The notes form is told to drop the note only while the process held in
                    ' goDI5UIProc is still running.
                    If Not IsNothing(goDI5UIProc) Then
                        If goDI5UIProc.HasExited = False Then

                            CType(oFrmArray(FORM_INDEX.FORM_DX_NOTES), Frm_DX_Notes).uctNotes1_DeleteNote()
                        End If
                    End If

                    ' If the deleted profile was the one shared with the other steps, the shared
                    ' id is cleared so no later step uses a removed profile.
                    If gsProfileNId = ssql_Profile Then
                        gsProfileNId = ""
                    End If

                    Return True
                Else
                    Return False
                End If


            End If
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Saves the entry fields and works only in entry mode, that is while txtName is visible. Name
    ''' and e-mail are required. It returns True only when the insert or update reports exactly one
    ''' affected row; validation failures and swallowed exceptions return the default False.
    ''' </summary>
    Public Function SaveRecord() As Boolean
        Try

            If txtName.Visible Then
                If txtName.Text = "" Then
                    showMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtName.Focus()
                    Exit Function
                End If
                If txtEMail.Text = "" Then
                    showMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    txtEMail.Focus()
                    Exit Function
                End If
                Dim sSQL As String = ""
                If mbEdit = False Then
                    Dim oRows() As DataRow
                    ' Looks for duplicates in the loaded table, not in the database. DataTable
                    ' comparisons are case-insensitive by default, so "A@x" and "a@x" count as the
                    ' same e-mail.
                    oRows = dtbProfile.Select("Profile_EMail ='" & AppGeneral.RemoveQuotes(txtEMail.Text) & "'")
                    If oRows.Length > 0 Then
                        showMsg(geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        txtEMail.Focus()
                        txtEMail.SelectAll()
                        Exit Function
                    End If
                    Dim iReturnValue As Integer
                    sSQL = "insert into " & gsTblPrefix & "Notes_Profile (Profile_Name,Profile_EMail,Profile_Country,Profile_Org,Profile_Org_Type) values ('" & AppGeneral.RemoveQuotes(txtName.Text) & "','" & AppGeneral.RemoveQuotes(txtEMail.Text) & "','" & AppGeneral.RemoveQuotes(txtCountry.Text) & "','" & AppGeneral.RemoveQuotes(txtOrg.Text) & "','" & AppGeneral.RemoveQuotes(txtOrgType.Text) & "')"
                    iReturnValue = goDE_DB.ExecuteNonQuery(sSQL)
                    If iReturnValue = 1 Then
                        ' @@IDENTITY gives the last identity value made on the connection, so it
                        ' has to run straight after the insert on the same goDE_DB connection.
                        miID = goDE_DB.ExecuteScalar("SELECT @@IDENTITY")

                        Return True
                    Else
                        Return False
                    End If
                Else
                    Dim oRows() As DataRow
                    ' The row being edited is left out, so a profile can keep its own e-mail. Only
                    ' another profile with the same address blocks the update.
                    oRows = dtbProfile.Select("Profile_EMail ='" & AppGeneral.RemoveQuotes(txtEMail.Text) & "'" & " AND Profile_NId <>" & cmbProfile.SelectedValue)
                    If oRows.Length > 0 Then
                        showMsg(geMessageStrings.ENTRY_ALREADY_EXISTS, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        txtEMail.Focus()
                        txtEMail.SelectAll()
                        Exit Function
                    End If
                    Dim iReturnValue As Integer
                    sSQL = "update " & gsTblPrefix & "Notes_Profile" & " set Profile_Name = '" & AppGeneral.RemoveQuotes(txtName.Text) & "',Profile_EMail = '" & AppGeneral.RemoveQuotes(txtEMail.Text) & "',Profile_Country = '" & AppGeneral.RemoveQuotes(txtCountry.Text) & "',Profile_Org ='" & AppGeneral.RemoveQuotes(txtOrg.Text) & "',Profile_Org_type = '" & AppGeneral.RemoveQuotes(txtOrgType.Text) & "' where Profile_NId=" & cmbProfile.SelectedValue
                    iReturnValue = goDE_DB.ExecuteNonQuery(sSQL)
                    If iReturnValue = 1 Then
                        ' For an update, the id to select again is simply the combo's current
                        ' value.
                        miID = cmbProfile.SelectedValue
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Switches to entry mode with the selected profile, and does nothing when no profiles are
    ''' loaded. Both branches hide the combo and copy its display text into txtName.
    ''' </summary>
    Public Sub editrecord()

        If dtbProfile.Rows.Count = 0 Then
            Exit Sub
        End If

        mbEdit = True


        ' In selection mode the detail boxes already show the selected profile (set by the
        ' SelectedIndexChanged handler), so they are only enabled.
        If cmbProfile.Visible = True Then

            cmbProfile.Visible = False
            txtName.Visible = True
            txtName.Text = cmbProfile.Text
            txtCountry.Enabled = True
            txtEMail.Enabled = True
            txtOrg.Enabled = True
            txtOrgType.Enabled = True

        Else

            cmbProfile.Visible = False
            txtName.Visible = True
            txtName.Text = cmbProfile.Text
            txtCountry.Enabled = True
            txtEMail.Enabled = True
            txtOrg.Enabled = True
            txtOrgType.Enabled = True
            ' When the combo is already hidden, for example after NewRecord cleared the boxes,
            ' they are filled again from the row at the combo's SelectedIndex, unless nothing is
            ' selected (-1).
            If cmbProfile.SelectedIndex <> -1 Then
                txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()

            End If
        End If
        txtName.Focus()

    End Sub
    ''' <summary>
    ''' Clears all boxes and opens entry mode for a new profile. With mbEdit False, the next save
    ''' inserts a row.
    ''' </summary>
    Public Sub NewRecord()

        mbEdit = False
        txtCountry.Text = ""
        txtEMail.Text = ""
        txtName.Text = ""
        txtOrg.Text = ""
        txtOrgType.Text = ""
        txtName.Visible = True
        cmbProfile.Visible = False
        txtCountry.Enabled = True
        txtEMail.Enabled = True
        txtOrg.Enabled = True
        txtOrgType.Enabled = True
        txtName.Focus()
    End Sub
    ''' <summary>
    ''' Reloads every profile from the database into dtbProfile and the combo, selects one, and puts
    ''' the form in selection mode with read-only details. An empty table leads to NewRecord
    ''' instead. Any error is shown through ShowErrorMessage.
    ''' </summary>
    Public Sub FillRecord()

        Try
            Dim dsProfile As New DataSet
            dsProfile = goDE_DB.ExecuteDataset("Select * from " & gsTblPrefix & "Notes_Profile")
            dtbProfile = New DataTable
            dtbProfile = dsProfile.Tables(0)
            dsProfile = Nothing
            If dtbProfile.Rows.Count > 0 Then
                ' The combo is bound only when rows exist. With an empty result it keeps its
                ' previous binding while the form goes to entry mode.
                cmbProfile.DataSource = dtbProfile

                cmbProfile.DisplayMember = "Profile_Name"
                cmbProfile.ValueMember = "Profile_NId"
                Dim sDevInfoDataAdminPath As String
                sDevInfoDataAdminPath = UtilityComp.DevInfo.GetDevInfoDataAdminPath
                Dim sDevInfoExchangeFolder As String
                sDevInfoExchangeFolder = ""

                Dim oIni As DI5_INIFile.DI5_IniFileReader
                ' da.xml in the admin folder gives the exchange folder, and the preference file
                ' path is built from it.
                oIni = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
                sDevInfoExchangeFolder = oIni.GetIniValue("locations", "exchange_folder")
                Dim sFileName As String = ""
                Dim sPrefFile As String
                ' The parts are joined with no separator added, so the admin path and the exchange
                ' folder value must supply their own separators.
                sFileName = sDevInfoDataAdminPath & sDevInfoExchangeFolder & "bin/DX_Pref.xml"
                sPrefFile = sFileName
                Dim oIniReader As DI5_IniFileReader

                If IO.File.Exists(sPrefFile) Then
                    oIniReader = New DI5_IniFileReader(sPrefFile)
                    With oIniReader
                        Try
                            Dim sMRU_String As String
                            ' The MRU section name used to read lastprofile here is the same one
                            ' the Next handler writes to.
                            sMRU_String = AppGeneral.findMRUString(MRU_KEY.MRU_NOTES_DATA)

                            ' The last profile is stored by name, not by id. If two profiles share
                            ' a name, setting cmbProfile.Text selects the first match.
                            If .GetIniValue(sMRU_String, "lastprofile").Length > 0 Then
                                Try
                                    ' The saved name is put straight into a row filter, so a name
                                    ' containing a quote makes Select throw. The Catch below then
                                    ' falls back to the first profile.
                                    Dim Row As DataRow() = dtbProfile.Select("Profile_Name ='" & .GetIniValue(sMRU_String, "lastprofile") & "'")
                                    If Row.Length > 0 Then
                                        cmbProfile.Text = .GetIniValue(sMRU_String, "lastprofile")
                                        ' Details are read by SelectedIndex, which matches the
                                        ' table row order because the combo is bound directly to
                                        ' dtbProfile.
                                        txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                                        txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                                        txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                                        txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
                                        txtName.Visible = False
                                        cmbProfile.Visible = True
                                        txtCountry.Enabled = False
                                        txtEMail.Enabled = False
                                        txtOrg.Enabled = False
                                        txtOrgType.Enabled = False
                                    Else
                                        ' The saved name matches no row, so the first loaded
                                        ' profile is selected instead.
                                        cmbProfile.SelectedValue = dtbProfile.Rows(0).Item("Profile_NId")
                                        txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                                        txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                                        txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                                        txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
                                        txtName.Visible = False
                                        cmbProfile.Visible = True
                                        txtCountry.Enabled = False
                                        txtEMail.Enabled = False
                                        txtOrg.Enabled = False
                                        txtOrgType.Enabled = False
                                    End If
                                Catch ex As Exception
                                    cmbProfile.SelectedValue = dtbProfile.Rows(0).Item("Profile_NId")
                                    txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                                    txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                                    txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                                    txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
                                    txtName.Visible = False
                                    cmbProfile.Visible = True
                                    txtCountry.Enabled = False
                                    txtEMail.Enabled = False
                                    txtOrg.Enabled = False
                                    txtOrgType.Enabled = False

                                End Try

                            Else

                                ' With no saved name, the first profile is selected. The same
                                ' selection-mode setup is repeated in each branch.
                                cmbProfile.SelectedValue = dtbProfile.Rows(0).Item("Profile_NId")
                                txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                                txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                                txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                                txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
                                txtName.Visible = False
                                cmbProfile.Visible = True
                                txtCountry.Enabled = False
                                txtEMail.Enabled = False
                                txtOrg.Enabled = False
                                txtOrgType.Enabled = False

                            End If
                        Catch ex As Exception

                        End Try
                    End With
                    oIniReader = Nothing
                    oIni = Nothing
                Else

                    ' With no preference file, the first profile is selected.
                    cmbProfile.SelectedValue = dtbProfile.Rows(0).Item("Profile_NId")
                    txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
                    txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
                    txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
                    txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
                    txtName.Visible = False
                    cmbProfile.Visible = True
                    txtCountry.Enabled = False
                    txtEMail.Enabled = False
                    txtOrg.Enabled = False
                    txtOrgType.Enabled = False

                End If
            Else


                NewRecord()

            End If

        Catch ex As Exception
            ShowErrorMessage(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Moves to the next step. In entry mode the entry is saved first; if that fails, the shared id
    ''' is cleared and the form stays. Otherwise the selected id is published and its name is saved
    ''' as lastprofile, but only when the preference file already exists.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked

        Try
            If cmbProfile.Visible = False Then
                If SaveRecord_UpdateCombo() = False Then
                    gsProfileNId = ""
                    Exit Sub
                End If
            End If
            ' After a successful save, SaveRecord_UpdateCombo has already shown the combo with the
            ' saved profile selected, so this reads the new value.
            If cmbProfile.SelectedValue <> Nothing Then
                gsProfileNId = cmbProfile.SelectedValue.ToString
                Dim sDevInfoDataAdminPath As String
                sDevInfoDataAdminPath = UtilityComp.DevInfo.GetDevInfoDataAdminPath
                Dim sDevInfoExchangeFolder As String
                sDevInfoExchangeFolder = ""

                Dim oIni As DI5_INIFile.DI5_IniFileReader
                oIni = New DI5_INIFile.DI5_IniFileReader(sDevInfoDataAdminPath & "/da.xml")
                sDevInfoExchangeFolder = oIni.GetIniValue("locations", "exchange_folder")
                Dim sFileName As String = ""
                Dim sPrefFile As String
                sFileName = sDevInfoDataAdminPath & sDevInfoExchangeFolder & "bin/DX_Pref.xml"
                sPrefFile = sFileName
                Dim oIniReader As DI5_IniFileReader

                If IO.File.Exists(sPrefFile) Then
                    oIniReader = New DI5_IniFileReader(sPrefFile)

                    Dim sMRU_String As String

                    sMRU_String = AppGeneral.findMRUString(MRU_KEY.MRU_NOTES_DATA)

                    With oIniReader
                        Try
                            ' The name, not the id, is stored, and FillRecord later matches it
                            ' against Profile_NName. Write errors are ignored.
                            .SetIniValue(sMRU_String, "lastprofile", cmbProfile.Text)
                            .OutputFilename = sPrefFile
                            .Save()
                        Catch ex As Exception

                        End Try
                    End With
                    oIniReader = Nothing
                    oIni = Nothing
                End If
            End If
        Catch ex As Exception

        End Try

        ' Clearing the flag makes the next activation of this form reload the list. The move to
        ' the next step happens even if saving the preference failed.
        mbLoaded = False
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(garrDEForms, MyClass.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        ' Cancel on the navigation bar hands the clean-up to AppGeneral.ClearObjects.
        AppGeneral.ClearObjects(True)

    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        ' Moving back does not save and does not publish the selection. It only makes the list
        ' reload when this form is shown again.
        mbLoaded = False
        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(garrDEForms, MyClass.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked


    End Sub


    'user pressed a button on Navigation bar
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed

        Try
            If cmbProfile.Visible Then
                If cmbProfile.SelectedValue <> Nothing Then
                    gsProfileNId = cmbProfile.SelectedValue.ToString
                End If
            End If
        Catch ex As Exception

        End Try

        ' Choosing this same form does nothing. For another form, the navigation bar's selection
        ' is set back to this form's name after that form is shown.
        If Not sFormName = MyClass.Name Then
            mbLoaded = False
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
            uc_DI5_NavigationBar1.diprop_SelectedItem = MyClass.Name

        End If
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked
        ' Any toolbar button, including ones with no action here, marks the application as having
        ' unsaved changes.
        AppGeneral2.gbDE_AppSaved = False
        Dim frmDXImport As Frm_DX_Import
        Select Case iButtonLocation

            Case DI5_TLB_POS_NEW
                NewRecord()


            Case DI5_TLB_POS_EDIT
                editrecord()

            Case DI5_TLB_POS_SAVE
                ' The Save button copies the database file; it does not save the profile entry,
                ' which is done by btnSave.
                UpdateDatabase()

            Case DI5_TLB_POS_DELETE
                ' The list is reloaded only after a successful delete, so the deleted profile
                ' drops out and another one is selected.
                If DeleteRecord() Then

                    FillRecord()
                End If

            Case DI5_TLB_POS_INFO

            Case DI5_TLB_POS_SORT


            Case DI5_TLB_POS_DOCK


            Case DI5_TLB_POS_PRINT


            Case DI5_TLB_POS_IMPORT
                frmDXImport = New Frm_DX_Import
                frmDXImport.di_prp_Paranet = "P"
                ' The flag is cleared before the modal import dialog opens, so the activation
                ' after it closes reloads any imported profiles.
                mbLoaded = False
                frmDXImport.ShowDialog()
                Me.Refresh()
                frmDXImport.Dispose()
            Case DI5_TLB_POS_EXPORT

            Case DI5_TLB_POS_SEARCH

        End Select

    End Sub

    ''' <summary>
    ''' Copies the details of the newly selected row into the boxes. Exceptions are ignored, for
    ''' example when the index is -1 while the binding changes.
    ''' </summary>
    Private Sub cmbProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProfile.SelectedIndexChanged
        Try
            txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
            txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
            txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
            txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Frm_DX_Profiles_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Language texts and toolbar state are set once on load. The profile list itself is loaded
        ' by the Activated handler.
        ApplyUserPreferences()
        Me.Refresh()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The result is not used here. On failure the form stays in entry mode with the messages
        ' from SaveRecord shown.
        SaveRecord_UpdateCombo()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel discards the entry by reloading from the database, which also brings back
        ' selection mode.
        FillRecord()
    End Sub

    ''' <summary>
    ''' Saves and then returns to selection mode with the saved profile selected, returning True
    ''' only on success. FillRecord may first select the lastprofile entry, so the profile is
    ''' selected again by miID afterwards.
    ''' </summary>
    Private Function SaveRecord_UpdateCombo() As Boolean

        SaveRecord_UpdateCombo = False
        If SaveRecord() Then
            FillRecord()
            ' Setting SelectedValue to miID selects the saved profile. For example, after
            ' inserting a row that gets id 12, the combo moves to the row with Profile_NId 12.
            cmbProfile.SelectedValue = miID
            ' The SelectedIndexChanged handler fills these boxes too, but they are set here
            ' directly from the row that is now selected.
            txtEMail.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_EMail").ToString()
            txtOrg.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org").ToString()
            txtOrgType.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Org_Type").ToString()
            txtCountry.Text = dtbProfile.Rows(cmbProfile.SelectedIndex).Item("Profile_Country").ToString()
            ' txtName is cleared so the next entry-mode switch does not show stale text;
            ' editrecord and NewRecord set it again anyway.
            txtName.Text = ""
            txtName.Visible = False
            cmbProfile.Visible = True
            txtCountry.Enabled = False
            txtEMail.Enabled = False
            txtOrg.Enabled = False
            txtOrgType.Enabled = False

            SaveRecord_UpdateCombo = True
        End If

    End Function

End Class
