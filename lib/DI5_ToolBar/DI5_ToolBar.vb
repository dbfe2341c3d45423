''' <summary>The button locations on the bar of the data-entry forms, as the footnotes form names them.</summary>
Public Enum DiToolBarButtons
    ADD = clsButton.ButtonTypes.New_button
    EDIT = clsButton.ButtonTypes.Edit_button
    DELETE = clsButton.ButtonTypes.Delete_button
    PRINT = clsButton.ButtonTypes.Print_button
    EXPORT = clsButton.ButtonTypes.Export_button
    LOOKIN = clsButton.ButtonTypes.LOOKIN
    PREVIOUS = clsButton.ButtonTypes.DIFix_Previous_Record
    [NEXT] = clsButton.ButtonTypes.DIFix_Next_Record
End Enum

''' <summary>
''' The maker's toolbar: a row of buttons, each known by its location on the bar. The bar type picks
''' the buttons and their default texts; the forms enable, show, check and relabel buttons by type,
''' then call diMet_LoadToolBarButtons. A click raises DI_ToolBar_Button_Clicked with the location.
''' The Search button has a text box beside it whose text is diprop_SearchValue.
''' </summary>
Public Class DI5_ToolBar
    Inherits UserControl

    Public Enum ToolBarType
        ''' <summary>New, Edit, Save, Delete, Information, Sort, Dock, Print, Import, Export, Search, Market.</summary>
        DI5 = 0
        ''' <summary>The map tools: pointer, extent, zooms, pan, identify, selection and labels.</summary>
        DI_MAP = 1
    End Enum

    Public Enum DIToolBar_ButtonLocation
        dibtnloc_New = clsButton.ButtonTypes.New_button
        dibtnloc_Find_Edit = clsButton.ButtonTypes.Edit_button
        dibtnloc_Save = clsButton.ButtonTypes.Save_button
        dibtnloc_Delete = clsButton.ButtonTypes.Delete_button
        dibtnloc_Find = 5
        dibtnloc_FindAdv = 6
        dibtnloc_PrintPDF = clsButton.ButtonTypes.Print_button
        dibtnloc_Import = clsButton.ButtonTypes.Import_button
        dibtnloc_ExportXML = clsButton.ButtonTypes.Export_button
        dibtnloc_Refresh = clsButton.ButtonTypes.Search_button
        dibtnloc_Pointer = clsButton.ButtonTypes.dibtn_PointerMode
        dibtnloc_FullExtent = clsButton.ButtonTypes.dibtn_FullExtent
        dibtnloc_ZoomInbyRect = clsButton.ButtonTypes.dibtn_ZoomInbyRect
        dibtnloc_ZoomIn = clsButton.ButtonTypes.dibtn_ZoomIn
        dibtnloc_ZoomOut = clsButton.ButtonTypes.dibtn_ZoomOut
        dibtnloc_Pan = clsButton.ButtonTypes.dibtn_Pan
        dibtnloc_SelectToHighlight = clsButton.ButtonTypes.dibtn_SelectToHighlight
        dibtnloc_ClearSelection = clsButton.ButtonTypes.dibtn_ClearSelect
        dibtnloc_Labels = clsButton.ButtonTypes.dibtn_Labels
    End Enum

    ''' <summary>The locations of the metadata form's buttons.</summary>
    Public Enum ButtonPosition
        MetaEdit = clsButton.ButtonTypes.mBtn_MetadataEdit
        MetaDBImport = clsButton.ButtonTypes.mBtn_MetadataDBImport
        XMLExport = clsButton.ButtonTypes.mBtn_XMLExport
    End Enum

    Public Enum Toolbar_Action
        SaveOffline = clsButton.ButtonTypes.Save_button
    End Enum

    Public Event DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer)

    Private Shared ReadOnly msDI5Texts() As String = {"New", "Edit", "Save", "Delete", "Information", "Sort", _
        "Dock horizontally", "Print", "Import", "Export", "Search", "Market"}
    Private Shared ReadOnly msMapTexts() As String = {"Pointer", "Full extent", "Zoom in (rectangle)", "Zoom in", _
        "Zoom out", "Pan", "Identify", "Select", "Clear selection", "Zoom to selection", "Labels"}
    ' Map tools that stay pressed: pointer, the zooms, pan, identify, select and labels.
    Private Shared ReadOnly miMapCheckable() As Integer = {clsButton.ButtonTypes.dibtn_PointerMode, clsButton.ButtonTypes.dibtn_ZoomInbyRect, _
        clsButton.ButtonTypes.dibtn_ZoomIn, clsButton.ButtonTypes.dibtn_ZoomOut, clsButton.ButtonTypes.dibtn_Pan, _
        clsButton.ButtonTypes.dibtn_Identify, clsButton.ButtonTypes.dibtn_SelectToHighlight, clsButton.ButtonTypes.dibtn_Labels}

    Private moButtons As New SortedDictionary(Of Integer, clsButton)
    Private meBarType As ToolBarType = ToolBarType.DI5
    Private moSearchButton As clsButton
    Private mbBigToolBar As Boolean
    Private mbShowToolTips As Boolean = True
    Private mbRTL As Boolean
    Private miHorizontalSpacing As Integer = 1
    Private WithEvents txtSearch As New TextBox
    Private WithEvents pnlButtons As New FlowLayoutPanel
    Private oToolTip As New ToolTip

    Public Sub New()
        pnlButtons.Dock = DockStyle.Fill
        pnlButtons.WrapContents = False
        Me.Controls.Add(pnlButtons)
        Me.Height = 44
        SetBarButtons()
        diMet_LoadToolBarButtons()
    End Sub

