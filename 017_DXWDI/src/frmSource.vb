''' <summary>
''' Lets the user view and edit the WDI source text held in clsMapping, and moves between the
''' application's forms through the shared navigation bar. On load it sets up the caption, toolbar
''' and language text, keeps the starting source in msSource and shows it in the text box. Every
''' non-blank edit is written straight back to clsMapping.WDI_Source, while a blank edit restores
''' the load-time value. Finish saves clsMapping to the database, waits a second, then creates the
''' database file.
''' </summary>
Public Class frmSource
    Private msSource As String

    Private Sub frmSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ucDI5NavigationBar.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.GOTO_BUTTON) = False

        ApplyUserPreferences()

        ' Captured before txtSource.Text is set, so the fallback used by the TextChanged handler
        ' is the value present at load.
        msSource = clsMapping.WDI_Source
        txtSource.Text = clsMapping.WDI_Source

        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        AppGeneral.ClearObjects(True)
    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked

        AppGeneral.FindAndDisplayThisAppForm(AppGeneral.GetNavigationForm(AppGeneral.gsarrFormsName, Me.Name, "PREV"))

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        ' Selecting this form's own name does nothing.
        If sFormName <> Me.Name Then
            AppGeneral.FindAndDisplayThisAppForm(sFormName)
        End If

    End Sub

    Private Sub ucDI5NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked

        'get all details entered and store in database

        clsMapping.UpdateDatabase()
        Threading.Thread.Sleep(1000)
        AppGeneral.CreateDatabaseFile()
    End Sub

    Public Sub ApplyUserPreferences()

        Dim xmlLngDoc As Xml.XmlDocument
        ' Caption comes from row 4, column 1 of the shared form-name table.
        ucDI5CaptionBar.diprop_CaptionLeft = AppGeneral.gsarrFormsName(4, 1)

        AppGeneral.DisableAllToolBarButtons(ucDI5ToolBar)
        AppGeneral.MakeNavigationCombo(ucDI5NavigationBar)
        ucDI5NavigationBar.diprop_SelectedItem = Me.Name

        xmlLngDoc = AppGeneral.GetLanguageFile("")

        'change controls text here
        Me.lblSource.Text = AppGeneral.GetLngStringValue(xmlLngDoc, "Source")

        AppGeneral.SetNavigationBarText(xmlLngDoc, ucDI5NavigationBar)
        AppGeneral.SetToolBarText(xmlLngDoc, ucDI5ToolBar)

        xmlLngDoc = Nothing

    End Sub

    Private Sub txtSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSource.TextChanged
        ' Whitespace-only input counts as blank, so the field can never be left empty when
        ' msSource holds text.
        If txtSource.Text.Trim.Length > 0 Then
            clsMapping.WDI_Source = txtSource.Text
        Else
            clsMapping.WDI_Source = msSource
            txtSource.Text = msSource
        End If
    End Sub
End Class
