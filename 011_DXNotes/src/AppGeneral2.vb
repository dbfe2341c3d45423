' Holds the application's shared state and small UI helpers: the main form reference, toolbar
' button positions, the selected database and XML paths, gradient colors and a transactions
' dataset, plus routines for prompts, navigation bar captions, gradient painting and Infragistics
' grid setup and clipboard copy. The gradient color fields must be assigned before
' SetControlGradientEffect runs, since it only reads them. validateFilePath depends on
' gsSelectedDatabasePath being set elsewhere. ColumnSorter is a separate comparer that orders
' ListView items by the text of one subitem column.
Imports Microsoft.VisualBasic
Imports System.text
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports DI5_MessageBox

Module AppGeneral2

#Region "Component Declaration - "
    Public gFrmMain As frmMain

#End Region

#Region "Public Declarations"
    ''' <summary>
    ''' Win32 call that changes a window's show state without waiting for the window's thread to
    ''' respond; swCommand takes one of the ShowWindowConstants values.
    ''' </summary>
    Public Declare Function ShowWindowAsync Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal swCommand As Integer) As Integer

    ''' <summary>
    ''' Win32 show commands, where several names are aliases for one value, e.g. SW_NORMAL and
    ''' SW_SHOWNORMAL are both 1, and SW_MAX equals SW_FORCEMINIMIZE at 11.
    ''' </summary>
    Public Enum ShowWindowConstants
        SW_SHOWNORMAL = 1
        SW_NORMAL = 1
        SW_SHOWMINIMIZED = 2
        SW_SHOWMAXIMIZED = 3
        SW_MAXIMIZE = 3
        SW_SHOWNOACTIVATE = 4
        SW_SHOW = 5
        SW_MINIMIZE = 6
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_RESTORE = 9
        SW_SHOWDEFAULT = 10
        SW_FORCEMINIMIZE = 11
        SW_MAX = 11
    End Enum


    'Form variables used for application shutdowns and startups
    Public Const Total_Forms As Integer = 1
    Public Const APPLICATION_NAME As String = "CYLEREL Comments"
    ''' <summary>
    ''' One-based positions of the standard toolbar buttons, from New at 1 through Search at 11.
    ''' </summary>
    Public Const DI5_TLB_POS_NEW As Integer = 1
    Public Const DI5_TLB_POS_EDIT As Integer = 2
    Public Const DI5_TLB_POS_SAVE As Integer = 3
    Public Const DI5_TLB_POS_DELETE As Integer = 4
    Public Const DI5_TLB_POS_INFO As Integer = 5
    Public Const DI5_TLB_POS_SORT As Integer = 6
    Public Const DI5_TLB_POS_DOCK As Integer = 7
    Public Const DI5_TLB_POS_PRINT As Integer = 8
    Public Const DI5_TLB_POS_IMPORT As Integer = 9
    Public Const DI5_TLB_POS_EXPORT As Integer = 10
    Public Const DI5_TLB_POS_SEARCH As Integer = 11
    Public Const gsMSACCESSPWD As String = "<ACCESS_DB_PASSWORD>"
    Public Const DI_APP_PREF_FILE As String = "Pref.xml"
    Private iCurrentFormIndex As Integer = 0
    Public gbMdbToImport As Boolean
    Public gsSelectedDatabasePath As String = "" 'Contains Full Path+ Access Mdb Filename
    Public gsXMLfilePath As String = ""
    ''' <summary>
    ''' Built once, when the module is first initialized, from whatever gsTempFldrPath holds at that
    ''' moment; later changes to gsTempFldrPath do not update it.
    ''' </summary>
    Public gsTempDatabasePath As String = gsTempFldrPath & "/TempTable.mdb"

#End Region

    'Common For all Applications

#Region "Common Database Variable"


    Public dtSelectedFiles As DataTable
    Public gbDE_AppSaved As Boolean
    Public gbDL_AppSaved As Boolean
    Public gsDE_Filename As String
    Public gDE_TempDatabasePath As String

    Public DApath As String = ""

#End Region

#Region "Enum TransactionType"

    ''' <summary>
    ''' Read by SetControlGradientEffect; until assigned they hold Color.Empty.
    ''' </summary>
    Public goGradColor_bg As System.Drawing.Color
    Public goGradColor_1 As System.Drawing.Color
    Public goGradColor_2 As System.Drawing.Color
    Public goGradColor_TLB_1 As System.Drawing.Color
    Public goGradColor_TLB_2 As System.Drawing.Color