#Region " Properties "
    ''' <summary>Another bar type puts up that bar's buttons with their default state.</summary>
    Public Property diprop_BarType() As ToolBarType
        Get
            Return meBarType
        End Get
        Set(ByVal value As ToolBarType)
            If value = meBarType Then Exit Property
            meBarType = value
            SetBarButtons()
        End Set
    End Property

    Public Property diprop_BigToolBar() As Boolean
        Get
            Return mbBigToolBar
        End Get
        Set(ByVal value As Boolean)
            mbBigToolBar = value
        End Set
    End Property

    Public Property diprop_ShowToolTips() As Boolean
        Get
            Return mbShowToolTips
        End Get
        Set(ByVal value As Boolean)
            mbShowToolTips = value
        End Set
    End Property

    Public Property diprop_BackColor() As Color
        Get
            Return pnlButtons.BackColor
        End Get
        Set(ByVal value As Color)
            pnlButtons.BackColor = value
        End Set
    End Property

    ''' <summary>The gap in pixels between two buttons.</summary>
    Public Property diprop_HorizontalSpacing() As Integer
        Get
            Return miHorizontalSpacing
        End Get
        Set(ByVal value As Integer)
            miHorizontalSpacing = value
        End Set
    End Property

    ''' <summary>Right to left: the first location is at the right-hand end.</summary>
    Public Property diprop_RTL() As Boolean
        Get
            Return mbRTL
        End Get
        Set(ByVal value As Boolean)
            mbRTL = value
            pnlButtons.FlowDirection = If(value, FlowDirection.RightToLeft, FlowDirection.LeftToRight)
        End Set
    End Property

    ''' <summary>The text typed in the box beside the Search button.</summary>
    Public Property diprop_SearchValue() As String
        Get
            Return txtSearch.Text
        End Get
        Set(ByVal value As String)
            txtSearch.Text = value
        End Set
    End Property

    Public Property diprop_Checked(ByVal eButton As clsButton.ButtonTypes) As Boolean
        Get
            Return GetButton(eButton).Checked
        End Get
        Set(ByVal value As Boolean)
            GetButton(eButton).Checked = value
            ShowButtonState()
        End Set
    End Property
#End Region

