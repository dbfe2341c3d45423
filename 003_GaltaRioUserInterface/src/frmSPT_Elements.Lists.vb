' Fills two list views for whichever element tab is active: lstAvl with items that can be picked
' and lstSel with items already chosen. It also keeps the comma-separated ID strings on
' AppGeneral.goUserSelection_SPT in step with lstSel. FillList and AddSelections both query rows
' through ExecuteMethod_SPT and turn each row into a "{}"-joined display string plus a matching
' "{}"-joined string of global flags. They then hand each row to AddToList, which builds the
' ListViewItem, colours global columns and, for new selections, appends the ID to the tab's
' selection string. RemoveFromSelected takes items out and leaves the string update to
' UpdateUserSelectionsForElement. Every method branches on meCurrentTab, so it must name the
' intended tab before any call.
Imports GaltaRio.Lib.DI_LibBAL

Partial Public Class frmSPT_Elements
    Inherits RTLForm

    Private Sub FillList(Optional ByVal bAvailable As Boolean = True, Optional ByVal p_PageNumber As Integer = 1)
        '---------------------------------------------------------------------------------------
        ' Procedure	: FillList
        ' Purpose	: Populates the list with available items for the selected element
        ' Arguments	: bAvailable : whether the available list is filled (False fills the selected list)
        '			: p_PageNumber : page number
        ' Returns	: N/A
        '---------------------------------------------------------------------------------------
        '
        Dim dr As DataRowView
        Dim dv As DataView
        Dim strID As String
        Dim iParentNode As Integer
        Dim bIndicator As Boolean
        Dim strText As String
        Dim strIUSText As String
        Dim mSelection As AppGeneral.ClassificationType
        Dim TvwIndx As Integer

        ' Only the indicator and area tabs use bAvailable and the selected tree node. Every other
        ' tab runs the same query whichever list is being filled.
        Select Case meCurrentTab
            Case Tabselected.TAB_IND 'Indicators
                If m_tvw Is Nothing Then
                    Exit Sub
                End If

                ' For the available list the parent comes from the tree: the stored CF selection
                ' when mbCFSelected is set, otherwise the Tag of m_tvw's selected node. The
                ' selected list uses -1 instead. bIndicator ends up True on both paths.
                If bAvailable Then
                    If mbCFSelected Then
                        iParentNode = miCFSelected
                    Else
                        If IsNothing(m_tvw.SelectedNode) Then
                            Exit Sub
                        End If

                        iParentNode = m_tvw.SelectedNode.Tag
                        lstAvl.SuspendLayout()
                    End If

                    bIndicator = True
                Else
                    iParentNode = -1
                    bIndicator = True
                End If

                ' The position of m_tvw within m_TvwArray is turned into a ClassificationType
                ' through its string form. The array order must therefore match the enum's numeric
                ' values, e.g. the tree view at index 2 maps to the member whose value is 2.
                TvwIndx = Array.IndexOf(m_TvwArray, m_tvw)
                mSelection = CType(TvwIndx.ToString, AppGeneral.ClassificationType)
                ' The classification goes to the query as a plain integer, after the parent node
                ' and the indicator flag.
                dv = ExecuteMethod_SPT("Indicator_GetAvailable", New Object() {iParentNode, bIndicator, CInt(mSelection)})

            Case Tabselected.TAB_UNIT 'Units
                ' Passes an empty string where AddSelections passes the stored unit ID list.
                dv = ExecuteMethod_SPT("Unit_Get", New Object() {""})

            Case Tabselected.TAB_SG 'Subgroups
                dv = ExecuteMethod_SPT("SG_Get", New Object() {""})

            Case Tabselected.TAB_TIME 'Time periods
                dv = ExecuteMethod_SPT("Time_Get")

            Case Tabselected.TAB_SECTOR
                ' Each classification tab runs the same tree-node query and differs only in the
                ' ClassificationType passed. The second argument is always -1 here.
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Sector, -1})

            Case Tabselected.TAB_GOAL
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Goal, -1})

            Case Tabselected.TAB_THEME
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Theme, -1})

            Case Tabselected.TAB_SOURCE
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Source, -1})

            Case Tabselected.TAB_CF
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.CF, -1})

            Case Tabselected.TAB_INSTITUTION
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Institution, -1})

            Case Tabselected.TAB_CONVENTION
                dv = ExecuteMethod_SPT("Indicator_GetTreeNodes", New Object() {AppGeneral.ClassificationType.Convention, -1})

            Case Tabselected.TAB_AREA
                ' Mirrors the indicator tab: the available list uses the Tag of the selected area
                ' node as parent, and the selected list uses -1. With no node selected the method
                ' leaves before querying.
                If bAvailable Then
                    If trvArea.SelectedNode Is Nothing Then
                        Exit Sub
                    End If

                    iParentNode = trvArea.SelectedNode.Tag
                    lstAvl.SuspendLayout()
                Else
                    iParentNode = -1
                End If

                dv = ExecuteMethod_SPT("Area_GetAvailable", New Object() {iParentNode})

        End Select

        ' Each row yields a display string and a globals string with the same number of "{}"
        ' parts, because AddToList reads both with one index. With ShowIUS on, "Name{}Unit{}SG"
        ' paired with "True{}False{}True" gives an item with two subitems, where the first and
        ' third columns can be coloured.
        For Each dr In dv
            'Retrieve fields according to type
            Select Case meCurrentTab
                Case Tabselected.TAB_IND 'ALERT: Current Function Change
                    'Show UsersSelection infotmation
                    If AppGeneral.goUserSelection_SPT.ShowIUS Then
                        strIUSText = dr("Indicator_Name") & "{}" & dr("Unit_Name").ToString() & "{}" & dr("Subgroup_Val").ToString()
                        strText = dr("Indicator_Global") & "{}" & dr("Unit_Global").ToString() & "{}" & dr("Subgroup_Val_Global").ToString()
                        ' With ShowIUS on, the item ID is the IUS NID rather than the indicator
                        ' NID. The same stored Indicators string therefore holds a different kind
                        ' of ID depending on that setting.
                        strID = dr("IUSNID").ToString()
                    Else
                        strIUSText = dr("Indicator_Name")
                        strText = dr("Indicator_Global")
                        strID = dr("Indicator_NId").ToString()
                    End If

                Case Tabselected.TAB_UNIT 'ALERT: Current Function Change
                    strIUSText = dr("Unit_Name")
                    strText = dr("Unit_Global")
                    strID = dr("Unit_NId").ToString()

                Case Tabselected.TAB_SG 'ALERT: Current Function Change
                    strIUSText = dr("Subgroup_Val")
                    strText = dr("Subgroup_Val_Global")
                    strID = dr("Subgroup_Val_NID").ToString()

                Case Tabselected.TAB_TIME 'ALERT: Current Function Change
                    strIUSText = dr("TimePeriod")
                    ' Time periods have no global column, so the literal "False" keeps CBool in
                    ' AddToList working and keeps these items uncoloured.
                    strText = "False"
                    strID = dr("TimePeriod_NId").ToString()

                Case Tabselected.TAB_SECTOR, Tabselected.TAB_GOAL, Tabselected.TAB_THEME, Tabselected.TAB_SOURCE _
                    , Tabselected.TAB_CF, Tabselected.TAB_INSTITUTION, Tabselected.TAB_CONVENTION
                    strIUSText = dr("IC_Name")
                    strText = dr("IC_Global")
                    strID = dr("IC_NID").ToString()

                Case Tabselected.TAB_AREA
                    strIUSText = dr("Area_Name") & "{}" & dr("Area_Id").ToString() & "{}" & dr("Area_Level").ToString()
                    ' The single Area_Global value is repeated three times so that the name, ID
                    ' and level columns each get a flag.
                    strText = dr("Area_Global") & "{}" & dr("Area_Global").ToString() & "{}" & dr("Area_Global").ToString()
                    strID = dr("Area_NID").ToString()

            End Select

            ' Filling the available list (bAvailable True) adds every row to lstAvl and leaves the
            ' selection strings alone. Filling the selected list adds to lstSel as new selections,
            ' so IDs already stored are skipped and any others are appended to the tab's string.
            AddToList((Not bAvailable), strID, strIUSText, strText, True)
        Next

        ' The view is disposed only after the loop has read every row.
        dv.Dispose()
        dv = Nothing

        ShowCount(False)
        ' ResumeLayout runs on every path that reaches here, including tabs that never called
        ' SuspendLayout.
        lstAvl.ResumeLayout()
    End Sub

    Private Sub AddToList(ByVal p_SelectedList As Boolean, ByVal p_ID As String, ByVal p_Text As String, ByVal p_Globals As String, Optional ByVal p_NewSelections As Boolean = True)
        '---------------------------------------------------------------------------------------
        ' Procedure	: AddToList
        ' Purpose	: Adds a single item to the list
        ' Arguments	: p_SelectedList : whether adding to Selected list 
        '			: p_ID : ID of element (NID)
        '			: p_Text : text to be added (includes Global Id to be filtered by on display
        ' Returns	: N/A
        '---------------------------------------------------------------------------------------
        '
        Dim lvItem As ListViewItem
        Dim strExpr() As String
        Dim bAdd As Boolean = True
        Dim strIUSText() As String
        Dim strGlobals() As String

        ' The tab's stored selection is split at commas only for the duplicate check below. An
        ' empty stored string splits into one empty element, which matches no real ID.
        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                strExpr = Split(AppGeneral.goUserSelection_SPT.Indicators, ",")

            Case Tabselected.TAB_UNIT
                strExpr = Split(AppGeneral.goUserSelection_SPT.Unit_Exp, ",")

            Case Tabselected.TAB_SG
                strExpr = Split(AppGeneral.goUserSelection_SPT.SG_Exp, ",")

            Case Tabselected.TAB_TIME
                strExpr = Split(AppGeneral.goUserSelection_SPT.Time, ",")

            Case Tabselected.TAB_AREA
                strExpr = Split(AppGeneral.goUserSelection_SPT.Areas, ",")

            Case Tabselected.TAB_SOURCE
                strExpr = Split(AppGeneral.goUserSelection_SPT.Source, ",")

            Case Tabselected.TAB_SECTOR
                strExpr = Split(AppGeneral.goUserSelection_SPT.Sector, ",")

            Case Tabselected.TAB_CF
                strExpr = Split(AppGeneral.goUserSelection_SPT.CF, ",")

            Case Tabselected.TAB_THEME
                strExpr = Split(AppGeneral.goUserSelection_SPT.Theme, ",")

            Case Tabselected.TAB_CONVENTION
                strExpr = Split(AppGeneral.goUserSelection_SPT.Convention, ",")

            Case Tabselected.TAB_INSTITUTION
                strExpr = Split(AppGeneral.goUserSelection_SPT.Institution, ",")

            Case Tabselected.TAB_GOAL
                strExpr = Split(AppGeneral.goUserSelection_SPT.Goal, ",")

        End Select

        'ReCheck whether item belongs to previously selected items
        If p_SelectedList Then
            ' The duplicate check applies only to new additions to the selected list. It is an
            ' exact string match, so Indicators "4,7" rejects p_ID "7" but would not reject "07".
            ' AddSelections passes p_NewSelections False, so items rebuilt from the stored string
            ' are always added even though their IDs are already in it.
            If Array.IndexOf(strExpr, p_ID) > -1 Then
                If p_NewSelections Then
                    bAdd = False
                End If
            End If
        End If

        If bAdd Then
            lvItem = New ListViewItem
            lvItem.Tag = p_ID

            'Split text by {} and add all but first item as subitems
            strIUSText = Split(p_Text, "{}")
            strGlobals = Split(p_Globals, "{}")
            lvItem.Text = strIUSText(0)
            ' A column is coloured only when its own global flag is true and gbShowGlobalColor is
            ' on.
            If CBool(strGlobals(0)) Then
                If gbShowGlobalColor Then
                    lvItem.SubItems(0).ForeColor = AppGeneral.goGlobalColor
                End If
            End If
            Dim indx As Integer
            ' A text with no "{}" splits into one part, so UBound is 0 and the loop is skipped,
            ' giving a single-column item. Otherwise each subitem added at position indx is the
            ' one coloured, because SubItems(0) is the item's own text.
            For indx = 1 To UBound(strIUSText)
                lvItem.SubItems.Add(strIUSText(indx))
                If CBool(strGlobals(indx)) Then
                    If gbShowGlobalColor Then
                        lvItem.SubItems(indx).ForeColor = AppGeneral.goGlobalColor
                    End If
                End If
            Next

            If p_SelectedList Then
                lstSel.Items.Add(lvItem)
            Else
                lstAvl.Items.Add(lvItem)
            End If

            lvItem = Nothing

            ' The flag is raised for every item added, to either list, before any change to the
            ' selection string.
            AppGeneral.gbChangeDataview = True

            ' Only new additions to the selected list extend the stored string. Rebuilds from
            ' AddSelections (p_NewSelections False) leave it as it is.
            If p_SelectedList Then
                If p_NewSelections Then
                    Select Case meCurrentTab
                        Case Tabselected.TAB_IND
                            ' A comma goes in only when the string already has content, so there
                            ' is never a leading comma: "" becomes "5", then "5,8".
                            If AppGeneral.goUserSelection_SPT.Indicators.Length > 0 Then AppGeneral.goUserSelection_SPT.Indicators &= ","
                            AppGeneral.goUserSelection_SPT.Indicators &= p_ID

                        Case Tabselected.TAB_UNIT
                            If AppGeneral.goUserSelection_SPT.Unit_Exp.Length > 0 Then AppGeneral.goUserSelection_SPT.Unit_Exp &= ","
                            AppGeneral.goUserSelection_SPT.Unit_Exp &= p_ID

                        Case Tabselected.TAB_SG
                            If AppGeneral.goUserSelection_SPT.SG_Exp.Length > 0 Then AppGeneral.goUserSelection_SPT.SG_Exp &= ","
                            AppGeneral.goUserSelection_SPT.SG_Exp &= p_ID

                        Case Tabselected.TAB_TIME
                            If AppGeneral.goUserSelection_SPT.Time.Length > 0 Then AppGeneral.goUserSelection_SPT.Time &= ","
                            AppGeneral.goUserSelection_SPT.Time &= p_ID

                        Case Tabselected.TAB_AREA
                            If AppGeneral.goUserSelection_SPT.Areas.Length > 0 Then AppGeneral.goUserSelection_SPT.Areas &= ","
                            AppGeneral.goUserSelection_SPT.Areas &= p_ID

                        Case Tabselected.TAB_SOURCE
                            If AppGeneral.goUserSelection_SPT.Source.Length > 0 Then AppGeneral.goUserSelection_SPT.Source &= ","
                            AppGeneral.goUserSelection_SPT.Source &= p_ID

                        Case Tabselected.TAB_CF
                            If AppGeneral.goUserSelection_SPT.CF.Length > 0 Then AppGeneral.goUserSelection_SPT.CF &= ","
                            AppGeneral.goUserSelection_SPT.CF &= p_ID

                        Case Tabselected.TAB_THEME
                            If AppGeneral.goUserSelection_SPT.Theme.Length > 0 Then AppGeneral.goUserSelection_SPT.Theme &= ","
                            AppGeneral.goUserSelection_SPT.Theme &= p_ID

                        Case Tabselected.TAB_SECTOR
                            If AppGeneral.goUserSelection_SPT.Sector.Length > 0 Then AppGeneral.goUserSelection_SPT.Sector &= ","
                            AppGeneral.goUserSelection_SPT.Sector &= p_ID

                        Case Tabselected.TAB_GOAL
                            If AppGeneral.goUserSelection_SPT.Goal.Length > 0 Then AppGeneral.goUserSelection_SPT.Goal &= ","
                            AppGeneral.goUserSelection_SPT.Goal &= p_ID

                        Case Tabselected.TAB_CONVENTION
                            If AppGeneral.goUserSelection_SPT.Convention.Length > 0 Then AppGeneral.goUserSelection_SPT.Convention &= ","
                            AppGeneral.goUserSelection_SPT.Convention &= p_ID

                        Case Tabselected.TAB_INSTITUTION
                            If AppGeneral.goUserSelection_SPT.Institution.Length > 0 Then AppGeneral.goUserSelection_SPT.Institution &= ","
                            AppGeneral.goUserSelection_SPT.Institution &= p_ID
                    End Select
                End If
            End If
        End If

        strExpr = Nothing
    End Sub


    Private Sub AddSelections()
        '---------------------------------------------------------------------------------------
        ' Procedure	: AddSelections
        ' Purpose	: Adds currently selected items to the list
        ' Arguments	: None
        ' Returns	: N/A
        '---------------------------------------------------------------------------------------
        '
        Dim dr As DataRowView
        Dim dv As DataView
        Dim strID As String
        Dim strIUSText As String
        Dim strText As String
        Dim strSelectedIDs As String = ""
        Dim arrID() As String

        ' strSelectedIDs starts as "", so a tab not listed here leaves by the empty check below.
        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Indicators

            Case Tabselected.TAB_UNIT
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Unit_Exp

            Case Tabselected.TAB_SG
                strSelectedIDs = AppGeneral.goUserSelection_SPT.SG_Exp

            Case Tabselected.TAB_TIME
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Time

            Case Tabselected.TAB_AREA
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Areas

            Case Tabselected.TAB_SOURCE
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Source

            Case Tabselected.TAB_SECTOR
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Sector

            Case Tabselected.TAB_CF
                strSelectedIDs = AppGeneral.goUserSelection_SPT.CF

            Case Tabselected.TAB_THEME
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Theme

            Case Tabselected.TAB_CONVENTION
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Convention

            Case Tabselected.TAB_INSTITUTION
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Institution

            Case Tabselected.TAB_GOAL
                strSelectedIDs = AppGeneral.goUserSelection_SPT.Goal
        End Select

        ' With no stored IDs the method returns before any query, leaving lstSel as it was.
        If strSelectedIDs Is Nothing Then Exit Sub
        If strSelectedIDs.Length = 0 Then Exit Sub

        ' The query receives the whole comma-separated ID string for the tab. All seven
        ' classification tabs share Source_GetSelection, and each passes its own stored string.
        Select Case meCurrentTab
            Case Tabselected.TAB_IND
                dv = ExecuteMethod_SPT("Indicator_GetSelections", New Object() {AppGeneral.goUserSelection_SPT.Indicators, True})

            Case Tabselected.TAB_UNIT
                dv = ExecuteMethod_SPT("Unit_Get", New Object() {AppGeneral.goUserSelection_SPT.Unit_Exp})

            Case Tabselected.TAB_SG
                dv = ExecuteMethod_SPT("SG_Get", New Object() {AppGeneral.goUserSelection_SPT.SG_Exp})

            Case Tabselected.TAB_TIME
                dv = ExecuteMethod_SPT("Time_GetSelections", New Object() {AppGeneral.goUserSelection_SPT.Time})

            Case Tabselected.TAB_AREA
                dv = ExecuteMethod_SPT("Area_GetSelections", New Object() {AppGeneral.goUserSelection_SPT.Areas})

            Case Tabselected.TAB_SOURCE
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Source})

            Case Tabselected.TAB_SECTOR
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Sector})

            Case Tabselected.TAB_CF
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.CF})

            Case Tabselected.TAB_GOAL
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Goal})

            Case Tabselected.TAB_CONVENTION
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Convention})

            Case Tabselected.TAB_INSTITUTION
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Institution})

            Case Tabselected.TAB_THEME
                dv = ExecuteMethod_SPT("Source_GetSelection", New Object() {AppGeneral.goUserSelection_SPT.Theme})

        End Select

        arrID = Split(strSelectedIDs, ",")

        ' Every row is added to lstSel with p_NewSelections False. The duplicate check is skipped
        ' and no ID is written back, because these IDs were read from the stored string in the
        ' first place.
        For Each dr In dv
            'Retrieve fields according to type
            Select Case meCurrentTab
                Case Tabselected.TAB_IND
                    'Show UsersSelection infotmation
                    If AppGeneral.goUserSelection_SPT.ShowIUS Then
                        strIUSText = dr("Indicator_Name") & "{}" & dr("Unit_Name").ToString() & "{}" & dr("Subgroup_Val").ToString()
                        strText = dr("Indicator_Global") & "{}" & dr("Unit_Global").ToString() & "{}" & dr("Subgroup_Val_Global").ToString()
                        strID = dr("IUSNID").ToString()
                    Else
                        strIUSText = dr("Indicator_Name")
                        strText = dr("Indicator_Global")
                        strID = dr("Indicator_NId").ToString()
                    End If

                Case Tabselected.TAB_UNIT
                    strIUSText = dr("Unit_Name")
                    strText = dr("Unit_Global")
                    strID = dr("Unit_NId").ToString()

                Case Tabselected.TAB_SG
                    strIUSText = dr("Subgroup_Val")
                    strText = dr("Subgroup_Val_Global")
                    strID = dr("Subgroup_Val_NID").ToString()

                Case Tabselected.TAB_TIME
                    strIUSText = dr("TimePeriod")
                    strText = "False"
                    strID = dr("TimePeriod_NId").ToString()

                Case Tabselected.TAB_SECTOR, Tabselected.TAB_GOAL, Tabselected.TAB_THEME, Tabselected.TAB_SOURCE _
                    , Tabselected.TAB_CF, Tabselected.TAB_INSTITUTION, Tabselected.TAB_CONVENTION
                    strIUSText = dr("IC_Name")
                    ' Unlike FillList, classification rows here always get "False", so selected
                    ' classification items are never coloured, whatever IC_Global holds.
                    strText = "False"
                    strID = dr("IC_NID").ToString()

                Case Tabselected.TAB_AREA
                    ' Area rows use the same three-column text and repeated global flag as in
                    ' FillList, so the two lists line up column by column.
                    strIUSText = dr("Area_Name") & "{}" & dr("Area_Id").ToString() & "{}" & dr("Area_Level").ToString()
                    strText = dr("Area_Global") & "{}" & dr("Area_Global").ToString() & "{}" & dr("Area_Global").ToString()
                    strID = dr("Area_NID").ToString()

            End Select

            'Adds to List without prompting and while interatively adding
            AddToList(True, strID, strIUSText, strText, False)
        Next

        arrID = Nothing

        ShowCount(False)
    End Sub

    ''' <summary>
    ''' Public entry point for taking items out of lstSel. In both cases it ends by refreshing the
    ''' counts through ShowCount(False).
    ''' </summary>
    Public Sub RemoveFromSelected(Optional ByVal bHighlighted As Boolean = True)
        '---------------------------------------------------------------------------------------
        ' Procedure	: RemoveFromSelected
        ' Purpose	: Remove selected item from the listview
        ' Arguments	: bHighlighted : whether items to be removed are highlighted
        '				If False all items in list are deleted
        ' Returns	: N/A
        '---------------------------------------------------------------------------------------
        '
        Dim SelItem As ListViewItem


        ' With bHighlighted True, the highlighted items are removed from lstSel first and
        ' UpdateUserSelectionsForElement is then called with False. With bHighlighted False
        ' nothing is removed here, and the call passes True instead.
        If bHighlighted Then
            For Each SelItem In lstSel.SelectedItems
                SelItem.Remove()
            Next

            UpdateUserSelectionsForElement(False)
        Else
            UpdateUserSelectionsForElement(True)
        End If

        ShowCount(False)
    End Sub

End Class