#End Region
    Public gbXMLFileCollectionChanged As Boolean = True
    ''' <summary>
    ''' Selects which gradient color or painting mode SetControlGradientEffect applies.
    ''' </summary>
    Public Enum GRAD_EffectFor
        BACKGROUND = 1
        BOTTOM_LINE1 = 2
        BOTTOM_LINE2 = 3
        BARS = 4
        TOOLBAR = 5
    End Enum


    Public dsTransactions As New DataSet

    ''' <summary>
    ''' Shows the SELECT_DATABASE prompt and returns False when no database path is set; otherwise
    ''' returns True.
    ''' </summary>
    Private Function validateFilePath(ByVal bXML As Boolean) As Boolean
        Dim bValidate As Boolean = True
        If gsSelectedDatabasePath.Length = 0 Then
            Call showMsg(geMessageStrings.SELECT_DATABASE, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        Return bValidate
    End Function

    ''' <summary>
    ''' Counts the items selected in the selection list control; with none it shows the
    ''' ENTER_FILENAME prompt and returns False.
    ''' </summary>
    Public Function IsFileSelected(ByRef DI5_SelectionList As Global.DI5_SelectionList.DI5_SelectionList) As Boolean
        If DI5_SelectionList.diprop_GetSelectedItems.Length = 0 Then
            Call showMsg(geMessageStrings.ENTER_FILENAME, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Looks up each button caption by key in the language XML document, so the wizard buttons
    ''' follow the loaded language.
    ''' </summary>
    Public Sub SetNavigationBarText(ByRef oXML As XmlDocument, ByVal oUC_DI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar)
        With oUC_DI5NavigationBar
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(oXML, "Cancel")
            .diprop_BackText = GetLngStringValue(oXML, "Back")
            .diprop_NextText = GetLngStringValue(oXML, "Next")
            .diprop_FinishText = GetLngStringValue(oXML, "Finish")
        End With
    End Sub

    ''' <summary>
    ''' BACKGROUND, BOTTOM_LINE1 and BOTTOM_LINE2 only set BackColor, while BARS and TOOLBAR paint a
    ''' gradient over e.ClipRectangle and exit before BackColor is touched. The painting cases
    ''' therefore need the PaintEventArgs from a Paint handler; without it, the inner Catch swallows
    ''' the error and nothing is drawn. An enum value outside these cases leaves objColor at
    ''' Color.Empty, which then becomes the BackColor.
    ''' </summary>
    Public Sub SetControlGradientEffect(ByVal oCtrl As System.Windows.Forms.Control, ByVal eGRAD_EffectFor As GRAD_EffectFor, Optional ByVal e As PaintEventArgs = Nothing)
        Dim myBrush As LinearGradientBrush
        Dim objColor As System.Drawing.Color
        Try
            Select Case eGRAD_EffectFor
                Case GRAD_EffectFor.BACKGROUND
                    objColor = goGradColor_bg
                Case GRAD_EffectFor.BOTTOM_LINE1
                    objColor = goGradColor_1
                Case GRAD_EffectFor.BOTTOM_LINE2
                    objColor = goGradColor_2
                Case GRAD_EffectFor.BARS
                    Try
                        If TypeOf oCtrl Is System.Windows.Forms.Splitter Then
                            DirectCast(oCtrl, System.Windows.Forms.Splitter).SuspendLayout()
                        End If
                        If TypeOf oCtrl Is System.Windows.Forms.Panel Then
                            DirectCast(oCtrl, System.Windows.Forms.Panel).SuspendLayout()
                        End If
                        ' Horizontal mode blends from goGradColor_1 on the left edge to
                        ' goGradColor_2 on the right edge of the clip rectangle.
                        myBrush = New LinearGradientBrush(e.ClipRectangle, goGradColor_1, goGradColor_2, LinearGradientMode.Horizontal)
                        ' The Using blocks dispose the brush and region right after the fill,
                        ' because painting can run many times.
                        Using myBrush
                            Using oRegion As New Region(e.ClipRectangle)
                                e.Graphics.FillRegion(myBrush, oRegion)
                            End Using
                        End Using
                        If TypeOf oCtrl Is System.Windows.Forms.Splitter Then
                            DirectCast(oCtrl, System.Windows.Forms.Splitter).ResumeLayout()
                        End If
                        If TypeOf oCtrl Is System.Windows.Forms.Panel Then
                            DirectCast(oCtrl, System.Windows.Forms.Panel).ResumeLayout()
                        End If
                    Catch ex As Exception
                    End Try
                    Exit Sub
                Case GRAD_EffectFor.TOOLBAR
                    Try
                        ' TOOLBAR assumes the control is a Panel; any other type makes the cast
                        ' throw, and the inner Catch then skips the painting.
                        DirectCast(oCtrl, System.Windows.Forms.Panel).SuspendLayout()
                        ' Vertical mode blends from goGradColor_TLB_1 at the top to
                        ' goGradColor_TLB_2 at the bottom.
                        myBrush = New LinearGradientBrush(e.ClipRectangle, goGradColor_TLB_1, goGradColor_TLB_2, LinearGradientMode.Vertical)
                        Using myBrush
                            Using oRegion As New Region(e.ClipRectangle)
                                e.Graphics.FillRegion(myBrush, oRegion)
                            End Using
                        End Using
                        DirectCast(oCtrl, System.Windows.Forms.Panel).ResumeLayout()
                    Catch ex As Exception
                    End Try
                    Exit Sub
            End Select
            oCtrl.BackColor = objColor
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Makes the affected cell read-only when the row's global-item cell is True.
    ''' IgnoreRowColActivation lets that cell setting override row and column activation. DBNull or
    ''' False leaves the cell as it is, so a lock is never undone here. Example: with iGlobalItemCol
    ''' 3 and iGlobalAffectedCol 5, a True in cell 3 locks cell 5.
    ''' </summary>
    Public Function SetGridGlobalItem(ByVal oUltraGrid As UltraGrid, ByVal iRow As Integer, ByVal iGlobalItemCol As Integer, ByVal iGlobalAffectedCol As Integer) As Boolean
        Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        oRow = oUltraGrid.Rows(iRow)
        If Not (IsDBNull(oRow.Cells(iGlobalItemCol).Value)) Then
            If CBool(oRow.Cells(iGlobalItemCol).Value) = True Then
                oRow.Cells(iGlobalAffectedCol).Activation = Activation.NoEdit
                oRow.Cells(iGlobalAffectedCol).IgnoreRowColActivation = True
            End If
        End If
        oRow = Nothing
    End Function

    ''' <summary>
    ''' Joins the selected cells' text in selection order, one per line, and ends the string with a
    ''' NUL character. Passing True to SetDataObject keeps the data on the clipboard after the
    ''' application exits.
    ''' </summary>
    Public Sub CopyGridCells(ByVal oGrid As UltraGrid)
        Dim sData As New StringBuilder
        Dim ir As Integer

        With sData
            For ir = 0 To oGrid.Selected.Cells.Count - 1
                .Append(oGrid.Selected.Cells(ir).Text)
                .Append(Environment.NewLine)
            Next
            .Append(Chr(0))
            Clipboard.SetDataObject(sData.ToString, True)
        End With
    End Sub
    Public Sub PasteGridCell(ByVal oGrid As UltraGrid, ByVal oDS As DataSet, ByVal oTblName As String, ByVal ColName As String, ByVal ColGID As String, Optional ByVal iColSubval As Integer = 0)
        Dim ClipData As IDataObject = Clipboard.GetDataObject
        Dim oActiveCell As UltraGridCell

        oActiveCell = oGrid.ActiveCell


        If ClipData.GetDataPresent("System.String", True) Then

        End If


    End Sub

    ''' <summary>
    ''' Applies the shared grid look and behaviour. The new-row line is fixed at the top, and edits
    ''' are committed when the user leaves the row or the grid loses focus.
    ''' </summary>
    Public Sub SetUltraGrid(ByVal oGrid As UltraGrid, Optional ByVal bEnterKey As Boolean = False)
        Dim ObjkeyGM As GridKeyActionMapping
        Dim ObjEnterKeyGM As GridKeyActionMapping

        With oGrid
            .DisplayLayout.Override.BorderStyleRowSelector = UIElementBorderStyle.Dotted
            .DisplayLayout.Appearance.BorderColor = Color.LightGray
            .DisplayLayout.Override.HeaderStyle = HeaderStyle.XPThemed
            .DisplayLayout.GroupByBox.Hidden = True
            .DisplayLayout.Override.CellMultiLine = DefaultableBoolean.True
            .DisplayLayout.Override.RowSizing = RowSizing.AutoFree
            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
            .DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
            .DisplayLayout.Override.RowSelectorAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.SelectedRowAppearance.BackColor = Color.LightGray
            .DisplayLayout.Override.RowSelectorStyle = HeaderStyle.WindowsXPCommand
            .DisplayLayout.Override.AllowAddNew = AllowAddNew.FixedAddRowOnTop
            .UpdateMode = UpdateMode.OnRowChangeOrLostFocus
            .DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortSingle
            ' Overrides the LightGray active-row color set a few lines above; the later assignment
            ' wins.
            .DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.ColorTranslator.FromHtml("#F1EFE2")

        End With

        ' Unless bEnterKey is True, every existing Tab mapping is copied with Enter as its key, so
        ' Enter moves between cells the same way Tab does.
        If Not bEnterKey Then
            For Each ObjkeyGM In oGrid.KeyActionMappings
                If ObjkeyGM.KeyCode = Keys.Tab Then
                    ObjEnterKeyGM = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Enter, ObjkeyGM.ActionCode, ObjkeyGM.StateDisallowed, ObjkeyGM.StateRequired, ObjkeyGM.SpecialKeysDisallowed, ObjkeyGM.SpecialKeysRequired)
                    oGrid.KeyActionMappings.Add(ObjEnterKeyGM)
                End If
            Next
        End If
        ' Constructor order is key, action, disallowed state, required state, disallowed special
        ' keys, required special keys. Down and Up therefore move to the cell below or above only
        ' while a cell is in edit mode, and only with no Shift, Ctrl or Alt held.
        ObjkeyGM = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Down, UltraGridAction.BelowCell, 0, UltraGridState.InEdit, SpecialKeys.All, 0)
        oGrid.KeyActionMappings.Add(ObjkeyGM)
        ObjkeyGM = New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(Keys.Up, UltraGridAction.AboveCell, 0, UltraGridState.InEdit, SpecialKeys.All, 0)
        oGrid.KeyActionMappings.Add(ObjkeyGM)
    End Sub
End Module

#Region "Name SorterFunctionality"
''' <summary>
''' Implements IComparer so it can order ListViewItems by the text in one column.
''' </summary>
Public Class ColumnSorter
    Implements IComparer

    ''' <summary>
    ''' Only Ascending takes the forward branch, so any other value, including None, sorts in
    ''' descending order.
    ''' </summary>
    Private m_SortOrder As SortOrder
    Private m_CurrentColumn As Integer
    Public Sub New(ByVal p_SortOrder As SortOrder, ByVal p_Column As Integer)
        m_SortOrder = p_SortOrder
        m_CurrentColumn = p_Column
    End Sub
    ''' <summary>
    ''' Uses String.Compare, which is culture-aware and case-sensitive. The descending branch swaps
    ''' the arguments, so "apple" against "banana" gives a negative result when ascending and a
    ''' positive one otherwise. A non-ListViewItem argument, or a column index that throws, falls
    ''' through to the default return of 0, which makes the pair compare as equal.
    ''' </summary>
    Public Function Compare(ByVal p_Actual As Object, ByVal p_Desried As Object) As Integer Implements IComparer.Compare
        Try
            If m_SortOrder = SortOrder.Ascending Then
                If TypeOf p_Actual Is ListViewItem Then
                    Return [String].Compare(CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            Else
                If TypeOf p_Actual Is ListViewItem Then
                    Return [String].Compare(CType(p_Desried, ListViewItem).SubItems(m_CurrentColumn).Text, CType(p_Actual, ListViewItem).SubItems(m_CurrentColumn).Text)
                End If
            End If
        Catch ex As Exception

        End Try
    End Function
End Class

#End Region
