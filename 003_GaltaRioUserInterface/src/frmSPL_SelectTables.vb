' A wizard step where the user picks which database tables to work on from a multi-select list
' built from a fixed set of table names. On activation after a database change it reapplies
' language text, reloads the list, selects every table and sets the spell-check start flag.
' Forward navigation, by Next or by choosing another form in the navigation bar, copies the
' selected names into gsSPL_Tables and is refused with a message while nothing is selected;
' Previous moves back without saving the selection.
Option Explicit On

Public Class frmSPL_SelectTables

#Region "Overrides Procedures"

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()

        ' Mirroring is only switched on here; when gbRTL is False the designer layout is left as
        ' it is.
        If gbRTL Then

            SetRTL(Me, True)

            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            DI5_SelectionList1.diprop_RTL = gbRTL

            SetRightToLeft(DI5_SelectionList1)

            pnlMain.Mirrored = gbRTL

            SetRightToLeft(pnlMain)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Table names used as both key and value; the selection list reads them through
    ''' diprop_HashTableName. Filled once in Load.
    ''' </summary>
    Private mhTable As New System.Collections.Hashtable


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmSPL_SelectTables_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        disableAllToolBarButtons(DI5_ToolBar1) 'Disable Toolbar having all nav. buttons

        'create hashtables
        mhTable.Add("Area ", "Area ")
        ' Hashtable.Add throws on a duplicate key, so every entry must stay distinct. A Hashtable
        ' keeps no insertion order, so this order is not guaranteed in the list.
        mhTable.Add("Indicator ", "Indicator ")
        mhTable.Add("Unit ", "Unit ")
        mhTable.Add("Subgroup ", "Subgroup")
        mhTable.Add("Subgroup_Vals ", "Subgroup_Vals ")
        mhTable.Add("FootNote ", "FootNote ")
        mhTable.Add("Indicator_Classifications ", "Indicator_Classifications ")
    End Sub

    Private Sub frmSPL_SelectTables_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Application.DoEvents()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Activated fires each time the form regains focus; this flag limits the reload and
        ' select-all to once per database change, so the user's choices survive switching tabs.
        ' The flag is cleared only after the list is rebuilt.
        If gbSPL_DatabaseChanged = True Then
            ApplyUserPreferences()
            DI5_SelectionList1.diprop_MultiSelect() = True
            DI5_SelectionList1.diprop_Address() = ""
            DI5_SelectionList1.diprop_isHashTable() = True
            DI5_SelectionList1.diprop_HashTableName() = mhTable
            ' Calls the list's select-all button handler directly, passing no event arguments, so
            ' every table starts checked.
            DI5_SelectionList1.btnTrSelAll_Click(Me, Nothing) 'select all tables by default
            gbSPL_StartSpellCheck = True
            gbSPL_DatabaseChanged = False
        End If

        'Apply Gradient effect
        SetControlGradientEffect(Me.PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    '------------------------------------------------------------------------
    ' PURPOSE:  Handles the event when navigation buttons are clicked on Navigation Bar
    '------------------------------------------------------------------------ 
#Region " Navigation Bar Handling "

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        ' A case-insensitive match means choosing this same form does nothing.
        If Me.Name.ToLower <> sFormName.ToLower Then
            If DI5_SelectionList1.diprop_GetSelectedItems().Length > 0 Then
                gsSPL_Tables = DI5_SelectionList1.diprop_GetSelectedItems()
                FindAndDisplayThisAppForm("SPL", sFormName)
            Else
                ShowMsg(MessageStrings.Invalid_Selections, 1, 3, True, Nothing)
                ' Puts the bar's selection back on this form, since navigation was refused.
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            End If
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If DI5_SelectionList1.diprop_GetSelectedItems.Length > 0 Then
            gsSPL_Tables = DI5_SelectionList1.diprop_GetSelectedItems
            FindAndDisplayThisAppForm("SPL", GetNavigationForm(garrSPLForms, Me.Name, "NEXT"))
        Else
            ShowMsg(MessageStrings.Invalid_Selections, 1, 3, True, Nothing)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim l_eButtonClicked As DI5_MessageBox.frmMessage.Msg_Buttons
        l_eButtonClicked = ShowMsg(MessageStrings.Confirm_to_exit, 2, 3, True, Nothing)
        ' Only Yes closes the tab; any other button leaves the form open.
        If l_eButtonClicked = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Unlike Next, this neither requires a selection nor stores one in gsSPL_Tables.
        FindAndDisplayThisAppForm("SPL", GetNavigationForm(garrSPLForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Applies the font, then takes the caption, navigation bar and list text from the language
    ''' file. Any error is shown to the user rather than passed to the caller.
    ''' </summary>
    Public Sub ApplyUserPreferences()

        Dim lLangDoc As System.Xml.XmlDocument

        Call ApplyFont(Me)
        lLangDoc = GetLanguageFile("")
        Try

            uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(lLangDoc, "SPL_STEP2")
            uc_DI5_CaptionBar.diprop_CaptionRight = ""

            uc_DI5_NavigationBar1.diprop_SetForms = garrSPLForms

            SetNavigationBarText(lLangDoc, uc_DI5_NavigationBar1)
            SetSelectionList(lLangDoc, DI5_SelectionList1)

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            lLangDoc = Nothing
        End Try
    End Sub

#End Region


End Class