#Region " Methods "
    Public Sub diMet_ButtonsEnable(ByVal eButton As clsButton.ButtonTypes, ByVal bEnable As Boolean)
        GetButton(eButton).Enabled = bEnable
        ShowButtonState()
    End Sub

    Public Sub diMet_ButtonsShow(ByVal eButton As clsButton.ButtonTypes, ByVal bShow As Boolean)
        GetButton(eButton).Visible = bShow
    End Sub

    Public Sub diMet_ButtonsText(ByVal eButton As clsButton.ButtonTypes, ByVal sText As String)
        GetButton(eButton).Text = If(sText, "")
    End Sub

    ''' <summary>Moves a button to another location; its clicks then report the new location.</summary>
    Public Sub diMet_ButtonsLocation(ByVal eButton As clsButton.ButtonTypes, ByVal iLocation As Integer)
        Dim oButton As clsButton = GetButton(eButton)
        moButtons.Remove(oButton.Location)
        oButton.Location = iLocation
        moButtons(iLocation) = oButton
    End Sub

    ''' <summary>Lays the visible buttons out in location order with their texts and state.</summary>
    Public Sub diMet_LoadToolBarButtons()
        pnlButtons.SuspendLayout()
        pnlButtons.Controls.Clear()
        For Each oButton As clsButton In moButtons.Values
            If Not oButton.Visible OrElse oButton.Text Is Nothing Then Continue For
            If oButton Is moSearchButton Then
                txtSearch.Width = 120
                txtSearch.Margin = New Padding(miHorizontalSpacing, If(mbBigToolBar, 10, 2), 0, 0)
                pnlButtons.Controls.Add(txtSearch)
            End If
            Dim chk As New BarButton
            chk.Appearance = Appearance.Button
            chk.AutoCheck = oButton.Checkable
            chk.TextAlign = ContentAlignment.MiddleCenter
            chk.Text = oButton.Text
            chk.Tag = oButton
            chk.AutoSize = False
            chk.Height = If(mbBigToolBar, 40, 24)
            chk.Width = Math.Max(If(mbBigToolBar, 64, 48), TextRenderer.MeasureText(oButton.Text, chk.Font).Width + 12)
            chk.Margin = New Padding(miHorizontalSpacing, 1, 0, 1)
            oToolTip.SetToolTip(chk, If(mbShowToolTips, oButton.Text, Nothing))
            AddHandler chk.Click, AddressOf Button_Click
            pnlButtons.Controls.Add(chk)
        Next
        pnlButtons.ResumeLayout()
        ShowButtonState()
    End Sub
#End Region

    ''' <summary>
    ''' The button at the type's location. A location that the bar lacks gets a button, which is laid
    ''' out once a form gives it a text: enabling a button that the bar lacks puts up nothing.
    ''' </summary>
    Private Function GetButton(ByVal eButton As clsButton.ButtonTypes) As clsButton
        Dim oButton As clsButton = Nothing
        If Not moButtons.TryGetValue(CInt(eButton), oButton) Then
            oButton = New clsButton(CInt(eButton), Nothing)
            moButtons(CInt(eButton)) = oButton
        End If
        Return oButton
    End Function

    Private Sub SetBarButtons()
        Dim sTexts() As String = If(meBarType = ToolBarType.DI_MAP, msMapTexts, msDI5Texts)
        moButtons.Clear()
        For i As Integer = 0 To sTexts.Length - 1
            Dim oButton As New clsButton(i + 1, sTexts(i))
            If meBarType = ToolBarType.DI_MAP Then oButton.Checkable = Array.IndexOf(miMapCheckable, i + 1) >= 0
            moButtons(i + 1) = oButton
        Next
        moSearchButton = If(meBarType = ToolBarType.DI5, moButtons(clsButton.ButtonTypes.Search_button), Nothing)
    End Sub

    Private Sub ShowButtonState()
        For Each c As Control In pnlButtons.Controls
            Dim chk As CheckBox = TryCast(c, CheckBox)
            If chk Is Nothing Then Continue For
            Dim oButton As clsButton = CType(chk.Tag, clsButton)
            chk.Enabled = oButton.Enabled
            chk.Checked = oButton.Checked
            If oButton Is moSearchButton Then txtSearch.Enabled = oButton.Enabled
        Next
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oButton As clsButton = CType(CType(sender, CheckBox).Tag, clsButton)
        If Not oButton.Enabled Then Exit Sub
        oButton.Checked = CType(sender, CheckBox).Checked
        RaiseEvent DI_ToolBar_Button_Clicked(oButton.Location)
    End Sub

    ''' <summary>A bar button that a click leaves the focus with the form's control, as the forms read ActiveControl.</summary>
    Private Class BarButton
        Inherits CheckBox

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
        End Sub
    End Class

    ''' <summary>Enter in the search box works as a click on the Search button.</summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            For Each oButton As clsButton In moButtons.Values
                If oButton Is moSearchButton AndAlso oButton.Enabled Then RaiseEvent DI_ToolBar_Button_Clicked(oButton.Location)
            Next
        End If
    End Sub
End Class
