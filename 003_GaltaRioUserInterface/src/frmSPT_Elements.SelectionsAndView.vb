' Keeps the form's element selections, classification labels and pane sizes in step with shared
' global state. For the current tab, the numeric Tag of each item in lstSel is joined into a
' comma-separated string on the matching property of goUserSelection_SPT, and getSelectedValues
' writes text/tag pairs into gsSPT_SelectedValues with "{[~]}" between them. ShowClassifications
' reads comma-separated "1" flags from gsVisibleTrees and lines the visible classification labels
' up left to right. ApplyUserPreferences fills every caption, label and tooltip from one language
' document. InitializeDataControls then prepares the lists and default tree, and marks its label
' in the selected colour.
Option Strict Off
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions

Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibBAL.Utility

Partial Public Class frmSPT_Elements
    Inherits GaltaRio.UserInterface.RTLForm


#Region "Declarations"

    'Declare Array of TreeViews


    'Tab selected
    Private Enum Tabselected
        ''' <summary>
        ''' Numbering starts at 1 and each later member is one higher, so TAB_UNIT is 2 and
        ''' TAB_CONVENTION is 12; meCurrentTab is compared against these values.
        ''' </summary>
        TAB_IND = 1
        TAB_UNIT
        TAB_SG
        TAB_TIME
        TAB_AREA
        TAB_SECTOR
        TAB_GOAL
        TAB_THEME
        TAB_SOURCE
        TAB_CF
        TAB_INSTITUTION
        TAB_CONVENTION

    End Enum

#End Region

