' Links areas from imported data to areas in the target database during one step of an import
' wizard. On load, FillCombo lists the areas returned by the target's unlinked-combo query in
' LstUnmatchedArea, and FillList lists the candidate target areas in LstLinking. ImportAreaByID
' then links rows automatically by equal Area ID, and when gbPiSP2 is set, ImportAreaMapping also
' replays links saved in clsImpMapping. The user can link more by hand, one selected row per list,
' with BtnApply, and each link is recorded in LstLinkList. The gbExcelorMDB flag selects the query
' set: one branch runs only UpdateStatus, and the other also runs LinkIndicator and
' UpdateDataArea.
Imports GaltaRio.Lib.DI_LibDAL.Queries.Access
Imports GaltaRio.Lib.DI_LibDAL.Queries.SqlServer
Imports System.Data.SqlClient
Imports GaltaRio.Lib.DI_LibRTL.UIUtility
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System
Imports DI5_MessageBox
Imports GaltaRio.Lib.DI_LibRTL
Imports GaltaRio.Lib.DI_LibRTL.Generic
Imports GaltaRio.Lib.DI_LibRTL.File
Imports DI5_CaptionBar
Imports Microsoft.Office.Interop.Excel
Imports GaltaRio.Lib.DI_LibRTL.Data

Public Class frmIMP_AreaMatch
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    ''' <summary>
    ''' Applies right-to-left layout only when gbRTL is set; otherwise the designer's layout is left
    ''' unchanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim iRTLValue As Integer
        If gbRTL = True Then
            Me.pnlMain.Mirrored = gbRTL
            ' Inside this branch gbRTL is already True, so iRTLValue becomes 1, the value of
            ' RightToLeft.Yes, which is then applied to both labels.
            If gbRTL = True Then iRTLValue = 1
            Me.lblArea.RightToLeft = iRTLValue
            Me.lblAreaList.RightToLeft = iRTLValue
            Me.DI5_ToolBar1.diprop_RTL = gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Me.PnlCombo.Mirrored = gbRTL
            Me.LstLinking.Mirrored = gbRTL
            Me.LstLinkList.Mirrored = gbRTL
            Me.LstUnmatchedArea.Mirrored = gbRTL
        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation. It reloads the language document and resets all static captions,
    ''' and it enables Apply only while gbIMP_Process is set. The first LstLinkList header is left
    ''' to SetCount because that header includes a row count.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim objXmlDocument As XmlDocument
        objXmlDocument = GetLanguageFile("")

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(objXmlDocument, "IMP_STEP_7")
        SetToolBarText(objXmlDocument, Me.DI5_ToolBar1)
        uc_DI5_NavigationBar1.diprop_SetForms = ArrayFormsName
        SetNavigationBarText(objXmlDocument, uc_DI5_NavigationBar1)
        LstUnmatchedArea.Columns.Item(0).Text = GetLngStringValue(objXmlDocument, "AREA")
        LstUnmatchedArea.Columns.Item(1).Text = GetLngStringValue(objXmlDocument, "AREA_ID")
        LstUnmatchedArea.Columns.Item(2).Text = GetLngStringValue(objXmlDocument, "LEVEL")
        LstLinking.Columns.Item(0).Text = GetLngStringValue(objXmlDocument, "AREA")
        LstLinking.Columns.Item(1).Text = GetLngStringValue(objXmlDocument, "AREA_ID")
        LstLinking.Columns.Item(2).Text = GetLngStringValue(objXmlDocument, "LEVEL")
        LstLinkList.Columns.Item(1).Text = GetLngStringValue(objXmlDocument, "MAP_TO")
        BtnApply.Enabled = gbIMP_Process
        ' A Static local lives as long as this form instance, so repeated activations reuse one
        ' ToolTip instead of creating a new one each time.
        Static ToolTip1 As New ToolTip
        ToolTip1.SetToolTip(BtnApply, GetLngStringValue(objXmlDocument, "APPLY"))
        objXmlDocument = Nothing
    End Sub

    ''' <summary>
    ''' Re-applying here refreshes captions and the Apply state whenever the user returns to this
    ''' step from another wizard form.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Activated(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
    End Sub

    ''' <summary>
    ''' FillCombo must run first, because the size of LstUnmatchedArea decides whether the candidate
    ''' list is loaded and the automatic passes run. ImportAreaByID runs before ImportAreaMapping,
    ''' and each pass ends with FillCombo, so the mapping pass only sees the rows the ID pass left
    ''' in the reloaded list.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        ' Toolbar buttons stay disabled for this step; only the navigation bar and Apply act on
        ' the form.
        disableAllToolBarButtons(DI5_ToolBar1)
        FillCombo()
        If gbPiSP2 Then
            ' This runs before ImportAreaMapping, which reads the mapping data held in
            ' clsImpMapping.
            clsImpMapping.CheckAndCreateImpMappedFile(gsIMPMappingFile)
        End If
        If LstUnmatchedArea.Items.Count > 0 Then
            FillList()
            ImportAreaByID()
            If gbPiSP2 Then
                ImportAreaMapping()
            End If
        End If
        FormatList()
        Me.SetCount()
        Me.Cursor = Cursors.Default
        uc_DI5_NavigationBar1.diprop_EnableButton(4) = False
    End Sub

    ''' <summary>
    ''' The mapping XML is written before leaving, so both Next and the form selector save it when
    ''' gbPiSP2 is set; Previous does not.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "NEXT"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim objReturn As DI5_MessageBox.frmMessage.Msg_Buttons
        ' Only a Yes answer ends the application; any other answer leaves the wizard open on this
        ' form.
        objReturn = ShowMsg(AppGeneral.MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing)
        If objReturn = frmMessage.Msg_Buttons.Yes Then
            CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        FindAndDisplayThisAppForm(sFormName)

    End Sub

    ''' <summary>
    ''' Needs at least one selected row in each list, and it uses only the first selected row of
    ''' each. The updates run before the lists are refreshed. FillLinkList must come before
    ''' FillCombo, because FillCombo clears LstUnmatchedArea and its selection, which FillLinkList
    ''' reads.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnApply.Click

        If LstUnmatchedArea.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If LstLinking.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        If gbExcelorMDB Then
            If gbPiSP2 Then
                Dim sAreaId As String
                Dim sAreaName As String
                Dim sAreaGID As String
                Dim sArea_ID As String
                Dim sUnmatchedAreaName As String

                sAreaId = RemoveQuotes(LstLinking.SelectedItems(0).SubItems(1).Text)
                sAreaName = RemoveQuotes(LstLinking.SelectedItems(0).Text)

                sAreaGID = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text)
                ' The Tag of an unmatched row is its Area_GId (set in FillCombo), so sArea_ID
                ' holds that value, while sAreaGID holds the row's Area_Id column text.
                sArea_ID = CStr(LstUnmatchedArea.SelectedItems(0).Tag)

                sUnmatchedAreaName = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text)
                clsImpMapping.InsertArea_Mapping(sAreaName, sAreaId, sAreaGID, sUnmatchedAreaName, sArea_ID)
            End If
            ' The key is the unmatched row's Area_Id text, and the target value is the LstLinking
            ' Tag, which FillList sets to Area_NId.
            goIMP_ConnectionTarget.ExecuteNonQuery(CStr(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), LstLinking.SelectedItems(0).Tag, False)))
        Else
            If gbPiSP2 Then
                Dim sAreaId As String
                Dim sAreaName As String
                Dim sAreaGID As String
                Dim sArea_ID As String
                Dim sUnmatchedAreaName As String

                sAreaId = RemoveQuotes(LstLinking.SelectedItems(0).SubItems(1).Text)
                sAreaName = RemoveQuotes(LstLinking.SelectedItems(0).Text)

                sAreaGID = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text)
                ' In this branch no Tag is passed to the mapping; the fifth argument is empty.
                sArea_ID = ""

                sUnmatchedAreaName = RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text)
                clsImpMapping.InsertArea_Mapping(sAreaName, sAreaId, sAreaGID, sUnmatchedAreaName, sArea_ID)
            End If
            ' Non-gbExcelorMDB flow: it sets the link indicator by the unmatched area's name,
            ' updates the status by its Area_Id against the target area's name, and then
            ' FillAreainData updates the data rows with the target NId.
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).Text), LstLinking.SelectedItems(0).Tag, False))
            goIMP_ConnectionTarget.ExecuteNonQuery(CStr(goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), RemoveQuotes(LstLinking.SelectedItems(0).Text), False)))
            FillAreainData()
        End If
        FillLinkList()
        FillCombo()
        SetCount()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Column widths depend on panel widths, so each panel resize recomputes them.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlList.Resize

        FormatList()
    End Sub

    Private Sub pnnLnkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnnLnkList.Resize
        FormatList()
    End Sub

    ''' <summary>
    ''' One handler sorts whichever of the three lists raised the click, using the clicked column.
    ''' </summary>
    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick, LstLinking.ColumnClick, LstUnmatchedArea.ColumnClick

        ApplyColumnSort(CType(sender, ListView), e.Column)

    End Sub

    ''' <summary>
    ''' Splits the height left after the link list and the Apply button. Example: pnlMain 600,
    ''' pnnLnkList 200, BtnApply 30 gives 600 - 240 = 360, so PnlCombo gets 180. Then, with
    ''' lblAreaList 20, 360 - 180 - 20 - 10 = 150 goes to PnlUnmatchedArea, and 154 goes to pnlList.
    ''' An odd remainder such as 361 / 2 = 180.5 is rounded to even on the implicit conversion,
    ''' which gives 180.
    ''' </summary>
    Private Sub frmIMP_AreaMatch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim iHeight As Integer
        iHeight = pnlMain.Height - (pnnLnkList.Height + BtnApply.Height + 10)
        PnlCombo.Height = iHeight / 2
        iHeight = iHeight - PnlCombo.Height - lblAreaList.Height - 10
        PnlUnmatchedArea.Height = iHeight
        pnlList.Height = iHeight + 4
    End Sub


    ''' <summary>
    ''' Replays saved links. For each unmatched row it finds a saved mapping whose Unmatched_Area_ID
    ''' equals the row's Area_Id text. It then looks up that mapping's Area_ID in mdvAvailArea, the
    ''' view FillList loaded from the same unlinked-target query. Only when both lookups succeed
    ''' does it add a LstLinkList row and run the update queries with the target Area_NID. Rows with
    ''' no saved mapping, or whose mapped area is not in the view, are left for manual linking.
    ''' </summary>
    Private Sub ImportAreaMapping()
        Dim sArea_ID_Mapped As String
        Dim sArea_GID As String
        Dim sArea_ID As String
        Dim sArea_NID As String
        Dim SUnMatchedArea_ID As String = "Unmatched_Area_ID"
        Dim drFound() As DataRow
        Dim objListItem As ListViewItem
        Dim objLinkItem As ListViewItem
        Dim sLevel As String
        Dim sAreaName As String
        Dim sUnMatchedAreaName As String
        Dim sSubItemName As String
        Dim sSubItemLevel As String
        Try
            sArea_ID = ""
            For Each objListItem In LstUnmatchedArea.Items
                sUnMatchedAreaName = RemoveQuotes(objListItem.SubItems(1).Text)
                sArea_NID = objListItem.Tag.ToString()
                sSubItemName = RemoveQuotes(objListItem.Text)
                sSubItemLevel = objListItem.SubItems(2).Text
                ' The value is a DataTable.Select expression literal, so the text goes through
                ' RemoveQuotes before it is placed between the single quotes.
                drFound = clsImpMapping.mdtbMappedArea.Select(SUnMatchedArea_ID & " ='" & RemoveQuotes(sUnMatchedAreaName) & "'")
                If drFound.Length > 0 Then
                    sArea_ID_Mapped = ""
                    sArea_ID = drFound(0)("Area_ID").ToString()
                    sArea_GID = drFound(0)("Area_GID").ToString()

                    'select the corresponding acceptable value from Available List and fetch NId and Display 
                    'value
                    clsImpMapping.mdvAvailArea.RowFilter = ""
                    clsImpMapping.mdvAvailArea.RowFilter = "Area_ID='" & sArea_ID & "'"
                    If clsImpMapping.mdvAvailArea.Count > 0 Then

                        'Get orignial Areanid and display value for mapped metadata item
                        sArea_ID_Mapped = CStr(clsImpMapping.mdvAvailArea(0)("Area_NID"))
                        sAreaName = CStr(clsImpMapping.mdvAvailArea(0)("Area_Name"))
                        sLevel = CStr(clsImpMapping.mdvAvailArea(0)("Area_Level"))
                        objLinkItem = LstLinkList.Items.Add(sSubItemName & " / " & sUnMatchedAreaName & " / " & sSubItemLevel)
                        LstLinkList.Items(objLinkItem.Index).SubItems. _
                            Add(sAreaName & " / " & sArea_ID & " / " & sLevel)
                        objLinkItem = Nothing

                        If gbExcelorMDB Then
                            goIMP_ConnectionTarget.ExecuteNonQuery((goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(sUnMatchedAreaName), sArea_ID_Mapped, False)))
                        Else
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(sSubItemName), sArea_ID_Mapped, False))

                            goIMP_ConnectionTarget.ExecuteNonQuery((goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(sUnMatchedAreaName), RemoveQuotes(sAreaName), False)))
                            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(sUnMatchedAreaName), sArea_ID_Mapped))
                        End If

                    End If
                End If
            Next
            ' The filter is removed after the loop, so later users of the shared view see every
            ' row.
            clsImpMapping.mdvAvailArea.RowFilter = ""

        Catch ex As Exception
            ' An exception ends the loop at the failing row. Updates already executed for earlier
            ' rows remain, and FillCombo and SetCount below still run because they are outside the
            ' Try.
            ShowErrorMessage(ex)
        Finally
        End Try
        FillCombo()
        SetCount()

    End Sub

    ''' <summary>
    ''' Links each unmatched row to a target area whose Area_ID equals the row's Area_Id text, using
    ''' the first match in a freshly queried view. Unlike ImportAreaMapping, it adds nothing to
    ''' LstLinkList. Its effect shows only when FillCombo reloads LstUnmatchedArea at the end.
    ''' </summary>
    Private Sub ImportAreaByID()
        Dim sAreaNID As String
        Dim sAreaName As String
        Dim sAreaLevel As String
        Dim sAreaGID As String
        Dim sArea_ID As String
        Dim objDvAreaTarget As New DataView
        Dim SUnMatchedArea_ID As String = "Unmatched_Area_ID"
        Try
            objDvAreaTarget = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("AREA"))
            For Each objListItem As ListViewItem In LstUnmatchedArea.Items
                ' 1. foreach item in unmatchedarea list check if sarea_id exists in datayvTarget
                sArea_ID = RemoveQuotes(objListItem.SubItems(1).Text)
                sAreaGID = objListItem.Tag.ToString()
                sAreaName = RemoveQuotes(objListItem.Text)
                sAreaLevel = objListItem.SubItems(2).Text

                objDvAreaTarget.RowFilter = ""
                ' The filter value comes from the list row after RemoveQuotes, and it is placed
                ' between single quotes in the DataView expression.
                objDvAreaTarget.RowFilter = "Area_ID='" & sArea_ID & "'"
                If objDvAreaTarget.Count > 0 Then

                    sAreaNID = CStr(objDvAreaTarget(0)("Area_NID"))

                    If gbExcelorMDB Then
                        goIMP_ConnectionTarget.ExecuteNonQuery((goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(sArea_ID), sAreaNID, _
                                False)))
                    Else
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.LinkIndicator("AREA", RemoveQuotes(sAreaName), sAreaNID, False))
                        goIMP_ConnectionTarget.ExecuteNonQuery((goIMP_QueriesTarget.UpdateStatus("AREA", RemoveQuotes(sArea_ID), RemoveQuotes(CStr(objDvAreaTarget(0)("Area_Name"))), False)))
                        goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(sArea_ID), sAreaNID))
                    End If
                End If
            Next
            objDvAreaTarget.RowFilter = ""
        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            ' The local view is disposed whether or not the loop failed; mdvAvailArea is a
            ' separate view and is not touched.
            If Not IsNothing(objDvAreaTarget) Then
                objDvAreaTarget.Dispose()
                objDvAreaTarget = Nothing
            End If
        End Try
        If LstUnmatchedArea.Items.Count = 0 Then
            LstLinking.Items.Clear()
        End If
        FillCombo()
        SetCount()
    End Sub

    ''' <summary>
    ''' Must run after every list change. Example: 5 unmatched rows give "&lt;UNMATCHED_AREA
    ''' text&gt; (5)". The same pattern applies to LstLinking and to the first LstLinkList header.
    ''' </summary>
    Private Sub SetCount()
        Dim objLanguageDoc As XmlDocument
        objLanguageDoc = GetLanguageFile("")
        lblArea.Text = GetLngStringValue(objLanguageDoc, "UNMATCHED_AREA") & " (" & _
                                         LstUnmatchedArea.Items.Count & ")"
        lblAreaList.Text = GetLngStringValue(objLanguageDoc, "MAP_TO") & " (" & _
                                        LstLinking.Items.Count & ")"
        LstLinkList.Columns.Item(0).Text = GetLngStringValue(objLanguageDoc, "UNMATCHED_AREA") & _
                                        " (" & LstLinkList.Items.Count & ")"
        objLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Example: a pnlList 300 pixels wide gives LstLinking columns of 100, 100 and 95. Each guard
    ''' skips a list that has no columns yet.
    ''' </summary>
    Private Sub FormatList()
        If LstLinking.Columns.Count > 0 Then
            LstLinking.Columns(0).Width = pnlList.Width / 3
            LstLinking.Columns(1).Width = pnlList.Width / 3
            LstLinking.Columns(2).Width = LstLinking.Columns(1).Width - 5
        End If
        If LstLinkList.Columns.Count > 0 Then
            LstLinkList.Columns.Item(0).Width = (pnnLnkList.Width / 2)
            LstLinkList.Columns.Item(1).Width = LstLinkList.Columns.Item(0).Width - 5
        End If
        If LstUnmatchedArea.Columns.Count > 0 Then
            LstUnmatchedArea.Columns.Item(0).Width = (PnlUnmatchedArea.Width / 3)
            LstUnmatchedArea.Columns.Item(1).Width = (PnlUnmatchedArea.Width / 3)
            LstUnmatchedArea.Columns.Item(2).Width = LstUnmatchedArea.Columns.Item(1).Width - 5
        End If
    End Sub

    Private Sub SetlistCaption()
        Dim objLanguageDoc As XmlDocument
        If LstLinking.Columns.Count <= 0 Then Exit Sub
        objLanguageDoc = GetLanguageFile("")
        LstLinking.Columns.Item(0).Text = GetLngStringValue(objLanguageDoc, "AREA")
        LstLinkList.Columns.Item(0).Text = GetLngStringValue(objLanguageDoc, "LINKEDLIST")

        objLanguageDoc = Nothing
    End Sub

    ''' <summary>
    ''' Reloads LstLinking from the unlinked-target query. Tag is Area_NId, the text is Area_Name,
    ''' and the subitems are Area_Id and Area_Level. When gbPiSP2 is set, the same query is also run
    ''' into a new clsImpMapping.mdvAvailArea after the old view is disposed; ImportAreaMapping
    ''' filters that view.
    ''' </summary>
    Private Sub FillList()
        Dim objListItem As ListViewItem
        Dim objAddedItem As ListViewItem
        Dim dr As OleDb.OleDbDataReader
        'Fill List in ToBeLinkedData
        LstLinking.Items.Clear()
        If gbPiSP2 Then
            If Not IsNothing(clsImpMapping.mdvAvailArea) Then
                clsImpMapping.mdvAvailArea.Dispose()
                clsImpMapping.mdvAvailArea = Nothing
            End If
            clsImpMapping.mdvAvailArea = goIMP_ConnectionTarget.ExtractDataView(goIMP_QueriesTarget.getUnlinkedTarget("AREA"))
        End If
        ' The cast requires the connection to return an OLE DB reader; any other reader type
        ' throws InvalidCastException here.
        dr = CType(goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.getUnlinkedTarget("AREA"), CommandBehavior.Default), OleDb.OleDbDataReader)
        With dr
            If .HasRows Then
                Do While .Read
                    objListItem = New ListViewItem
                    objListItem.Tag = .Item("Area_NId")
                    objListItem.Text = CStr(.Item("Area_Name"))
                    objAddedItem = LstLinking.Items.Add(objListItem)
                    LstLinking.Items(objAddedItem.Index).SubItems.Add(dr("Area_Id"))
                    LstLinking.Items(objAddedItem.Index).SubItems.Add(dr("Area_Level"))
                    objAddedItem = Nothing
                Loop
            End If
            ' The reader is closed even when it returned no rows.
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Clears and reloads LstUnmatchedArea from getUnlinkedTargetCombo("AREA", 0). Tag is Area_GId,
    ''' and null Area_Id or Area_Level values show as empty text. Clearing drops the current
    ''' selection, so callers that need the selection must read it first.
    ''' </summary>
    Private Sub FillCombo()
        Dim objListItem As ListViewItem
        Dim objAddedItem As ListViewItem
        Dim dr As OleDb.OleDbDataReader
        Dim strQuery As String
        LstUnmatchedArea.Items.Clear()
        strQuery = goIMP_QueriesTarget.getUnlinkedTargetCombo("AREA", 0)
        dr = CType(goIMP_ConnectionTarget.ExecuteReader(strQuery, CommandBehavior.Default), OleDb.OleDbDataReader)
        With dr
            If .HasRows Then
                Do While .Read
                    objListItem = New ListViewItem
                    objListItem.Tag = .Item("Area_GId")
                    objListItem.Text = CStr(.Item("Area_Name"))
                    objAddedItem = LstUnmatchedArea.Items.Add(objListItem)
                    LstUnmatchedArea.Items(objAddedItem.Index).SubItems.Add(IIf(IsDBNull(dr("Area_Id")), "", dr("Area_Id")))
                    LstUnmatchedArea.Items(objAddedItem.Index).SubItems.Add(IIf(IsDBNull(dr("Area_Level")), "", dr("Area_Level")))
                    objAddedItem = Nothing
                Loop
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Appends one link row: column 0 is "name / id / level" of the selected unmatched row, for
    ''' example "North / N01 / 2", and column 1 is the same for the selected target row. Both
    ''' branches build the same text. It needs a selection in both lists, which BtnApply checks
    ''' before calling it.
    ''' </summary>
    Private Sub FillLinkList()
        Dim objListItem As ListViewItem
        If gbExcelorMDB Then
            objListItem = LstLinkList.Items.Add(LstUnmatchedArea.SelectedItems(0).Text & " / " & _
                                  LstUnmatchedArea.SelectedItems(0).SubItems(1).Text & " / " & _
                                  LstUnmatchedArea.SelectedItems(0).SubItems(2).Text)
            LstLinkList.Items(objListItem.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & _
                                                                        " / " & _
                                                                        LstLinking.SelectedItems(0).SubItems(1).Text & " / " & _
                                                                        LstLinking.SelectedItems(0).SubItems(2).Text)
            objListItem = Nothing
        Else
            objListItem = LstLinkList.Items.Add(LstUnmatchedArea.SelectedItems(0).Text & " / " & _
                                LstUnmatchedArea.SelectedItems(0).SubItems(1).Text & " / " & _
                                  LstUnmatchedArea.SelectedItems(0).SubItems(2).Text)
            LstLinkList.Items(objListItem.Index).SubItems.Add(LstLinking.SelectedItems(0).Text & _
                                                                        " / " & _
                                                                        LstLinking.SelectedItems(0).SubItems(1).Text & " / " & _
                                                                        LstLinking.SelectedItems(0).SubItems(2).Text)
            objListItem = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets the target NId (LstLinking Tag) for data rows keyed by the unmatched row's Area_Id
    ''' text. It is used only in the non-gbExcelorMDB branch of Apply, matching the UpdateDataArea
    ''' calls in the two automatic passes.
    ''' </summary>
    Private Sub FillAreainData()
        goIMP_ConnectionTarget.ExecuteNonQuery((goIMP_QueriesTarget.UpdateDataArea(RemoveQuotes(LstUnmatchedArea.SelectedItems(0).SubItems(1).Text), LstLinking.SelectedItems(0).Tag)))
    End Sub

    Private Sub uc_DI5_CaptionBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uc_DI5_CaptionBar.Load

    End Sub
End Class
