' Closes the selected module tab of the main form, runs the File and About menus, drives the
' shared list and grid context menus, keeps the status bar clock and progress bar current, and
' saves the Data Types file. Closing a tab dispatches on the tab's Tag to that module's check
' function. Only when the check returns True are the module's globals cleared and the tab hidden.
' The context-menu handlers find their target through the parent ContextMenu's SourceControl and
' choose an action by the clicked item's Index, so the order of items in each menu decides what
' runs.
Imports lassalle.flow

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Utilities
Imports GaltaRio.Lib.DI_LibDAL.SQLFile

Imports System.Text.RegularExpressions

Imports GaltaRio.UserInterface.UI_Utility_Functions
Imports GaltaRio.Lib.DI_LibBAL.UI.ImportWizard
Imports GaltaRio.Lib.DI_LibDAL

Partial Public Class frmMain
    Inherits RTLForm


   ''' <summary>
   ''' Closes only the selected tab, never the application. mbClosingCanceled stays True if a module
   ''' check refuses the close, and is cleared only after a check passes.
   ''' </summary>
   Private Sub picCloseApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCloseApp.Click
      ' Close current tab selected
      ' Do not close the application Window

      mbClosingCanceled = False

      ' With no tabs open the handler returns here with mbClosingCanceled left False, since
      ' nothing was refused.
      If TabControlMain.TabCount = 0 Then
         Exit Sub
      End If

      ' Set before the checks so that every Exit Sub below leaves the close marked as cancelled.
      ' mbClosingMsgPrompted is reset so each close attempt starts with no prompt recorded.
      mbClosingCanceled = True
      mbClosingMsgPrompted = False

      ' A Tag that matches no Case runs no check and goes straight on to hide the tab.
      Select Case TabControlMain.SelectedTab.Tag
          Case "DT"   ' Data Types
              If Not (CheckCurrentDTOperations()) Then
                  Exit Sub
              End If

              ' 1. Form related variables
              AppGeneral.gsDT_LastActiveForm = ""

              ' Only DT, DE and DL also mark their module as saved once the check has passed. The
              ' other modules clear just their last-active-form name.
              AppGeneral.gbDT_AppSaved = True


          Case "DE"   ' Data Entry
              If Not (CheckCurrentDEOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsDE_LastActiveForm = ""

              AppGeneral.gbDE_AppSaved = True

          Case "DL"   ' Data Linking
              If Not (CheckCurrentDLOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsDL_LastActiveForm = ""
              AppGeneral.gbDL_AppSaved = True

          ' A False result from a check such as this one ends the handler with the tab still open
          ' and mbClosingCanceled still True.
          Case "DC"   ' Data Capture
              If Not (CheckCurrentDCOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsDC_LastActiveForm = ""

          Case "DG"   ' Data Generation
              If Not (CheckCurrentDGOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsDG_LastActiveForm = ""

          Case "DSR"   ' Data Summary Report
              If Not (CheckCurrentDSROperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsDSR_LastActiveForm = ""

          Case "DU"   ' Data Update
              If Not (CheckCurrentDUOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsDU_LastActiveForm = ""

          Case "MAP"   ' Map
              If Not (CheckCurrentMAPOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsMAP_LastActiveForm = ""
              ' No map link is in use once its tab is closed, so the next Mapping link opens the module.
              AppGeneral.geMapLink = AppGeneral.MapLink.NoneType

          Case "MDU"   ' Metadata Update
              If Not (CheckCurrentMDUOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsMDU_LastActiveForm = ""

          Case "MDO"   ' Metadata Online
              If Not (CheckCurrentMDOOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsMDO_LastActiveForm = ""

          Case "REG"   ' Registration
              If Not (CheckCurrentREGOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsREG_LastActiveForm = ""

          Case "REC_SRC"   ' Record Source
              If Not (CheckCurrentREC_SRCOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsREC_SRC_LastActiveForm = ""

          Case "DCR"   ' Duplicate Country Removal
              If Not (CheckCurrentDCROperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsDCR_LastActiveForm = ""

          Case "DRC"   ' Duplicate Record Check
              If Not (CheckCurrentDRCOperations()) Then
                  Exit Sub
              End If

              AppGeneral.gsDRC_LastActiveForm = ""

          Case "EXP"   ' Export
              If Not (CheckCurrentEXPOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsEXP_LastActiveForm = ""
          ' The SPT tab follows the same check-then-clear pattern as the others.
          Case "SPT"
              If Not (CheckCurrentSPTOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsSPT_LastActiveForm = ""

          Case "IMP"   ' Import
              If Not (CheckCurrentIMPOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsIMP_LastActiveForm = ""

          Case "VALID"   ' Validate
              If Not (CheckCurrentVALIDOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsVALID_LastActiveForm = ""

          Case "UPLOAD"  ' Upload
              If Not (CheckCurrentUPLDOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsUPLD_LastActiveForm = ""

          Case "SPL"     'Split
              If Not (CheckCurrentSPLOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsSPL_LastActiveForm = ""

          Case "OG"     'On The Go
              If Not (CheckCurrentOGOperations()) Then
                  Exit Sub
              End If
              AppGeneral.gsOG_LastActiveForm = ""

      End Select

      ' Reached only when the module check passed or the Tag was unmatched, so the close is no
      ' longer treated as cancelled.
      mbClosingCanceled = False

      HideUnhideMainTab()    ' This part will hide the main tab page.

      AppGeneral2.SetMainFormText()       ' Set the Main Form Text.

   End Sub

   Private Sub picCloseApp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCloseApp.MouseEnter
      ' Swaps between two entries of the 16x16 image list to give the close button a hover look.
      ' MouseLeave restores entry 12.
      picCloseApp.Image = imgList16X16.Images(11)    ' Hover over img for close application button
   End Sub

   Private Sub picCloseApp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCloseApp.MouseLeave
      picCloseApp.Image = imgList16X16.Images(12)    ' Default state img for close application button
   End Sub

   ''' <summary>
   ''' One handler serves three menu items. Index is the item's position within its parent menu, so
   ''' 0 runs Properties and 1 runs Exit. Moving items in the designer changes which branch runs.
   ''' </summary>
   Private Sub mnuFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Click, mnuProperties.Click, mnuExit.Click
      Dim iMenu As Integer
      iMenu = CType(sender, System.Windows.Forms.MenuItem).Index

      Select Case iMenu
         Case 0      ' Properties
            Dim oPropForm As frmProperties

            oPropForm = New frmProperties()

            oPropForm.ShowInTaskbar = False
            oPropForm.StartPosition = FormStartPosition.CenterScreen

            ' Opened modally. A form shown with ShowDialog is not disposed when it closes, so it
            ' is disposed explicitly right after.
            oPropForm.ShowDialog()

            oPropForm.Dispose()
            oPropForm = Nothing
         Case 1      ' Exit
            ' Closing the main form raises its closing events, which can still stop the exit.
            Me.Close()
      End Select
   End Sub

   Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
      Dim oAboutForm As frmAbout

      oAboutForm = New frmAbout()      ' Create a new instance of About Form.
      oAboutForm.ShowDialog()

      oAboutForm.Dispose()
      oAboutForm = Nothing
   End Sub

   ''' <summary>
   ''' Shared by both sets of Count, Select All and Unselect All items. The target is the control
   ''' the context menu was opened on. sender.index is resolved late-bound: 0 counts, 1 selects all,
   ''' 2 unselects all.
   ''' </summary>
   Private Sub mnuCTX_Count_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCTX_Count.Click, mnuCTX_SelectAll.Click, mnuCTX_UnSelectAll.Click, mnuCTX_Count1.Click, mnuCTX_SelectAll1.Click, mnuCTX_UnSelectAll1.Click
      Dim source As Object
      source = CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.ContextMenu).SourceControl

      If TypeOf source Is System.Windows.Forms.ListView Then
          ' ListView
          Dim oListView As System.Windows.Forms.ListView
          oListView = CType(source, System.Windows.Forms.ListView)
          Select Case sender.index
              Case 0
                  AppGeneral.ShowMsg(oListView.Items.Count, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, Nothing)
              Case 1
                  ' A ListView with checkboxes has its items checked or unchecked; otherwise their
                  ' selection is changed.
                  If oListView.CheckBoxes Then
                      For Each oLV_Item As ListViewItem In oListView.Items
                          oLV_Item.Checked = True
                      Next
                  Else
                      For Each oLV_Item As ListViewItem In oListView.Items
                          oLV_Item.Selected = True
                      Next
                  End If
              Case 2
                  If oListView.CheckBoxes Then
                      For Each oLV_Item As ListViewItem In oListView.Items
                          oLV_Item.Checked = False
                      Next
                  Else
                      For Each oLV_Item As ListViewItem In oListView.Items
                          oLV_Item.Selected = False
                      Next
                  End If
          End Select

      ElseIf TypeOf source Is Infragistics.Win.UltraWinGrid.UltraGrid Then
          ' UltraGrid
          Dim oUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid
          Dim iRowCount As Integer
          Dim dtTable As DataTable = Nothing

          oUltraGrid = CType(source, Infragistics.Win.UltraWinGrid.UltraGrid)
          Select Case sender.index
              Case 0  ' Count
                  ' Starts from the grid's row count and lowers it to the bound table's count
                  ' after pending changes are committed. Example: the grid shows 10 rows and the
                  ' table holds 10 rows, 2 of them marked deleted; AcceptChanges leaves 8, so 8 is
                  ' reported.
                  iRowCount = oUltraGrid.Rows.Count

                  If Not IsNothing(oUltraGrid.DataSource) Then
                      Try
                          ' Works on a copy so that AcceptChanges does not commit the pending
                          ' edits of the table bound to the grid. A DataSource that is not a
                          ' DataTable throws here; the error is shown and the grid's own count is
                          ' reported.
                          dtTable = CType(oUltraGrid.DataSource, DataTable).Copy
                          dtTable.AcceptChanges()

                          If iRowCount > dtTable.Rows.Count Then
                              iRowCount = dtTable.Rows.Count
                          End If
                      Catch Ex As Exception
                          AppGeneral.ShowErrorMessage(Ex)
                      Finally
                          If Not IsNothing(dtTable) Then
                              dtTable.Dispose()
                              dtTable = Nothing
                          End If
                      End Try
                  End If

                  AppGeneral.ShowMsg(iRowCount, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, Nothing)
              Case 1  ' Select All
                  ' Rows.All returns a plain object array, so it is cast to an UltraGridRow array
                  ' before being added to the selection.
                  oUltraGrid.Selected.Rows.AddRange(CType(oUltraGrid.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
              Case 2  ' Unselect All
                  ' Adds every row and then clears the selection, so the grid ends with no rows
                  ' selected.
                  oUltraGrid.Selected.Rows.AddRange(CType(oUltraGrid.Rows.All, Infragistics.Win.UltraWinGrid.UltraGridRow()))
                  oUltraGrid.Selected.Rows.Clear()
          End Select
      ElseIf TypeOf source Is System.Windows.Forms.DataGrid Then
          Dim oDataGrid As System.Windows.Forms.DataGrid
          Dim oCurrencyMgr As System.Windows.Forms.CurrencyManager
          Dim iRow As Integer
          oDataGrid = CType(source, System.Windows.Forms.DataGrid)
          Select Case sender.index
              ' The DataGrid row count comes from the CurrencyManager that the form's
              ' BindingContext holds for the grid's DataSource. It is shown with MsgBox rather
              ' than ShowMsg.
              Case 0
                  'get the currency manager for the grid (can get a more specific currency manager that work specifically with the highlighted row)
                  oCurrencyMgr = CType(Me.BindingContext(oDataGrid.DataSource), System.Windows.Forms.CurrencyManager)
                  MsgBox(oCurrencyMgr.Count)
                  oCurrencyMgr = Nothing
              Case 1
                  ' Gives the grid focus before rows are highlighted one by one by position.
                  oDataGrid.Select()
                  'get the currency manager for the grid (can get a more specific currency manager that work specifically with the highlighted row)
                  oCurrencyMgr = CType(Me.BindingContext(oDataGrid.DataSource), System.Windows.Forms.CurrencyManager)
                  'select all rows
                  For iRow = 0 To oCurrencyMgr.Count - 1
                    ' Row positions run from 0 to Count - 1 of the CurrencyManager; an empty
                    ' source runs no iterations.
                    oDataGrid.Select(iRow)
                  Next
                  oCurrencyMgr = Nothing
              Case 2
                  'select the grid
                  oDataGrid.Select()
                  'get the currency manager for the grid (can get a more specific currency manager that work specifically with the highlighted row)
                  oCurrencyMgr = CType(Me.BindingContext(oDataGrid.DataSource), System.Windows.Forms.CurrencyManager)
                  'unselect all rows
                  For iRow = 0 To oCurrencyMgr.Count - 1
                    ' Unhighlights each row by position, over the same range as Select All.
                    oDataGrid.UnSelect(iRow)
                  Next
                  oCurrencyMgr = Nothing
            End Select

      End If

   End Sub

   ''' <summary>
   ''' Runs before the Available list menu opens. Every item is enabled for a non-empty ListView and
   ''' disabled for an empty one.
   ''' </summary>
   Private Sub mnu_CtxAvl_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxAvl.Popup
        ' Available ListView Context Menu

      Dim source As Object

      source = CType(sender, System.Windows.Forms.ContextMenu).SourceControl

      If TypeOf source Is System.Windows.Forms.ListView Then
         Dim oListView As System.Windows.Forms.ListView
         oListView = CType(source, System.Windows.Forms.ListView)

         If oListView.Items.Count = 0 Then
            For Each mnuAvl As System.Windows.Forms.MenuItem In mnu_CtxAvl.MenuItems
               mnuAvl.Enabled = False
            Next mnuAvl
         Else
            For Each mnuAvl As System.Windows.Forms.MenuItem In mnu_CtxAvl.MenuItems
               mnuAvl.Enabled = True
            Next mnuAvl
         End If
         ' Must follow the enabling loop, or the loop would turn the info item for the forms named
         ' in DisableMenuOptions back on.
         DisableMenuOptions(sender)
      End If
   End Sub

   ''' <summary>
   ''' Forwards Available-list actions to the active MDI child through late-bound calls, so that
   ''' child must expose Add_All, Add_Highlighted, ShowInformation and ShowCount. Index 2 has no
   ''' action.
   ''' </summary>
   Private Sub ContextMenu_AvlList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxSelectAll.Click, mnu_CtxSelHighlighted.Click, mnu_CtxAvlInfo.Click
      Dim source As Object
      Dim oForm As Object

      source = CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.ContextMenu).SourceControl

      If TypeOf source Is System.Windows.Forms.ListView Then
         Dim oListView As System.Windows.Forms.ListView
         oListView = CType(source, System.Windows.Forms.ListView)
         oForm = AppGeneral.gfrmMain.ActiveMdiChild

         Select Case CType(sender, System.Windows.Forms.MenuItem).Index
             Case 0
                 oForm.Add_All(Nothing, Nothing)
             Case 1
                 oForm.Add_Highlighted(Nothing, Nothing)
             Case 2
             Case 3
                 oForm.ShowInformation()
             Case 4
                 ' Shows the value returned by the child's ShowCount(True), not the ListView's
                 ' item count.
                 AppGeneral.ShowMsg(oForm.ShowCount(True), DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, Nothing)
         End Select
      End If
   End Sub

   ''' <summary>
   ''' Same enable/disable rule as the Available menu, applied to the Selected list menu.
   ''' </summary>
   Private Sub mnu_CtxSel_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxSel.Popup
      ' Selected ListView Context Menu
      Dim source As Object

      source = CType(sender, System.Windows.Forms.ContextMenu).SourceControl

      If TypeOf source Is System.Windows.Forms.ListView Then
         Dim oListView As System.Windows.Forms.ListView
         oListView = CType(source, System.Windows.Forms.ListView)

         If oListView.Items.Count = 0 Then
            For Each mnuSel As System.Windows.Forms.MenuItem In mnu_CtxSel.MenuItems
               mnuSel.Enabled = False
            Next mnuSel
         Else
            For Each mnuSel As System.Windows.Forms.MenuItem In mnu_CtxSel.MenuItems
               mnuSel.Enabled = True
            Next mnuSel
         End If
      End If
      ' Called here whatever the source control is, unlike the Available menu, where it runs only
      ' for a ListView.
      DisableMenuOptions(sender)
   End Sub

   ''' <summary>
   ''' Forwards Selected-list actions to the active MDI child. Index 0 calls
   ''' RemoveFromSelected(False), index 1 calls it with True, and index 2 has no action.
   ''' </summary>
   Private Sub ContextMenu_SelList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CtxClearAll.Click, mnu_CtxClearHighlighted.Click, mnu_CtxSelInfo.Click
      Dim source As Object
      Dim oForm As Object

      source = CType(CType(sender, System.Windows.Forms.MenuItem).Parent, System.Windows.Forms.ContextMenu).SourceControl

      If TypeOf source Is System.Windows.Forms.ListView Then
         Dim oListView As System.Windows.Forms.ListView
         oListView = CType(source, System.Windows.Forms.ListView)
         oForm = AppGeneral.gfrmMain.ActiveMdiChild

         Select Case CType(sender, System.Windows.Forms.MenuItem).Index
             Case 0
                 oForm.RemoveFromSelected(False)
             Case 1
                 oForm.RemoveFromSelected(True)
             Case 2
             Case 3
                 oForm.ShowInformation()
             Case 4
                 ' Unlike the Available menu, the count here is taken directly from the ListView's
                 ' items.
                 AppGeneral.ShowMsg(oListView.Items.Count, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, False, Nothing)
         End Select
      End If
   End Sub

   ''' <summary>
   ''' Keys on the Name of the form that holds the menu's source control. For the listed forms it
   ''' switches off the info items of both list menus. It only disables; re-enabling is left to the
   ''' next Popup's enabling loop.
   ''' </summary>
   Private Sub DisableMenuOptions(ByVal sender As Object)
      ' Based on Form Name disable particular List Menu Information Options

      Dim ofrmActive As System.Windows.Forms.Form
      ofrmActive = CType(sender, ContextMenu).SourceControl.FindForm
      Select Case ofrmActive.Name
          Case "frmDE_Time"
              'Here ListView contains map information, disabling "About Map" and "About Selected Map"
              mnu_CtxAvlInfo.Enabled = False
              mnu_CtxSelInfo.Enabled = False
          ' The export and SPT element forms lose both info items, as the time form does.
          Case "frmEXP_Elements", "frmSPT_Elements"
              mnu_CtxAvlInfo.Enabled = False
              mnu_CtxSelInfo.Enabled = False
          Case Else
              'continue all option enabled
      End Select
   End Sub

   ''' <summary>
   ''' Panel 1 shows the date as year.month.day and panel 2 shows the time. Minutes are padded to
   ''' two digits but hours are not, so 9 h 5 min shows as "9:05".
   ''' </summary>
   Private Sub tmrStatusBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusBar.Tick

      AppGeneral.goStatusBar.Panels(1).Text = Format(Date.Now, "yyyy.MM.dd")
      AppGeneral.goStatusBar.Panels(2).Text = Date.Now.Hour.ToString & ":"
      ' IIf evaluates both branches and returns Object, hence the trailing ToString. Minute 5 has
      ' length 1 and becomes "05"; minute 42 stays "42".
      AppGeneral.goStatusBar.Panels(2).Text &= IIf(Date.Now.Minute.ToString.Length = 1, "0" & Date.Now.Minute.ToString, Date.Now.Minute.ToString).ToString

   End Sub

  ''' <summary>
  ''' Copies the summary report's progress position straight into the status bar's progress bar.
  ''' </summary>
  Private Sub DI5_SummaryReport_ProcessAt(ByVal iProcessAt As Integer) Handles oDI5_Report.DI_ProcessAt

    ' This handler implement for Summary report Progress bar 
    AppGeneral.goStatusBar.progressBar.Value = iProcessAt

  End Sub
   ''' <summary>
   ''' Returns True when Save_DT_File returns an object and False when it returns Nothing. A new
   ''' template is saved with an empty location; an opened one is saved back to gsDTOpenFileLoc.
   ''' Both use the .tpl extension.
   ''' </summary>
   Public Function SaveDTApp(Optional ByVal bRemoveTab As Boolean = False) As Boolean
      If AppGeneral.gsCurrentDT_Operation = "NEW" Then
         SaveDTApp = Not (AppGeneral2.Save_DT_File(AppGeneral.gsCurrentDT_DB_File, "", ".tpl") Is Nothing)
         ' A failed save cancels the removal request, so the tab and its file globals stay as they
         ' were.
         If (Not SaveDTApp) And (bRemoveTab = True) Then
            bRemoveTab = False
         End If
      Else
         SaveDTApp = Not (AppGeneral2.Save_DT_File(AppGeneral.gsCurrentDT_DB_File, AppGeneral.gsDTOpenFileLoc, ".tpl") Is Nothing)
         If (Not SaveDTApp) And (bRemoveTab = True) Then
            bRemoveTab = False
         End If
      End If

      ' On a successful save with removal requested, the current file and location are cleared and
      ' then the selected main tab is removed. This relies on the Data Types tab being the
      ' selected one.
      If bRemoveTab Then
         AppGeneral.gsCurrentDT_DB_File = ""
         AppGeneral.gsDTOpenFileLoc = ""
         AppGeneral.gfrmMain.RemoveTabPage(AppGeneral.gfrmMain.TabControlMain.SelectedTab)

      End If

   End Function

#Region "Controls"
#End Region

End Class