#Region "Methods"


    ''' <summary>
    ''' Rebuilds the current tab's selection string from scratch. With bClearAll set it also empties
    ''' lstSel, leaving both the string and the list empty.
    ''' </summary>
    Private Sub UpdateUserSelectionsForElement(Optional ByVal bClearAll As Boolean = False)

        ' The property is blanked first on both paths; without this the loop below would append
        ' onto the previous selection.
        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                goUserSelection_SPT.Indicators = ""
            Case Tabselected.TAB_UNIT
                goUserSelection_SPT.Unit_Exp = ""
            Case Tabselected.TAB_SG
                goUserSelection_SPT.SG_Exp = ""
            Case Tabselected.TAB_TIME
                goUserSelection_SPT.Time = ""
            Case Tabselected.TAB_AREA
                goUserSelection_SPT.Areas = ""
            Case Tabselected.TAB_SOURCE
                goUserSelection_SPT.Source = ""
            Case Tabselected.TAB_SECTOR
                goUserSelection_SPT.Sector = ""
            Case Tabselected.TAB_CF
                goUserSelection_SPT.CF = ""
            Case Tabselected.TAB_THEME
                goUserSelection_SPT.Theme = ""
            Case Tabselected.TAB_GOAL
                goUserSelection_SPT.Goal = ""
            Case Tabselected.TAB_CONVENTION
                goUserSelection_SPT.Convention = ""
            Case Tabselected.TAB_INSTITUTION
                goUserSelection_SPT.Institution = ""
        End Select

        ' Clearing returns at once, so the property keeps the empty value set above.
        If bClearAll = True Then
            lstSel.Items.Clear()
            Exit Sub
        End If

        Dim oItem As ListViewItem
        Dim iElementNo As Integer
        For Each oItem In lstSel.Items
            ' The Tag is read as the element number, and CInt throws if a Tag cannot be converted.
            iElementNo = CInt(oItem.Tag)
            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    ' A comma goes in only once the string already has content, so tags 5, 12 and
                    ' 7 produce "5,12,7" with no leading or trailing comma; Option Strict Off lets
                    ' the Integer be appended as text.
                    If goUserSelection_SPT.Indicators.Length > 0 Then goUserSelection_SPT.Indicators &= ","
                    goUserSelection_SPT.Indicators &= iElementNo

                Case Tabselected.TAB_UNIT
                    If goUserSelection_SPT.Unit_Exp.Length > 0 Then goUserSelection_SPT.Unit_Exp &= ","
                    goUserSelection_SPT.Unit_Exp &= iElementNo

                Case Tabselected.TAB_SG
                    If goUserSelection_SPT.SG_Exp.Length > 0 Then goUserSelection_SPT.SG_Exp &= ","
                    goUserSelection_SPT.SG_Exp &= iElementNo

                Case Tabselected.TAB_TIME
                    If goUserSelection_SPT.Time.Length > 0 Then goUserSelection_SPT.Time &= ","
                    goUserSelection_SPT.Time &= iElementNo

                Case Tabselected.TAB_AREA
                    If goUserSelection_SPT.Areas.Length > 0 Then goUserSelection_SPT.Areas &= ","
                    goUserSelection_SPT.Areas &= iElementNo

                Case Tabselected.TAB_SOURCE
                    If goUserSelection_SPT.Source.Length > 0 Then goUserSelection_SPT.Source &= ","
                    goUserSelection_SPT.Source &= iElementNo

                Case Tabselected.TAB_SECTOR
                    If goUserSelection_SPT.Sector.Length > 0 Then goUserSelection_SPT.Sector &= ","
                    goUserSelection_SPT.Sector &= iElementNo

                Case Tabselected.TAB_CF
                    If goUserSelection_SPT.CF.Length > 0 Then goUserSelection_SPT.CF &= ","
                    goUserSelection_SPT.CF &= iElementNo

                Case Tabselected.TAB_CONVENTION
                    If goUserSelection_SPT.Convention.Length > 0 Then goUserSelection_SPT.Convention &= ","
                    goUserSelection_SPT.Convention &= iElementNo

                Case Tabselected.TAB_THEME
                    If goUserSelection_SPT.Theme.Length > 0 Then goUserSelection_SPT.Theme &= ","
                    goUserSelection_SPT.Theme &= iElementNo

                Case Tabselected.TAB_GOAL
                    If goUserSelection_SPT.Goal.Length > 0 Then goUserSelection_SPT.Goal &= ","
                    goUserSelection_SPT.Goal &= iElementNo

                Case Tabselected.TAB_INSTITUTION
                    If goUserSelection_SPT.Institution.Length > 0 Then goUserSelection_SPT.Institution &= ","
                    goUserSelection_SPT.Institution &= iElementNo
            End Select

        Next

    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Event handler for 'Resize'
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub pnlMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMain.Resize

        ' Only in horizontal docking do the two panels share the height equally. "/" gives a
        ' Double that is rounded back to Integer, so a total of 301 gives 150.5, which rounds to
        ' 150 for each.
        If gbDockHorizontally Then
            Dim lTotal As Integer = pnlSel.Height + pnlAvl.Height
            pnlSel.Height = lTotal / 2
            pnlAvl.Height = lTotal / 2
        End If

    End Sub

    ''' <summary>
    ''' Writes the item counts of both lists into their header labels. An empty list gets "" instead
    ''' of 0, so its header shows no count.
    ''' </summary>
    Public Function ShowCount(Optional ByVal bReturn As Boolean = False) As Integer


        If lstAvl.Items.Count > 0 Then
            SetLabelPanel(lblPanAvl, "AVAILABLE", lstAvl.Items.Count)
        Else
            SetLabelPanel(lblPanAvl, "AVAILABLE", "")
        End If

        If lstSel.Items.Count > 0 Then
            SetLabelPanel(lblPanSel, "SELECTED", lstSel.Items.Count)
        Else
            SetLabelPanel(lblPanSel, "SELECTED", "")
        End If


    End Function
    ''' <summary>
    ''' Turns off a fixed set of twelve toolbar buttons; nothing in this method turns any of them
    ''' back on.
    ''' </summary>
    Private Sub EnableDisableToolBar()

        Dim oToolbar As DI5_ToolBar.DI5_ToolBar = DI5_ToolBar1

        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.tlbHome, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.RefreshRecord_Button, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.COMMENTS, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.SHOWHIDE_HELP, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.btnPrintPreview, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.NEW_POPUP, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.PRINTING, False)
        oToolbar.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.FILE_BROWSING, False)

        oToolbar = Nothing

    End Sub
    ''' <summary>
    ''' Apply user selected preferences.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        ' The font is applied before the texts are set, and the one language document loaded below
        ' serves every lookup in this method.
        AppGeneral2.ApplyFont(Me)

        Dim oXMLDoc As Xml.XmlDocument

        oXMLDoc = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXMLDoc, "EXP_STEP_2")

        'Toolbar
        SetToolBarText(oXMLDoc, DI5_ToolBar1)

        'Navigation Bar
        uc_DI5_NavigationBar1.diprop_SetForms = garrSPTForms

        SetNavigationBarText(oXMLDoc, uc_DI5_NavigationBar1)

        'Change Forecolor of labels
        lblSector.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        ' Every classification label starts in gsLabelColor; HighlightClassification later gives
        ' one of them gsLabelSelColor.
        lblGoal.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblCF.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblTheme.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblConvention.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblInstitution.ForeColor = ColorTranslator.FromHtml(gsLabelColor)
        lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelColor)

        lblSector.Text = GetLngStringValue(oXMLDoc, "SECTOR") ' "Sector"
        lblGoal.Text = GetLngStringValue(oXMLDoc, "GOAL") ' "Goal"
        lblCF.Text = GetLngStringValue(oXMLDoc, "CF") ' "CF"
        lblTheme.Text = GetLngStringValue(oXMLDoc, "THEME") ' "Theme"
        lblInstitution.Text = GetLngStringValue(oXMLDoc, "INSTITUTION") ' "Institution"
        ' Both list headers are reset with no count, which matches what ShowCount shows for empty
        ' lists.
        SetLabelPanel(lblPanAvl, "AVAILABLE", "")


        SetLabelPanel(lblPanSel, "SELECTED", "")

        lblConvention.Text = GetLngStringValue(oXMLDoc, "CONVENTION") ' "Convention"
        lblSource.Text = GetLngStringValue(oXMLDoc, "SOURCE") ' "Source"


        ' The separators get a fixed text of four spaces, and ShowClassifications uses their
        ' widths as the gap between labels.
        lblsepTheme.Text = "    "
        lblsepCF.Text = "    "
        lblsepConvention.Text = "    "
        lblsepGoal.Text = "    "
        lblsepInstitution.Text = "    "
        lblsepSource.Text = "    "

        'Tabs
        tpInd.Text = GetLngStringValue(oXMLDoc, "INDICATOR") '"Indicator"
        tpUnit.Text = GetLngStringValue(oXMLDoc, "UNIT") '"Unit"
        tpSG.Text = GetLngStringValue(oXMLDoc, "SUBGROUP") '"Subgroup"
        tpTime.Text = GetLngStringValue(oXMLDoc, "TIME") '"Time"
        tpArea.Text = GetLngStringValue(oXMLDoc, "AREA") '"Area"

        tbSector.Text = GetLngStringValue(oXMLDoc, "SECTOR") '"Sector"
        tbGoal.Text = GetLngStringValue(oXMLDoc, "GOAL") ' "Goal"
        tbCF.Text = GetLngStringValue(oXMLDoc, "CF") ' "CF"
        tbTheme.Text = GetLngStringValue(oXMLDoc, "THEME") ' "Theme"
        tbInstitution.Text = GetLngStringValue(oXMLDoc, "INSTITUTION") ' "Institution"
        tbConvention.Text = GetLngStringValue(oXMLDoc, "CONVENTION") ' "Convention"
        tbSource.Text = GetLngStringValue(oXMLDoc, "SOURCE") ' "Source"


        'Tooltips
        Dim oTip As New ToolTip

        ' A new ToolTip is created on each call and attached to the seven list and tree buttons.
        With oTip
            .SetToolTip(btnIUS, GetLngStringValue(oXMLDoc, "SHOW_IUS"))
            .SetToolTip(btnTrSelAll, GetLngStringValue(oXMLDoc, "SELECTALL"))
            .SetToolTip(btnTrAutoselect, GetLngStringValue(oXMLDoc, "AUTOSELECT"))
            .SetToolTip(btnAvlSelHighlighted, GetLngStringValue(oXMLDoc, "SELECTHIGHLIGHTED"))
            .SetToolTip(btnAvlSelAll, GetLngStringValue(oXMLDoc, "SELECTALL"))
            .SetToolTip(btnSelRemoveHighlighted, GetLngStringValue(oXMLDoc, "REMOVEHIGHLIGHTED"))
            .SetToolTip(btnselremoveall, GetLngStringValue(oXMLDoc, "REMOVEALL"))
        End With

        SetControlGradientEffect(pnlbottombar, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        SetSplitters(Me)
        SetControlGradientEffect(pnlClassification, GRAD_EffectFor.BACKGROUND, Nothing)

        oXMLDoc = Nothing

    End Sub

    ''' <summary>
    ''' Shows or hides the tree pane, then gives pnlSel half of the width left. With pnlMain 800
    ''' wide and a 200-wide tree shown, pnlSel gets 300; with the tree hidden it gets 400.
    ''' </summary>
    Private Sub ShowHideTreePane(ByVal bMode As Boolean)
        pnlTree.Visible = bMode
        SpltTree.Visible = bMode

        Dim wid As Integer = pnlMain.Width

        If bMode = True Then
            wid -= pnlTree.Width
        End If

        pnlSel.Width = wid / 2

    End Sub
    ''' <summary>
    ''' Hides every classification label and separator, then shows them again from the flags. The
    ''' flag positions are 0 sector, 1 goal, 2 CF, 3 theme, 4 source, 5 institution and 6
    ''' convention, and only "1" counts as visible.
    ''' </summary>
    Friend Sub ShowClassifications()

        ' Layout stays suspended during the moves below; ResumeLayout is still reached, because
        ' any exception is caught first.
        SuspendLayout()

        Dim bTree As Boolean
        Dim arrayVisibleClf() As String

        bTree = True

        'Labels
        lblSector.Visible = False

        lblGoal.Visible = False
        lblsepGoal.Visible = False

        lblCF.Visible = False
        lblsepCF.Visible = False

        lblTheme.Visible = False
        lblsepTheme.Visible = False

        lblInstitution.Visible = False
        lblsepInstitution.Visible = False

        lblConvention.Visible = False
        lblsepConvention.Visible = False

        lblSource.Visible = False
        lblsepSource.Visible = False

        arrayVisibleClf = Split(gsVisibleTrees, ",")

        ' When gsVisibleTrees has fewer than seven flags, indexing past the end throws and the
        ' rest is skipped. For "1,1", sector and goal show and the remaining labels stay hidden.
        Try

            If arrayVisibleClf(0) = "1" Then lblSector.Visible = True

            ' oPrevLabel always starts at lblSector, even when the sector label is hidden, so the
            ' first visible label after it is placed just past the sector label's position. The
            ' sector label itself is never moved.
            Dim oPrevLabel As Label = lblSector

            If arrayVisibleClf(1) = "1" Then
                lblsepGoal.Visible = True
                ' Each visible separator starts at the previous visible label's right edge, and
                ' its label follows the separator, so the visible labels form one row with no
                ' gaps.
                lblsepGoal.Left = oPrevLabel.Left + oPrevLabel.Width

                lblGoal.Visible = True
                lblGoal.Left = lblsepGoal.Left + lblsepGoal.Width
                oPrevLabel = lblGoal
            End If

            If arrayVisibleClf(2) = "1" Then
                lblsepCF.Visible = True
                lblsepCF.Left = oPrevLabel.Left + oPrevLabel.Width

                lblCF.Visible = True
                lblCF.Left = lblsepCF.Left + lblsepCF.Width
                oPrevLabel = lblCF
            End If

            If arrayVisibleClf(3) = "1" Then
                lblsepTheme.Visible = True
                lblsepTheme.Left = oPrevLabel.Left + oPrevLabel.Width

                lblTheme.Visible = True
                lblTheme.Left = lblsepTheme.Left + lblsepTheme.Width
                oPrevLabel = lblTheme
            End If

            If arrayVisibleClf(4) = "1" Then
                lblsepSource.Visible = True
                lblsepSource.Left = oPrevLabel.Left + oPrevLabel.Width

                lblSource.Visible = True
                lblSource.Left = lblsepSource.Left + lblsepSource.Width
                oPrevLabel = lblSource
            End If

            If arrayVisibleClf(5) = "1" Then
                lblsepInstitution.Visible = True
                lblsepInstitution.Left = oPrevLabel.Left + oPrevLabel.Width

                lblInstitution.Visible = True
                lblInstitution.Left = lblsepInstitution.Left + lblsepInstitution.Width
                oPrevLabel = lblInstitution
            End If

            If arrayVisibleClf(6) = "1" Then
                lblsepConvention.Visible = True
                lblsepConvention.Left = oPrevLabel.Left + oPrevLabel.Width

                lblConvention.Visible = True
                lblConvention.Left = lblsepConvention.Left + lblsepConvention.Width
                oPrevLabel = lblConvention
            End If

        Catch ex As Exception

        End Try


        ResumeLayout()

    End Sub


    ''' <summary>
    ''' For the available list, clears it and returns 0. Otherwise it returns the number of selected
    ''' items and leaves lstSel unchanged.
    ''' </summary>
    Private Function ShowLoading(ByVal bAvlList As Boolean) As Integer

        If bAvlList Then
            ShowLoading = 0
            lstAvl.Items.Clear()
        Else
            ShowLoading = lstSel.Items.Count
        End If
    End Function

    ''' <summary>
    ''' The steps run in a fixed order: format the lists, add the selections, create the default
    ''' tree, empty it, fill it, then highlight its label.
    ''' </summary>
    Public Sub InitializeDataControls()

        FormatListViews()

        AddSelections()

        CreateTreeView(geDefaultTree)

        ' An exception from emptying the tree's nodes, such as a missing array entry, is ignored
        ' and filling still goes ahead.
        Try
            m_TvwArray(geDefaultTree).Nodes.Clear()
        Catch ex As Exception

        End Try

        ' The CF classification is loaded through FillClassification; every other default tree
        ' goes through FillTree with a Nothing node.
        If geDefaultTree = ClassificationType.CF Then
            FillClassification()
        Else
            FillTree(m_TvwArray(geDefaultTree), Nothing)
        End If

        HighlightClassification(geDefaultTree)


    End Sub

    ''' <summary>
    ''' Sets only the matching label to the selected colour and leaves the others as they are. A tag
    ''' that matches no case changes nothing.
    ''' </summary>
    Public Sub HighlightClassification(ByVal iTag As Integer)

        Select Case iTag
            Case ClassificationType.Sector
                lblSector.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.Goal
                lblGoal.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.CF
                lblCF.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.Theme
                lblTheme.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.Source
                lblSource.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.Institution
                lblInstitution.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)
            Case ClassificationType.Convention
                lblConvention.ForeColor = ColorTranslator.FromHtml(gsLabelSelColor)

        End Select


    End Sub
    ''' <summary>
    ''' Given Nothing, expands the first root node of each tree in array slots 0 to 6 that exists
    ''' and has nodes. Given a node, it expands every ancestor, but not the node itself.
    ''' </summary>
    Private Sub ExpandRootNode(ByVal oNode As TreeNode)
        Dim i As Integer = 0

        If IsNothing(oNode) = True Then

            For i = 0 To 6 Step 1

                If IsNothing(m_TvwArray(i)) = False Then
                    If m_TvwArray(i).Nodes.Count > 0 Then
                        m_TvwArray(i).Nodes(0).Expand()
                    End If
                End If
            Next
        Else
            ' The recursion climbs one parent per call and stops at a root. For root > A > B,
            ' passing B expands A, then the root, and the call on the root finds no parent.
            If IsNothing(oNode.Parent) = False Then
                oNode.Parent.Expand()
                ExpandRootNode(oNode.Parent)
            End If
        End If

    End Sub

    ' GET SELECTED VALUES
    Private Function getSelectedValues() As Boolean

        ' Serializes lstSel into gsSPT_SelectedValues as alternating text and tag. Items ("Alpha",
        ' 3) and ("Beta", 8) give "Alpha{[~]}3{[~]}Beta{[~]}8".
        Dim oItem As ListViewItem

        gsSPT_SelectedValues = ""
        For Each oItem In lstSel.Items
            ' The length check keeps a separator from going before the first item. Because each
            ' item adds a non-empty separator, the string is never empty after the first item.
            If gsSPT_SelectedValues.Length = 0 Then
                gsSPT_SelectedValues = oItem.Text & "{[~]}" & oItem.Tag
            Else
                gsSPT_SelectedValues = gsSPT_SelectedValues & "{[~]}" & oItem.Text & "{[~]}" & oItem.Tag
            End If

        Next

        ' The result is True exactly when lstSel has at least one item.
        If gsSPT_SelectedValues.Length > 0 Then
            getSelectedValues = True
        Else
            getSelectedValues = False
        End If


    End Function

#End Region
End Class
