' Matches source indicator/unit/subgroup (IUS) combinations that failed to match during import to
' existing target IUS records, and records each pairing in the target database. Each time the form
' is activated it localizes captions, fills the unmatched list (LstIUSSelected), sizes columns,
' loads the target list (LstLinking) and refreshes the counts. BtnApply_Click writes the selected
' pairing, appends it to the history list (LstLinkList), then reloads the unmatched list. All data
' access goes through the shared goIMP_ConnectionTarget and goIMP_QueriesTarget. The global flags
' gbExcelorMDB and gbXmlFile choose how a source row is identified and which update query runs.
Option Strict Off
Option Explicit On

Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_DAQuery.Queries
Imports DI5_MessageBox.frmMessage
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Public Class frmIMP_IUSMatch
    Inherits RTLForm

    ''' <summary>
    ''' Mirrors the panels and lists and passes the right-to-left flag to the bars, but only when
    ''' gbRTL is set; otherwise the designer layout is kept.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim iRTL As Integer

        If gbRTL Then
            pnlMain.Mirrored = gbRTL
            pnlList.Mirrored = gbRTL
            If gbRTL Then
                ' The value 1 matches RightToLeft.Yes; Option Strict Off lets the Integer be
                ' assigned to the RightToLeft properties below.
                iRTL = 1
            End If
            lblIUS.RightToLeft = iRTL
            lblIUSList.RightToLeft = iRTL
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL

            uc_DI5_CaptionBar.diprop_RTL = gbRTL

            LstIUSSelected.Mirrored = gbRTL
            PnlCombo.Mirrored = gbRTL
            LstLinking.Mirrored = gbRTL
            LstLinkList.Mirrored = gbRTL
        End If

    End Sub

    ''' <summary>
    ''' Applies the font and the language-file captions to the caption bar, toolbar, navigation bar
    ''' and list headers. Because it is called on every activation, the Static ToolTip is created
    ''' once and then reused instead of a new one being added each time.
    ''' </summary>
    Sub ApplyUserPreferences()
        Dim xmlDoc As Xml.XmlDocument
        Static oToolTip As ToolTip

        Call AppGeneral2.ApplyFont(Me)

        xmlDoc = AppGeneral2.GetLanguageFile("")

        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = AppGeneral2.GetLngStringValue(xmlDoc, "IMP_STEP_6")

        ' Change to language
        Call AppGeneral.SetToolBarText(xmlDoc, Me.DI5_ToolBar1)

        ' Update Navigation bar captions and messages.
        Me.uc_DI5_NavigationBar1.diprop_SetForms = AppGeneral.ArrayFormsName
        Call AppGeneral.SetNavigationBarText(xmlDoc, Me.uc_DI5_NavigationBar1)
        Me.LstIUSSelected.Columns(0).Text = AppGeneral2.GetLngStringValue(xmlDoc, "INDICATOR")
        Me.LstIUSSelected.Columns(1).Text = AppGeneral2.GetLngStringValue(xmlDoc, "UNIT")
        Me.LstIUSSelected.Columns(2).Text = AppGeneral2.GetLngStringValue(xmlDoc, "SUBGROUP")
        Me.LstLinking.Columns(0).Text = AppGeneral2.GetLngStringValue(xmlDoc, "INDICATOR")
        Me.LstLinking.Columns(1).Text = AppGeneral2.GetLngStringValue(xmlDoc, "UNIT")
        Me.LstLinking.Columns(2).Text = AppGeneral2.GetLngStringValue(xmlDoc, "SUBGROUP")
        Me.LstLinkList.Columns(1).Text = AppGeneral2.GetLngStringValue(xmlDoc, "MAP_TO")
        If oToolTip Is Nothing Then oToolTip = New ToolTip
        oToolTip.SetToolTip(Me.BtnApply, AppGeneral2.GetLngStringValue(xmlDoc, "APPLY"))
        ' Apply can only be used while an import is in progress.
        Me.BtnApply.Enabled = AppGeneral.gbIMP_Process
        xmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Splits the space below LstLinking.Top between the two lists, with BtnApply between them.
    ''' Example: panel height 400, button height 24 and LstLinking.Top 30 give iHght 336. Each list
    ''' is then 168 high, the button top is 200 and LstLinkList.Top is 226.
    ''' </summary>
    Private Sub pnlList_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlList.Resize
        Dim iHght As Integer
        iHght = Me.pnlList.Height - Me.BtnApply.Height - Me.LstLinking.Top - 10
        ' Assigning the Double quotient to an Integer property rounds it. An odd iHght such as 337
        ' gives 168.5, which rounds to 168.
        Me.LstLinking.Height = iHght / 2
        Me.BtnApply.Top = Me.LstLinking.Height + Me.LstLinking.Top + 2
        Me.LstLinkList.Height = iHght / 2
        Me.LstLinkList.Top = Me.BtnApply.Top + Me.BtnApply.Height + 2

        ' Adding the AnchorStyles values works as a bitwise OR because each flag is a distinct
        ' bit. Only the lower list is anchored to the bottom, so it alone grows with the form.
        Me.LstLinking.Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Right
        Me.LstLinkList.Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Right + AnchorStyles.Bottom
    End Sub
    ''' <summary>
    ''' Reloads the unmatched source IUS list from the target connection. For a database source,
    ''' each item's Tag holds the indicator, unit and subgroup GIDs joined by "{{~}}", which
    ''' BtnApply_Click splits again. For an Excel source, columns are read by position, the Tag
    ''' stays empty and Apply works from the displayed text.
    ''' </summary>
    Private Sub FillCombo()
        Dim lvItem As ListViewItem
        Dim oDr As OleDb.OleDbDataReader
        Dim sQry As String
        Dim itmIn As ListViewItem
        Me.LstIUSSelected.Items.Clear()
        If gbExcelorMDB Then
            sQry = goIMP_QueriesTarget.IMP_GetIUSfromDB()
            oDr = CType(goIMP_ConnectionTarget.ExecuteReader(sQry, CommandBehavior.Default), OleDb.OleDbDataReader)
            If oDr.HasRows Then
                While oDr.Read
                    lvItem = New ListViewItem
                    lvItem.Tag = oDr("S_I_Gid") & "{{~}}" & oDr("S_U_Gid") & "{{~}}" & oDr("S_SG_Gid")
                    lvItem.Text = oDr("S_I_N")
                    itmIn = Me.LstIUSSelected.Items.Add(lvItem)
                    Me.LstIUSSelected.Items(itmIn.Index).SubItems.Add(oDr("S_U_N"))
                    Me.LstIUSSelected.Items(itmIn.Index).SubItems.Add(oDr("S_SG_N"))
                    itmIn = Nothing
                End While
            End If
            oDr.Close()
        Else
            sQry = goIMP_QueriesTarget.IMP_GetIUSfromExcel()
            oDr = CType(goIMP_ConnectionTarget.ExecuteReader(sQry, CommandBehavior.Default), OleDb.OleDbDataReader)
            If oDr.HasRows Then

                While oDr.Read
                    lvItem = New ListViewItem
                    lvItem.Text = oDr(0)
                    itmIn = Me.LstIUSSelected.Items.Add(lvItem)
                    Me.LstIUSSelected.Items(itmIn.Index).SubItems.Add(oDr(1))
                    Me.LstIUSSelected.Items(itmIn.Index).SubItems.Add(oDr(2))

                    itmIn = Nothing
                End While

            End If
            oDr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads every target IUS into LstLinking, with IUSNId in each item's Tag. That Tag is the
    ''' target id passed to the update queries in BtnApply_Click.
    ''' </summary>
    Private Sub FillList()
        Dim lvItem As ListViewItem
        Dim oDr As OleDb.OleDbDataReader

        Me.LstLinking.Items.Clear()
        oDr = goIMP_ConnectionTarget.ExecuteReader(goIMP_QueriesTarget.Get_IUSInfo_Ids("", LightHeavy.Heavy, "", "Indicator_Name"), CommandBehavior.Default)
        With oDr
            If .HasRows Then

                While oDr.Read
                    lvItem = New ListViewItem
                    lvItem.Tag = oDr("IUSNId")
                    lvItem.Text = oDr("Indicator_Name")
                    Dim itmIn As ListViewItem
                    itmIn = Me.LstLinking.Items.Add(lvItem)
                    Me.LstLinking.Items(itmIn.Index).SubItems.Add(oDr("Unit_Name"))
                    Me.LstLinking.Items(itmIn.Index).SubItems.Add(oDr("Subgroup_Val"))
                    itmIn = Nothing
                End While

            End If
        End With
        oDr.Close()
        oDr = Nothing
    End Sub
    ''' <summary>
    ''' Appends one row to the history list: the selected source as name/unit/subgroup and the
    ''' selected target in the same form. It reads SelectedItems(0) of both lists, so it must run
    ''' before FillCombo clears LstIUSSelected. The list is never cleared here, so rows build up
    ''' while the form stays open.
    ''' </summary>
    Private Sub FillLinkList()
        Dim iMapped As Integer, iMapped1 As Integer
        iMapped = 0
        iMapped1 = 0
        Dim dt As New DataTable
        If gbExcelorMDB Then

            Dim ItmIn As ListViewItem
            ItmIn = Me.LstLinkList.Items.Add(Me.LstIUSSelected.SelectedItems(0).Text & "/" & _
                                       Me.LstIUSSelected.SelectedItems(0).SubItems(1).Text & "/" & _
                                       Me.LstIUSSelected.SelectedItems(0).SubItems(2).Text)
            Me.LstLinkList.Items(ItmIn.Index).SubItems.Add(Me.LstLinking.SelectedItems(0).Text & "/" & _
                                                           Me.LstLinking.SelectedItems(0).SubItems(1).Text & "/" & _
                                                           Me.LstLinking.SelectedItems(0).SubItems(2).Text)


            ItmIn = Nothing
        Else
            If Not gbXmlFile Then
                Dim ItmIn As ListViewItem
                ItmIn = Me.LstLinkList.Items.Add(Me.LstIUSSelected.SelectedItems(0).Text & "/" & _
                                           Me.LstIUSSelected.SelectedItems(0).SubItems(1).Text & "/" & _
                                           Me.LstIUSSelected.SelectedItems(0).SubItems(2).Text)
                Me.LstLinkList.Items(ItmIn.Index).SubItems.Add(Me.LstLinking.SelectedItems(0).Text & "/" & _
                                                               Me.LstLinking.SelectedItems(0).SubItems(1).Text & "/" & _
                                                               Me.LstLinking.SelectedItems(0).SubItems(2).Text)


                ItmIn = Nothing
            Else
                ' For XML sources, empty unit or subgroup parts are left out together with their
                ' slash. For example "Pop", "" and "Total" becomes "Pop/Total".
                Me.LstLinkList.Items.Add(Me.LstIUSSelected.SelectedItems(0).Text & _
                                        IIf(Me.LstIUSSelected.SelectedItems(0).SubItems(1).Text.Length = 0, "", "/" & Me.LstIUSSelected.SelectedItems(0).SubItems(1).Text) & _
                                        IIf(Me.LstIUSSelected.SelectedItems(0).SubItems(2).Text.Length = 0, "", "/" & Me.LstIUSSelected.SelectedItems(0).SubItems(2).Text))
                ' The row just added is the last one, so its index is Count - 1.
                Me.LstLinkList.Items(Me.LstLinkList.Items.Count - 1).SubItems.Add(Me.LstLinking.SelectedItems(0).Text & "/" & _
                                                               Me.LstLinking.SelectedItems(0).SubItems(1).Text & "/" & _
                                                               Me.LstLinking.SelectedItems(0).SubItems(2).Text)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the rows returned by IUSMapped(True) and inserts one record per row. Quotes are
    ''' removed from the first three columns, -1 and blank strings fill the other arguments, and the
    ''' fourth column is passed through as the last argument.
    ''' </summary>
    Private Sub FillIUSinData()
        Dim dr As DataRow
        Dim IUSDataTable As DataTable
        IUSDataTable = goIMP_ConnectionTarget.ExecuteDataset(goIMP_QueriesTarget.IUSMapped(True)).Tables(0)
        For Each dr In IUSDataTable.Rows

            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.Import_Save_Data(QueryType.Insert, _
                                                                      RemoveQuotes(dr(0)), _
                                                                      RemoveQuotes(dr(1)), _
                                                                      RemoveQuotes(dr(2)), _
                                                                      -1, -1, -1, "", "", "", "", "", "", "", "", "", dr(3)))
        Next
    End Sub
    ''' <summary>
    ''' Gives the first two columns a third of the panel width each and makes the third column 10
    ''' pixels narrower than the second. For example, a 600-wide panel gives 200, 200 and 190.
    ''' </summary>
    Private Sub FormatList()
        If Me.LstLinking.Columns.Count > 0 Then
            Me.LstLinking.Columns(0).Width = Me.pnlList.Width / 3
            Me.LstLinking.Columns(1).Width = Me.pnlList.Width / 3
            Me.LstLinking.Columns(2).Width = Me.LstLinking.Columns(1).Width - 10
        End If

        If Me.LstIUSSelected.Columns.Count > 0 Then
            Me.LstIUSSelected.Columns(0).Width = Me.pnlSelectIUS.Width / 3
            Me.LstIUSSelected.Columns(1).Width = Me.pnlSelectIUS.Width / 3
            Me.LstIUSSelected.Columns(2).Width = Me.LstIUSSelected.Columns(1).Width - 10
        End If

        If Me.LstLinkList.Columns.Count > 0 Then
            ' The second history column is sized from the first, minus 10.
            Me.LstLinkList.Columns(1).Width = Me.LstLinkList.Columns(0).Width - 10
        End If
    End Sub
    ''' <summary>
    ''' Adds the current item counts to the captions, for example "(5)" after the localized text. It
    ''' must be called after any list reload, or the counts go stale.
    ''' </summary>
    Private Sub setCount()
        Dim xmlDoc As Xml.XmlDocument
        xmlDoc = AppGeneral2.GetLanguageFile("")
        Me.lblIUS.Text = AppGeneral2.GetLngStringValue(xmlDoc, "UNMATCHED_IUS") & _
              " (" & CStr(Me.LstIUSSelected.Items.Count) & ")"
        Me.lblIUSList.Text = AppGeneral2.GetLngStringValue(xmlDoc, "MAP_TO") & _
              " (" & CStr(Me.LstLinking.Items.Count) & ")"
        Me.LstLinkList.Columns(0).Text = AppGeneral2.GetLngStringValue(xmlDoc, "UNMATCHED_IUS") & _
              " (" & CStr(Me.LstLinkList.Items.Count) & ")"
        xmlDoc = Nothing
    End Sub
    ''' <summary>
    ''' Runs on every activation, so the lists are rebuilt each time the user returns to this step.
    ''' Finish is always turned off here.
    ''' </summary>
    Private Sub frmIMP_IUSMatch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Me.Refresh()

        Me.Cursor = Cursors.WaitCursor

        Call ApplyUserPreferences()
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(ButtonType.FINISH_BUTTON) = False

        If gbIMP_Process Then
            Call disableAllToolBarButtons(Me.DI5_ToolBar1)


            Call FillCombo()
            ' With no unmatched rows, the target list is emptied and formatting and loading are
            ' skipped. The counts are still updated so they show zero.
            If Me.LstIUSSelected.Items.Count = 0 Then
                Me.LstLinking.Items.Clear()
                Call setCount()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Call FormatList()
            Call FillList()
            Call setCount()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' When gbPiSP2 is set, the mapping XML file is written before moving to the next step, so the
    ''' next form sees the saved mappings.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Find the form which has to be shown next.
        If gbPiSP2 Then
            clsImpMapping.CreateIMPMappingXMLFile(gsIMPMappingFile)
        End If
        Call FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Only a Yes answer exits; No and Cancel both leave the form open.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        ' Are you sure you want to exit.
        If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNoCancel, True, Nothing) = Msg_Buttons.Yes Then
            CancelApplication()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        ' Find the form which has to be shown Previous.
        Call FindAndDisplayThisAppForm(GetNavigationForm(ArrayFormsName, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    ''' <summary>
    ''' Jumps straight to the form named by the navigation bar.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        Call FindAndDisplayThisAppForm(sFormName)
    End Sub

    ''' <summary>
    ''' Needs one item selected in each list; otherwise it returns without changing anything.
    ''' </summary>
    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        Dim IndUnitSub() As String
        ReDim IndUnitSub(2)
        If Me.LstIUSSelected.SelectedItems.Count = 0 Then Exit Sub
        If Me.LstLinking.SelectedItems.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If gbExcelorMDB Then
            ' Split replaces the three-element array from the ReDim with the GIDs stored in the
            ' Tag by FillCombo.
            IndUnitSub = Split(Me.LstIUSSelected.SelectedItems(0).Tag, "{{~}}")
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.IMP_Update_IUS_Unmatched _
                                                   (IndUnitSub(0), IndUnitSub(1), IndUnitSub(2), _
                                                    Me.LstLinking.SelectedItems(0).Tag))
        Else
            ' Non-database sources have no GIDs, so the displayed texts with quotes removed
            ' identify the source row, and FillIUSinData then inserts the mapped rows.
            IndUnitSub(0) = RemoveQuotes(Me.LstIUSSelected.SelectedItems(0).Text)
            IndUnitSub(1) = RemoveQuotes(Me.LstIUSSelected.SelectedItems(0).SubItems(1).Text)
            IndUnitSub(2) = RemoveQuotes(Me.LstIUSSelected.SelectedItems(0).SubItems(2).Text)
            goIMP_ConnectionTarget.ExecuteNonQuery(goIMP_QueriesTarget.UpdateIusMMAP _
                                                   (IndUnitSub(0), IndUnitSub(1), IndUnitSub(2), _
                                                    Me.LstLinking.SelectedItems(0).Tag))
            Call FillIUSinData()
        End If

        ' The history row is added first because it still needs the selections that FillCombo's
        ' reload clears.
        Call FillLinkList()
        Call FillCombo()
        Call setCount()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' One handler serves both the target list and the unmatched list, sorting whichever list
    ''' raised the event by the clicked column.
    ''' </summary>
    Private Sub LstLinking_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinking.ColumnClick, LstIUSSelected.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    Private Sub LstLinkList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstLinkList.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

    Private Sub frmIMP_IUSMatch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
End Class
