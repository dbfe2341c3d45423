' Handles the main window's Find menu and two launcher links. The Find click reads the name of the
' active MDI child form, passes that form's grid by reference to showFindAndReplace, and assigns
' the result back to the same grid property. For the map-area form it clicks one of that form's
' own menu items instead. showFindAndReplace makes sure the shared find and replace string arrays
' have at least one entry before it opens the FindAndReplace dialog on a grid. Each link handler
' runs a check and then starts an application by its tag string.
#Region " Imports "

Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Utility


Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Queries

#End Region


Partial Public Class frmMain
       Inherits RTLForm

#Region "-- Dont Keep Uncessary Event Procedure  --"

#Region "--  Resource File Management --"

#End Region

#End Region
	
#Region "  Menu Implementation  "

#Region "    File System Menu    "
	
#Region "       Reg and Nation Menu       "
	
#End Region
	
#End Region
	
#Region "-- Insert Menu --"
	
	
#End Region
       
#Region "-- Find Replace Function --"
	'Find And Replace UserDefine
	Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
		
		Dim oObject As Object
		Dim oFormName As String
		
		' With no active MDI child there is nothing to search, and reading its Name below would
		' fail, so the handler returns early.
		If gfrmMain.ActiveMdiChild Is Nothing Then
			Exit Sub
		End If
		
		' Upper-casing the name lets the Case labels match however the form name is cased; a form
		' matching no label is ignored.
		oFormName = gfrmMain.ActiveMdiChild.Name.ToUpper
		
		Select Case oFormName
			
			Case "FRMDT_INDICATOR"
				Dim lfrmIndicator As frmDT_Indicator
				lfrmIndicator = gfrmMain.ActiveMdiChild
				oObject = lfrmIndicator.UltraGridInd
				showFindAndReplace(oObject)
				' The grid goes out ByRef, so this assignment picks up whatever reference
				' showFindAndReplace left in oObject.
				lfrmIndicator.UltraGridInd = oObject
				
			Case "FRMDT_UNIT"
				Dim lfrmUnit As frmDT_Unit
				lfrmUnit = gfrmMain.ActiveMdiChild
				oObject = lfrmUnit.UltraGridUnit
				showFindAndReplace(oObject)
				lfrmUnit.UltraGridUnit = oObject
				
			Case "FRMDT_SG_SEX"
				Dim lfrmSex As frmDT_SG_Sex
				lfrmSex = gfrmMain.ActiveMdiChild
				oObject = lfrmSex.UltraGridSex
				showFindAndReplace(oObject)
				lfrmSex.UltraGridSex = oObject

			Case "FRMDT_SG_OTHERS"
				Dim lfrmOthers As frmDT_SG_Others
				lfrmOthers = gfrmMain.ActiveMdiChild
				oObject = lfrmOthers.UltraGridOthers
				showFindAndReplace(oObject)
				lfrmOthers.UltraGridOthers = oObject
				
			Case "FRMDT_SG_LOCATION"
				Dim lfrmLocation As frmDT_SG_Location
				lfrmLocation = gfrmMain.ActiveMdiChild
				oObject = lfrmLocation.UltraGridLoc
				showFindAndReplace(oObject)
				lfrmLocation.UltraGridLoc = oObject
				
			Case "FRMDL_TRANSLATELANGUAGE"
				Dim lfrmTrans As frmDL_TranslateLanguage
				lfrmTrans = gfrmMain.ActiveMdiChild
				oObject = lfrmTrans.moDL_UltraGrid
				showFindAndReplace(oObject)
				lfrmTrans.moDL_UltraGrid = oObject
				
			Case "FRMMAP_AREA"
				Dim lfrmMapArea As frmMap_Area
				lfrmMapArea = CType(gfrmMain.ActiveMdiChild, frmMap_Area)
				' When no control on the map form has focus, MenuItem1 is clicked and the rest is
				' skipped, because ActiveControl.Name would fail on Nothing.
				If lfrmMapArea.ActiveControl Is Nothing Then
					lfrmMapArea.MenuItem1.PerformClick()
					Exit Sub
				End If
				' Focus on UGMAPAREA itself or on one of its child controls both count as the grid
				' being active and route to the first item of ContextMenu2; any other focus falls
				' back to MenuItem1.
				If lfrmMapArea.ActiveControl.Name.ToUpper = "UGMAPAREA" OrElse lfrmMapArea.ActiveControl.Parent.Name.ToUpper = "UGMAPAREA" Then
					lfrmMapArea.ContextMenu2.MenuItems(0).PerformClick()
				Else
					lfrmMapArea.MenuItem1.PerformClick()
				End If
				
				lfrmMapArea = Nothing
		End Select
		
	End Sub
	
#Region "--  Find Replace Function Implementation --"
	Private Sub showFindAndReplace(ByRef oObject As Object)
		
		Dim lfrmFindAndReplace As FindAndReplace
		
		Try
			Dim lblnListView As Boolean
			
			' Only an UltraGrid opens the dialog; any other object leaves the method without
			' effect.
			If TypeOf oObject Is Infragistics.Win.UltraWinGrid.UltraGrid Then
				' The global arrays are seeded with one empty string when unset, so each holds at
				' least one element before the dialog is created.
				If IsNothing(gsarrFindStrings) Then
					ReDim gsarrFindStrings(0)
					gsarrFindStrings(0) = ""
				End If
				
				If IsNothing(gsarrReplaceStrings) Then
					ReDim gsarrReplaceStrings(0)
					gsarrReplaceStrings(0) = ""
				End If
				
				' The list-view flag is False only for a grid hosted on the translate-language
				' form and True for every other grid.
				If CType(oObject, Infragistics.Win.UltraWinGrid.UltraGrid).FindForm.Name.ToUpper = "FRMDL_TRANSLATELANGUAGE" Then
					lblnListView = False 'because it use below code
				Else
					lblnListView = True
				End If
				
				
				lfrmFindAndReplace = New FindAndReplace(oObject, lblnListView, Nothing)
				lfrmFindAndReplace.StartFindAndReplace()
				' The dialog is disposed once StartFindAndReplace returns; any exception in this
				' block is shown through ShowErrorMessage instead of reaching the menu click.
				lfrmFindAndReplace.Dispose()
			End If
		Catch Excpt As Exception
			ShowErrorMessage(Excpt)
		End Try
		
	End Sub
	
#End Region
	
#End Region
	
#Region "-- Tools Menu --"
	
#Region "--  Options Menu --"
	
#End Region
	
#End Region
	
#Region "-- Help Menu --"
	
#End Region
	
#End Region
	
#Region "-- Switch Tab Application --"
	
	'Selection List Tab Control
       Private Sub LnkSPL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSPL.LinkClicked
           If CheckCurrentSPLOperations() = False Then Exit Sub

           Call RunThisApplication("SPL")
       End Sub

       Private Function CheckCurrentSPLOperations() As Boolean
           ' An SPL tab that is already selected is removed before the SPL application is run
           ' again. The function always returns True, so the caller's exit check never fires.
           If Not (TabControlMain.SelectedTab Is Nothing) Then
               If TabControlMain.SelectedTab.Tag = "SPL" Then
                   RemoveTabPage(TabControlMain.SelectedTab)
               End If
           End If
           Return True
       End Function
#End Region

#Region "-- Open Group Events --"

       Private Sub lnlOG_New_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnlOG_New.LinkClicked
           If CheckCurrentOGOperations() = False Then Exit Sub

           ' The closing flag is cleared before the OG application starts.
           gbOGMainAppClosing = False
           Call RunThisApplication("OG")
       End Sub
#End Region

   End Class
