''' <summary>
''' Lets the user edit the introduction text of the current topic, stored in per-language topic
''' tables. Each time the form is activated it reads the intro for the active language into the
''' assistant text control. Leaving through Next, Previous or the navigation combo first writes the
''' text back to every default language's table. Finish and toolbar button 3 also call
''' UpdateOriginalFile, and Finish and Cancel end with ClearObjects. The topic, table prefix,
''' language code and form list all come from shared globals, so gsTopicName must be set before this
''' form is shown.
''' </summary>
Public Class frmTopicIntro

    Private Sub Frm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        goFrmMain.ResetMDIForm()

        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name
        ' This runs on every activation and overwrites the control, so text not yet saved through
        ' a navigation or toolbar action is replaced by the stored value.
        Me.GetTopicIntro()

    End Sub

    Private Sub Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Preferences and text formatting are applied while the window is normal and
        ' fixed-bordered; the borderless maximized state is set only afterwards, at the end of
        ' loading.
        Me.WindowState = FormWindowState.Normal
        Me.ucDI5NavigationBar.diprop_EnableButton(4) = True
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        DisableAllToolBarButtons(Me.ucDI5ToolBar)
        Me.ApplyUserPreferences()

        FormatTextControl(Me.ucDI5Assistant)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.WindowState = FormWindowState.Maximized
        Me.Icon = Nothing

    End Sub

    Private Sub ucDI5NavigationBar_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked

        UpdateTopicIntro()
        UpdateOriginalFile()
        ClearObjects(False)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked

        UpdateTopicIntro()

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "NEXT"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked

        ClearObjects(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked

        UpdateTopicIntro()

        FindAndDisplayThisAppForm(GetNavigationForm(gsFormsArray, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed

        ' Choosing this same form in the combo does nothing, so it neither saves nor reloads.
        If sFormName <> Me.Name Then

            UpdateTopicIntro()
            FindAndDisplayThisAppForm(sFormName)

        End If

    End Sub

    Public Sub ApplyUserPreferences()

        Dim xmlDocLanguage As Xml.XmlDocument = GetLanguageFile("")

        Me.ucDI5CaptionBar.diprop_CaptionLeft = gsFormsArray(2, 1)

        SetNavigationBarText(xmlDocLanguage, Me.ucDI5NavigationBar)

        SetToolBarText(xmlDocLanguage, Me.ucDI5ToolBar)
        MakeNavigationCombo(Me.ucDI5NavigationBar)
        ' The selection is set again here because MakeNavigationCombo has just rebuilt the combo's
        ' items.
        Me.ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        xmlDocLanguage = Nothing

    End Sub

    Private Sub UpdateTopicIntro()

        Dim dvLanguage As DataView = Nothing
        Dim sTableName As String
        Dim sDisplayTopicName As String = ""
        Dim datarowview As DataRowView
        Dim dataTable As Data.DataTable

        Try

            dvLanguage = goDE_DB.ExtractDataView(goDE_Queries.GetDefaultLanguages(gsTblPrefix, False))

            For Each datarowview In dvLanguage

                ' Table names take the form prefix + "Assistant_Topic_" + code, so a prefix "T"
                ' and code "FR" give "TAssistant_Topic_FR".
                sTableName = gsTblPrefix & "Assistant_Topic_" & datarowview("Language_Code").ToString

                ' gsDBLngCode carries a leading underscore. With gsDBLngCode "_EN", an "EN" row
                ' keeps the plain topic name, while "FR" gets "# Topic" to mark a copy that is not
                ' in the working language.
                If "_" & datarowview("Language_Code").ToString = gsDBLngCode Then
                    sDisplayTopicName = gsTopicName
                Else
                    sDisplayTopicName = "# " & gsTopicName
                End If

                Try

                    ' The lookup uses the plain topic name even for tables whose saved name would
                    ' get the "# " prefix.
                    dataTable = goDE_DB.ExecuteDataset(goDE_Queries.GetTopicIntro(sTableName, RemoveQuotes(gsTopicName), "")).Tables(0)

                    ' With no matching row, the current text is written through the
                    ' UpdateTopicIntro query and the table is read again.
                    If dataTable.Rows.Count = 0 Then
                        goDE_DB.ExecuteNonQuery(goDE_Queries.UpdateTopicIntro(sTableName, RemoveQuotes(Me.ucDI5Assistant.prp_GetValue.ToString), RemoveQuotes(sDisplayTopicName), "", ""))
                        dataTable = goDE_DB.ExecuteDataset(goDE_Queries.GetTopicIntro(sTableName, RemoveQuotes(gsTopicName), "")).Tables(0)
                    ElseIf dataTable.Rows.Count > 0 Then
                        ' An existing intro is overwritten only if its first column is empty or
                        ' this is the working language, so other languages' non-empty intros are
                        ' kept.
                        If dataTable.Rows(0).Item(0).ToString.Length = 0 OrElse "_" & datarowview("Language_Code").ToString = gsDBLngCode Then
                            goDE_DB.ExecuteNonQuery(goDE_Queries.UpdateTopicIntro(sTableName, RemoveQuotes(Me.ucDI5Assistant.prp_GetValue.ToString), RemoveQuotes(sDisplayTopicName), "", ""))
                        End If
                    End If

                Catch ex As Exception
                    ' An error here affects only this language; the loop continues with the next
                    ' table.
                    ShowErrorMessage(ex)
                End Try

            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dvLanguage) Then
                dvLanguage.Dispose()
                dvLanguage = Nothing
            End If
        End Try

    End Sub

    Private Sub GetTopicIntro()

        Dim dvLanguage As DataView = Nothing
        Dim sTableName As String = ""
        Dim dataTable As Data.DataTable

        Try

            ' Only the table for the query object's current language is read; unlike
            ' UpdateTopicIntro, no underscore is inserted before the code.
            sTableName = gsTblPrefix & "Assistant_Topic" & goDE_Queries.Language

            Try

                dataTable = goDE_DB.ExecuteDataset(goDE_Queries.GetTopicIntro(sTableName, RemoveQuotes(gsTopicName), "")).Tables(0)

                If dataTable.Rows.Count > 0 Then
                    Me.ucDI5Assistant.prp_SetValue = dataTable.Rows(0).Item("Topic_Intro").ToString
                Else
                    ' A missing row, like a failed query, leaves the editor empty rather than
                    ' showing the previous topic's text.
                    Me.ucDI5Assistant.prp_SetValue = ""
                End If

            Catch ex As Exception
                ShowErrorMessage(ex)
                Me.ucDI5Assistant.prp_SetValue = ""
            End Try

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not IsNothing(dvLanguage) Then
                dvLanguage.Dispose()
                dvLanguage = Nothing
            End If
        End Try

    End Sub

    Private Sub ucDI5ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5ToolBar.DI_ToolBar_Button_Clicked

        Select Case iButtonLocation

            ' Button 3 saves in place without clearing objects or navigating away, unlike Finish.
            Case 3

                UpdateTopicIntro()
                UpdateOriginalFile()

        End Select

    End Sub

End Class
