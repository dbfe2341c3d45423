Imports DI5_DB
Imports DI5_ToolBar

Public Class frmDT_AreaNames

#Region " Class Level declarations "

    ' Page level Variable to hold the current operation for
    ' the form. We are either adding a new Area,
    ' updating an existing one, displaying dummy data if
    ' there are no Area, or unknown.
    Private Const NEW_ITEM_NID As Integer = -99
    Private mePgOperation As PgOperation = frmDT_AreaNames.PgOperation.ADD
    Private moToolTip As ToolTip
    Dim oToolTip As ToolTip
    Private miSelNodeId As Integer = -1 'Record source for tree - autonumber


    Private msSelAreaId As String = "" ' Holds the currently selected trv node's ID 

    Private msSelBlock As String = ""
    Private msSelGId As String = ""
    Private msSelGlobal As String = ""

    Private msArea As String
    Private msAreaId As String
    Private msAreaName As String
    Private mLevelText As String = ""
    Private miMaxLevels As Integer
    Private imgList As ImageList
    Private moDA_SrcQueries As DI5_DAQuery.Queries

#End Region


#Region " Windows Form Designer generated code     "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' Check for right To left cultures, like Arabic
        If gbRTL Then
            ' Set right to left
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            Dim e As Integer
            If gbRTL Then
                e = 1
            Else
                e = 0
            End If

            panelMain.Mirrored = gbRTL
            panelCreateArea.Mirrored = gbRTL

            txtAreaID.RightToLeft = e
            txtAreaName.RightToLeft = e

            lstVWAreas.Mirrored = gbRTL
            trvAreas.Mirrored = gbRTL

            uc_DI5_CaptionBar.diprop_RTL = gbRTL
            Splitter1.Mirrored = gbRTL
            Splitter2.Mirrored = gbRTL

        End If

    End Sub

#End Region

#Region "Private Functions"


    Private Sub frmDT_AreaNames_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ApplyUserPreferences()


        SetListView(lstVWAreas)

        ' By default the form is rendered to 'Add' mode.
        mePgOperation = frmDT_AreaNames.PgOperation.ADD

        ' Disable Cut,copy,paste as we are in add mode

        ' Set button images whenever the form gets focus
        ' This is to handle when the user changes CO or Application theme.
        With DI5_ToolBar1
            .diMet_ButtonsEnable(clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsShow(clsButton.ButtonTypes.GA_BUTTON_CUT, True)
            .diMet_LoadToolBarButtons()
        End With


        ' Do not try to retrieve records if the list is empty.
        ' this will keep the proper dummy data instead of weird
        ' binding errors.
        trvAreas.Nodes.Clear()
        If gbPiSP2 Then
            imgList = New ImageList

            imgList.Images.Clear()
            imgList.Images.Add(gfrmMain.imgList16X16.Images(14))
            trvAreas.ImageList = imgList
        End If
        FillTree(Nothing)


        '
        ' Apply Bottom line
        '
        SetControlGradientEffect(pnlToolBarBottom, DE_Module.GRAD_EffectFor.BOTTOM_LINE1, Nothing)

        ' set splitter coordinates
        SetSplitters(Me)
        If gbPiSP2 Then
            btnDelete.Image = gfrmMain.imgList16X16.Images(13)

            ResizeControls(False)
        Else
            HideControls()
        End If


    End Sub


    Private Sub frmDT_AreaNames_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Increase the text limit of Area name and ID
        Dim sKey1 As String = "Area_Name"
        Dim sKey2 As String = "Area_ID"

        If DbColumnInfoFactory.DbColumns.ContainsKey(sKey1) Then
            txtAreaName.MaxLength = CInt(DbColumnInfoFactory.DbColumns(sKey1).ColumnSize) - 1
        End If

        If DbColumnInfoFactory.DbColumns.ContainsKey(sKey2) Then
            txtAreaID.MaxLength = CInt(DbColumnInfoFactory.DbColumns(sKey2).ColumnSize) - 1
        End If

    End Sub


    Private Sub frmDT_AreaNames_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetListColumnWidth(lstVWAreas)
    End Sub


    Private Sub cmdAddUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAddUpdate.Click
        ' Add a record to the database, containing the information in
        ' the form.
        ' Re-load the form records.

        If trvAreas.SelectedNode Is Nothing Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return
        End If

        If gbPiSP2 Then
            If trvAreas.SelectedNode.ForeColor.Equals(goGlobalColor) Then
                UpdateImages(miSelNodeId)
                Return
            End If
        End If

        AddUpdateAreas(txtAreaName.Text, txtAreaID.Text)

        CreateDefaultAreaLevels()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub trvAreas_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAreas.AfterSelect
        Me.Cursor = Cursors.WaitCursor
        RemoveNewItems()
        FillTree(e.Node)
        FillAreaListView(e.Node.Tag)
        SetUpdateMode()

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub trvAreas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvAreas.KeyDown
        If e.KeyCode = Keys.Delete Then
            SetDelete()
        End If

        If e.KeyCode = Keys.F2 Then
            SetUpdateMode()
        End If
    End Sub

    Private Sub DI5_ToolBar1_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles DI5_ToolBar1.DI_ToolBar_Button_Clicked

        Dim odlgInformation As frmDT_Information ' Information dilog

        Select Case iButtonLocation

            Case clsButton.ButtonTypes.New_button
                SetNewMode()
                panelCreateArea.Visible = True
                Splitter2.Visible = True
            Case clsButton.ButtonTypes.UPDATE_RECORD
                SetUpdateMode()
                panelCreateArea.Visible = True
                Splitter2.Visible = True
            Case clsButton.ButtonTypes.Save_button
                gfrmMain.SaveDTApp()
            Case clsButton.ButtonTypes.Delete_button
                SetDelete()
            Case clsButton.ButtonTypes.Information_button

                If lstVWAreas.SelectedItems.Count > 0 Then
                    odlgInformation = New frmDT_Information
                    odlgInformation.SetParams(Queries.InformationSheets.Area, -1, lstVWAreas.SelectedItems(0).Tag, -1, -1, True)
                    If odlgInformation Is Nothing Then
                        Return
                    End If

                    odlgInformation.ShowDialog()
                    odlgInformation = Nothing

                End If

            Case clsButton.ButtonTypes.GA_BUTTON_COPY
                ' Disabled this button - navigation bar has finish button

            Case clsButton.ButtonTypes.Print_button
                If lstVWAreas.Items.Count = 0 Then
                    Exit Select
                End If
                Me.Cursor = Cursors.WaitCursor
                ExportData.ExportDataValues(CType(lstVWAreas, Object), ExportData.DI5ExportType.PDF, "")
                Me.Cursor = Cursors.Default

            Case clsButton.ButtonTypes.Import_button
                Try
                    gfrmDTImport.SetCallingForm = Me.Name
                    gfrmDTImport.ShowDialog()
                    Me.Refresh()
                Catch ex As Exception
                    ShowErrorMessage(ex)
                End Try
            Case clsButton.ButtonTypes.Export_button

                ' export selected areas 
                If lstVWAreas.Items.Count = 0 Then
                    Exit Select
                End If

                Dim odlgDI5_Export As New frmExportOptions
                odlgDI5_Export.EnableDisableOption(ExportData.DI5ExportType.SDMX) = True
                odlgDI5_Export.EnableDisableOption(ExportData.DI5ExportType.XLS) = True
                odlgDI5_Export.ShowDialog()
                Me.Refresh()
                If odlgDI5_Export.IsCanceled Then
                    Exit Select
                End If

                Me.Cursor = Cursors.WaitCursor
                If odlgDI5_Export.GetExportOption = ExportData.DI5ExportType.XML _
                Or odlgDI5_Export.GetExportOption = ExportData.DI5ExportType.SDMX Then
                    ExportData.ExportDataValues(CType(lstVWAreas, Object), odlgDI5_Export.GetExportOption, "", , goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(trvAreas.SelectedNode.Tag, DI5_DAQuery.Queries.IDType.Parent_NId)).Tables(0))
                Else
                    ExportData.ExportDataValues(CType(lstVWAreas, Object), odlgDI5_Export.GetExportOption, "")
                End If
                Me.Cursor = Cursors.Default
                odlgDI5_Export.Dispose()
            Case clsButton.ButtonTypes.DIFix_Find_Record
                FillAreaListView(-1, RemoveQuotes(DI5_ToolBar1.diprop_SearchValue).Replace("[", ""))
        End Select

    End Sub


    Private Sub lstVWAreas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstVWAreas.ColumnClick
        ApplyColumnSort(CType(sender, ListView), e.Column)
    End Sub

#End Region


    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "NEXT"))

    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        If ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If

    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        FindAndDisplayThisAppForm("DT", GetNavigationForm(garrDTForms, Me.Name, "PREV"))

    End Sub


    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

        ' We do not wish to update this form's values.
        UpdateFormRecords()
        gfrmMain.SaveDTApp(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        FindAndDisplayThisAppForm("DT", sFormName)
    End Sub


    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter2.Paint, Splitter1.Paint
        SetControlGradientEffect(CType(sender, Control), DE_Module.GRAD_EffectFor.BARS, e)
    End Sub


    Private Sub Splitter2_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter2.SplitterMoved
        SetListColumnWidth(lstVWAreas)

        If gbPiSP2 Then
            ResizeControls(btnDelete.Visible)
        End If
    End Sub


    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        SetListColumnWidth(lstVWAreas)
    End Sub

#Region "Private Functions"

    Public Sub ApplyUserPreferences()
        ' Set font properties from registry
        ApplyFont(Me)

        ' Set label and other application captions from xml file
        Dim oXML As Xml.XmlDocument

        oXML = GetLanguageFile("")
        Me.Text = "Manage Indicator Classifications"

        uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(oXML, "DT_STEP_11")


        SetToolBarText(oXML, DI5_ToolBar1)

        uc_DI5_NavigationBar1.diprop_SetForms = garrDTForms
        SetNavigationBarText(oXML, uc_DI5_NavigationBar1)

        msArea = GetLngStringValue(oXML, "Area")
        msAreaId = GetLngStringValue(oXML, "AREAID")
        msAreaName = GetLngStringValue(oXML, "AREANAME")


        mLevelText = GetLngStringValue(oXML, "LEVEL")
        lblAreaId.Text = msAreaId
        lblAreaName.Text = msAreaName

        If GetLngStringValue(oXML, "ICON").Length <> 0 Then
            lblIcon.Text = GetLngStringValue(oXML, "ICON")
        End If

        gfrmMain.setSpellContextMnu(trvAreas)


        If moToolTip Is Nothing Then
            moToolTip = New ToolTip
        Else
            moToolTip.RemoveAll()
        End If

        moToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(oXML, "ADD"))

        oXML = Nothing

    End Sub


    Private Function AddUpdateAreas(ByVal sAreaName As String, ByVal sAreaId As String) As Integer
        ' This function will add to MS Access or update the record contained on
        ' the current form. if Successful, also updates the form's treeview with the new node.

        Dim bDupName, bDupID As Boolean
        Dim nAreaNId, nParentNId As Integer

        ' Check if we have value in text box holding Area description
        If sAreaName.Trim.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtAreaName.Focus()
            Exit Function
        End If

        ' Check if we have value in text box holding Area ID
        If sAreaId.Trim.Length = 0 Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtAreaID.Focus()
            Exit Function
        End If

        ' Else check mode and update
        bDupName = False
        bDupID = False

        ' Decide value for area nid and area parent nid
        ' Insert
        If mePgOperation = frmDT_AreaNames.PgOperation.ADD Then
            nParentNId = miSelNodeId
            nAreaNId = NEW_ITEM_NID
        Else
            ' Update
            If miSelNodeId = -1 Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Function
            End If

            nParentNId = CInt(trvAreas.SelectedNode.Parent.Tag)
            nAreaNId = miSelNodeId
        End If

        If mePgOperation = frmDT_AreaNames.PgOperation.ADD Or nAreaNId = NEW_ITEM_NID Then
            nAreaNId = CreateArea(frmDT_AreaNames.PgOperation.ADD, NEW_ITEM_NID, nParentNId, sAreaId, sAreaName, GetGUID(), GetLevelNumber(), "", "", bDupName)

        Else
            ' Update existing record
            nAreaNId = CreateArea(frmDT_AreaNames.PgOperation.UPDATE, nAreaNId, nParentNId, sAreaId, sAreaName, msSelGId, GetLevelNumber(), "", msSelBlock, msSelGlobal)
        End If

        ' Operation was successful. 

        If nAreaNId <> -1 Then
            If gbPiSP2 Then
                UpdateImages(nAreaNId)
                If txtIcon.Text <> "" And mePgOperation = frmDT_AreaNames.PgOperation.ADD Then
                    Dim mobjImage As Image = LoadImage(nAreaNId)
                    PictureBox1.Image = mobjImage

                End If

                If txtIcon.Text <> "" And mePgOperation = frmDT_AreaNames.PgOperation.UPDATE Then
                    Dim mobjImage As Image = LoadImage(nAreaNId)
                    If Not mobjImage Is Nothing Then

                        imgList.Images.Add(mobjImage)
                        trvAreas.SelectedNode.ImageIndex = imgList.Images.Count - 1
                        trvAreas.SelectedNode.SelectedImageIndex = imgList.Images.Count - 1
                    End If
                    PictureBox1.Image = mobjImage
                ElseIf btnDelete.Visible = False And mePgOperation = frmDT_AreaNames.PgOperation.UPDATE Then
                    DeleteImage(trvAreas.SelectedNode.Tag)
                    trvAreas.SelectedNode.ImageIndex = 0
                    trvAreas.SelectedNode.SelectedImageIndex = 0
                    PictureBox1.Image = Nothing
                End If
            End If

            ' Check if the original operation was add
            If mePgOperation = frmDT_AreaNames.PgOperation.ADD Then

                ' Add the item to the tree
                AddNode(sAreaName, nAreaNId, bDupName, trvAreas.SelectedNode)

                ' Change to add mode so duplicate records are not added
                SetNewMode()
            Else
                ' Just update the name and save Itid
                trvAreas.SelectedNode.Text = sAreaName
                msSelAreaId = sAreaId

            End If

            ' Set flag for changes to the current database
            gbDT_AppSaved = False
            Me.Cursor = Cursors.Default
        End If
        ' Else do nothing.
    End Function


    Private Sub RemoveNewItems(Optional ByVal oNode As TreeNode = Nothing)
        ' This routine loops through the tree from Node specified
        ' and removes all nodes which have a Nid value of -99

        Dim oNd As TreeNode
        If oNode Is Nothing Then
            oNode = trvAreas.Nodes(0)
        End If
        For Each oNd In oNode.Nodes
            If oNd.Tag = NEW_ITEM_NID Then
                If trvAreas.SelectedNode.Index <> oNd.Index Then
                    Try
                        oNd.Remove()
                    Catch ex As Exception
                        ShowErrorMessage(ex)
                    End Try
                End If
            End If
            RemoveNewItems(oNd)
        Next

    End Sub


    Private Function AddNode(ByVal sAreaName As String, ByVal iAreaNId As Integer, ByVal bGlobal As Boolean, ByVal p_ParentNode As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode
        ' This function will add iAreaNId, sAreaName to the trvAreas Treeview control at 
        ' the appropriate parent level, p_ParentNode is the parent node for the
        ' new node that is being added.
        Dim nd As New TreeNode
        Dim mobjImage As Drawing.Image
        nd.Text = sAreaName
        nd.Tag = iAreaNId
        nd.ImageIndex = 0
        nd.SelectedImageIndex = 0
        If gbPiSP2 Then

            If Not iAreaNId = -1 Then

                mobjImage = LoadImage(iAreaNId)
                If Not mobjImage Is Nothing Then
                    imgList.Images.Add(mobjImage)
                    nd.ImageIndex = imgList.Images.Count - 1
                    nd.SelectedImageIndex = imgList.Images.Count - 1
                Else
                    nd.ImageIndex = 0
                    nd.SelectedImageIndex = 0
                End If
            End If
        End If
        If bGlobal Then
            If gbGlobalColorShow Then
                nd.ForeColor = goGlobalColor
            End If
        End If

        If IsNothing(p_ParentNode) Then
            trvAreas.Nodes.Add(nd)

        Else
            p_ParentNode.Nodes.Add(nd)

        End If
        Return nd


    End Function


    Private Sub SetUpdateMode()
        ' Modify the page's Mode to update, so one can update the record
        ' tied to the selected treeview node.
        ' Run Some Funcitons To retreive the properties for the selected area.
        Dim oXML As Xml.XmlDocument

        oXML = GetLanguageFile("")

        If trvAreas.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If Not trvAreas.SelectedNode.Tag = -1 Then
            SetAreaInformation(trvAreas.SelectedNode.Tag)

            mePgOperation = frmDT_AreaNames.PgOperation.UPDATE
            ' Fill txtAreaName with appropriate name

            txtAreaID.Text = msSelAreaId
            txtAreaName.Text = trvAreas.SelectedNode.Text
            txtAreaID.SelectAll()
            If gbPiSP2 Then
                txtIcon.Text = ""
                PictureBox1.Image = LoadImage(trvAreas.SelectedNode.Tag)
                If trvAreas.SelectedNode.SelectedImageIndex > 0 Then
                    ResizeControls(True)
                Else
                    ResizeControls(False)
                End If
            End If
            cmdAddUpdate.Text = "Update"
            cmdAddUpdate.Enabled = True
            If trvAreas.SelectedNode.ForeColor.Equals(goGlobalColor) Then
                cmdAddUpdate.Enabled = False
            End If
            If gbPiSP2 Then
                cmdAddUpdate.Enabled = True
            End If
            moToolTip.SetToolTip(Me.cmdAddUpdate, GetLngStringValue(oXML, "UPDATE"))

        Else
            txtAreaID.Text = ""
            txtAreaName.Text = ""
            SetNewMode()
        End If
    End Sub


    Private Function GetLevelNumber() As Integer
        ' We have to evaluate the position of the selected trvitmnode 
        ' To find out What we are adding as

        Dim iLevelid As Integer = 0


        If Not trvAreas.SelectedNode Is Nothing Then
            Dim trvnode As TreeNode
            trvnode = trvAreas.SelectedNode

            Do While Not trvnode Is Nothing
                trvnode = trvnode.Parent
                iLevelid += 1
            Loop

        Else
            iLevelid = 1
        End If

        If mePgOperation = frmDT_AreaNames.PgOperation.ADD Then

            Return iLevelid
        Else
            Return iLevelid - 1
        End If
    End Function


    Private Sub SetNewMode()
        ' reset fields in the user interface
        ' and set the mode of the page object to New.
        Dim oXML As Xml.XmlDocument

        oXML = GetLanguageFile("")
        If trvAreas.SelectedNode Is Nothing Then
            trvAreas.SelectedNode = trvAreas.Nodes(0)
            miSelNodeId = trvAreas.SelectedNode.Tag
        End If
        mePgOperation = frmDT_AreaNames.PgOperation.ADD

        ClearTextBoxes()
        If gbPiSP2 Then
            PictureBox1.Image = Nothing
        End If

        cmdAddUpdate.Text = "Add"
        cmdAddUpdate.Enabled = True
        trvAreas.SelectedNode.Expand()
        txtAreaName.Focus()
        If gbPiSP2 Then
            ResizeControls(False)
        End If
    End Sub


    Private Sub SetDelete()
        ' Delete The selected list item from the database and
        ' the user interface, also set focus 
        If trvAreas.SelectedNode Is Nothing Then
            Exit Sub
        End If

        If trvAreas.SelectedNode.Tag = -1 Then
            Exit Sub
        End If

        If ShowMsg(MessageStrings.Confirm_to_delete, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) <> DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
            Exit Sub
        End If

        If gbPiSP2 Then
            DeleteImage(trvAreas.SelectedNode.Tag)
        End If

        DeleteAreas(trvAreas.SelectedNode.Tag)
        trvAreas.Nodes.Remove(trvAreas.SelectedNode)


    End Sub


    Private Sub ClearTextBoxes()
        ' This routine will clear all text boxes on this form
        ' by setting them to empty string.

        txtAreaID.Text = ""
        txtAreaName.Text = ""
        txtIcon.Text = ""


    End Sub


    Private Sub SetListView(ByVal lst As ListView)

        ' Initialize List View
        Dim iView As Integer

        ' Detail View
        iView = 1

        'Set generic ListView Properties using AppGeneral Routine
        AppGeneral.SetListProperties(lst, iView)

        lst.LabelEdit = False

        ' Initialize Header with Column Text
        With lst
            .Items.Clear()
            .Columns.Clear()
            ' 3 columns with the following proportion of space
            '.Column 1: 1/5
            '.Column 2: 1/4
            '.Column 3: 1/4
            .Columns.Add(msAreaName, CInt(.Width / 5), HorizontalAlignment.Left)
            .Columns.Add(msAreaId, CInt(.Width / 4), HorizontalAlignment.Left)
            .Columns.Add(mLevelText, CInt(.Width / 4), HorizontalAlignment.Left)

        End With
        SetListColumnWidth(lstVWAreas)
    End Sub


    Private Sub SetListColumnWidth(ByVal lst As ListView)

        ' This function will set the column width of the list view
        ' according to the width of the list view
        Dim iWidth As Integer

        If lst.Columns.Count = 0 Then
            Exit Sub
        End If

        iWidth = lst.Width

        If IsScrollBarVisible(lst) Then
            iWidth = iWidth - SystemInformation.VerticalScrollBarWidth
        End If

        With lst
            .Columns(0).Width = CInt(iWidth * 0.5)
            .Columns(1).Width = CInt(iWidth * 0.25)
            .Columns(2).Width = CInt(iWidth * 0.25)

        End With
    End Sub


    Public Sub FillTree(Optional ByVal p_ParentNode As TreeNode = Nothing)
        ' Load Area - Load the treeview with the child areas of the given node

        Dim dv As DataView
        Dim drowv As DataRowView

        ' if called for the first time p_ParentNode would be nothing.

        If IsNothing(p_ParentNode) Then

            p_ParentNode = AddNode(msArea, -1, False, Nothing)
        Else

            ' otherwise the selected node would be p_ParentNode and we
            ' will add child nodes to it ..

            miSelNodeId = p_ParentNode.Tag


            '
            ' Check if the node has been expanded before
            '
            If p_ParentNode.GetNodeCount(True) > 0 Then
                p_ParentNode.Expand()
                Exit Sub
            End If

        End If


        '
        ' Fill child nodes
        '
        dv = goDT_DB.ExtractDataView(goDA_Queries.Get_AreaInfo_IDs(CInt(p_ParentNode.Tag), DI5_DAQuery.Queries.IDType.Parent_NId, False))
        For Each drowv In dv
            AddNode(drowv("Area_Name").ToString, CInt(drowv("Area_NID").ToString), CBool(drowv("Area_GLOBAL")), p_ParentNode)
        Next drowv


        '
        ' Finally expand the node
        p_ParentNode.Expand()
        '

    End Sub


    Private Sub FillAreaListView(ByVal iAreaNId As Integer, Optional ByVal sSearch As String = "")
        ' Fill the list view with data for specified area name
        ' there would normally be more than one area

        Dim lstNew As ListViewItem
        Dim odtrAreaInfo As OleDb.OleDbDataReader


        With lstVWAreas
            .Items.Clear()
            .ContextMenu = gfrmMain.mnuCTX
            .FullRowSelect = True
        End With
        If sSearch.Length > 0 Then
            odtrAreaInfo = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(sSearch, DI5_DAQuery.Queries.IDType.Search, False), CommandBehavior.Default)
        Else
            odtrAreaInfo = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Parent_NId, False), CommandBehavior.Default)


        End If
        With odtrAreaInfo
            Do While .Read
                lstNew = New ListViewItem
                lstNew.UseItemStyleForSubItems = False
                lstNew.Text = CStr(odtrAreaInfo("Area_Name"))
                lstNew.Tag = odtrAreaInfo("Area_NId")
                If CBool(odtrAreaInfo("Area_Global")) Then
                    lstNew.ForeColor = goGlobalColor
                End If
                lstNew.SubItems.Add(odtrAreaInfo("Area_ID"))
                lstNew.SubItems.Add(IIf(IsDBNull(odtrAreaInfo("Area_Level")), " ", odtrAreaInfo("Area_Level")))
                lstVWAreas.Items.Add(lstNew)


            Loop
            .Close()
        End With
        SetListColumnWidth(lstVWAreas)
    End Sub


    Private Function SetAreaInformation(ByVal iAreaNId As Integer) As String
        ' Fill the global variables with information about the selected area
        Dim odtr As OleDb.OleDbDataReader

        odtr = goDT_DB.ExecuteReader(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.NId, False), CommandBehavior.Default)


        With odtr
            If .Read Then

                'Get Information
                msSelGId = odtr("Area_GId")
                msSelGlobal = odtr("Area_Global")
                msSelBlock = IIf(IsDBNull(odtr("Area_Block")), "", odtr("Area_Block"))
                msSelAreaId = odtr("Area_ID")

            End If
            .Close()

        End With


    End Function

#End Region

#Region " Global Functions Called "
    '========================Library Calls Start=====================================================

#Region "Public Definition"
    Public Enum AreaBy
        NAME = 1
        MAP = 2
        ANY = 3
    End Enum
    Public Enum PgOperation
        ADD = 1
        UPDATE = 2
        ANY = 3
    End Enum


#End Region

#Region "Public Function  Sub "

    ''
    '' Update all records from the current Form
    ''
    Public Sub UpdateFormRecords()
        ' This form does not use records from the selection list.
    End Sub


    ''
    '' Apply values imported from other database
    '' 
    Public Sub ApplyImportValues()
        If gfrmDTImport.GetSelectionsCount > 0 Or gfrmDTImport.GetSelectionsCount = -1 Then
            Me.Cursor = Cursors.WaitCursor
            InsertImportValues(gfrmDTImport.GetLastSelectedDb, gfrmDTImport.GetSelections, gfrmDTImport.GetSelectionsCount, gfrmDTImport.GetSelectionsFor, gfrmDTImport.GetDataSetPrefix)
            trvAreas.Nodes.Clear()
            FillTree()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub InsertImportValues(ByVal sSrc_DBName As String, ByVal sSelectionNIDs As String, ByVal iSelectionCount As Integer, ByVal sSelectionFor As String, ByVal sDGPrefix As String)
        Dim iCount As Integer
        Dim iAreaNameLen As Integer = -1
        Dim iAreaIDLen As Integer = -1
        Dim oDT_SrcDB As DataBase

        Dim osrcDSet As DataTable
        Dim sAreaName As String = String.Empty
        Dim sAreaId As String = String.Empty

        If DbColumnInfoFactory.DbColumns.ContainsKey("Area_Name") Then
            iAreaNameLen = DbColumnInfoFactory.DbColumns("Area_Name").ColumnSize - 1
        End If

        If DbColumnInfoFactory.DbColumns.ContainsKey("Area_ID") Then
            iAreaIDLen = DbColumnInfoFactory.DbColumns("Area_ID").ColumnSize - 1
        End If

        ' Connect to source database so we can retrieve information
        oDT_SrcDB = New DataBase(DBServerType.MsAccess, sSrc_DBName, "<database-password>", "", "")
        ' Instantiate SQL seriesquery object
        moDA_SrcQueries = New DI5_DAQuery.Queries
        With moDA_SrcQueries
            .TablePrefix = sDGPrefix
            .Language = gsAppLngCode
        End With

        ' First re-populate areas 

        Try

            If iSelectionCount = -1 Then
                ' Get ALL Area records from the source database table.
                osrcDSet = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs("", DI5_DAQuery.Queries.IDType.NId, False)).Tables(0)
            Else
                ' Get only Area records specified by selection IDs from the source database table.
                osrcDSet = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(sSelectionNIDs, DI5_DAQuery.Queries.IDType.NId, False)).Tables(0)
            End If

            With osrcDSet.Rows

                SetProgressbar(0, .Count)

                For iCount = 0 To .Count - 1

                    sAreaName = .Item(iCount).Item("Area_Name").ToString
                    sAreaId = .Item(iCount).Item("Area_ID").ToString


                    If sAreaName.Length > iAreaNameLen And iAreaNameLen <> -1 Then
                        sAreaName = sAreaName.Substring(0, iAreaNameLen)
                    End If

                    If sAreaId.Length > iAreaIDLen And iAreaIDLen <> -1 Then
                        sAreaId = sAreaId.Substring(0, iAreaIDLen)
                    End If

                    CreateAreaChainFromExtDB(CInt(.Item(iCount).Item("Area_NId")), CInt(.Item(iCount).Item("Area_Parent_NId")), sAreaId, sAreaName, (.Item(iCount).Item("Area_GId").ToString), CStr(.Item(iCount).Item("Area_Level")), CStr(IIf(IsDBNull(.Item(iCount).Item("Area_Map")), " ", (.Item(iCount).Item("Area_Map").ToString))), CStr(IIf(IsDBNull(.Item(iCount).Item("Area_Block")), " ", (.Item(iCount).Item("Area_Block").ToString))), CBool(.Item(iCount).Item("Area_Global")), moDA_SrcQueries, oDT_SrcDB)

                    goStatusBar.progressBar.Value = iCount

                Next
                goStatusBar.progressBar.Visible = False

                'Now populate Block Areas
                SetProgressbar(0, .Count)

                For iCount = 0 To .Count - 1
                    CreateBlockAreas((.Item(iCount).Item("Area_GId").ToString), CStr(IIf(IsDBNull(.Item(iCount).Item("Area_Block")), " ", (.Item(iCount).Item("Area_Block").ToString))), oDT_SrcDB)

                    goStatusBar.progressBar.Value = iCount

                Next
                goStatusBar.progressBar.Visible = False

            End With

            osrcDSet.Dispose()

        Catch ex As Exception
            ShowErrorMessage(ex)

        End Try

        ' Release database resources
        oDT_SrcDB.Dispose()
        moDA_SrcQueries = Nothing

    End Sub

    Function CreateAreaChainFromExtDB(ByVal iSrcAreaNId As Integer, ByVal iSrcParentNId As Integer, ByVal sSrcAreaID As String, ByVal sSrcAreaName As String, ByVal sSrcAreaGId As String, ByVal sSrcAreaLevel As String, ByVal sSrcAreaMap As String, ByVal sSrcAreaBlock As String, ByVal bGlobal As Boolean, ByVal oDA_SrcQueries As DI5_DAQuery.Queries, ByVal oDT_SrcDB As DataBase) As Integer
        Dim odTableParent As DataTable
        Dim iParentNId As Integer
        Dim iNewAreaNid As Integer

        Try
            If iSrcParentNId = -1 Then

                ' Handle case when source database is 2003 or later

                iNewAreaNid = CreateArea(PgOperation.ANY, iSrcAreaNId, iSrcParentNId, sSrcAreaID, sSrcAreaName, sSrcAreaGId, CInt(sSrcAreaLevel), sSrcAreaMap, sSrcAreaBlock, bGlobal, iSrcAreaNId, oDT_SrcDB, moDA_SrcQueries)
            Else
                ' Attempt to find parent Areas, recursively
                odTableParent = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(iSrcParentNId, DI5_DAQuery.Queries.IDType.NId, False)).Tables(0)
                With odTableParent.Rows
                    ' recursive call 1 to find out if other area has to be called 
                    iParentNId = CreateAreaChainFromExtDB(.Item(0).Item("Area_NId"), .Item(0).Item("Area_Parent_NId"), .Item(0).Item("Area_ID").ToString, .Item(0).Item("Area_Name").ToString, (.Item(0).Item("Area_GId").ToString), CStr(.Item(0).Item("Area_Level")), CStr(IIf(IsDBNull(.Item(0).Item("Area_Map")), " ", (.Item(0).Item("Area_Map").ToString))), CStr(IIf(IsDBNull(.Item(0).Item("Area_Block")), " ", (.Item(0).Item("Area_Block").ToString))), CBool(.Item(0).Item("Area_Global")), moDA_SrcQueries, oDT_SrcDB)
                    'call 2 is to find out if there is any area with same chain if not then add it 
                    iNewAreaNid = CreateArea(PgOperation.ANY, iSrcAreaNId, iParentNId, sSrcAreaID, sSrcAreaName, sSrcAreaGId, CInt(sSrcAreaLevel), sSrcAreaMap, sSrcAreaBlock, bGlobal, iSrcAreaNId, oDT_SrcDB, moDA_SrcQueries)
                End With
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

        Return iNewAreaNid

    End Function

    Private Function CreateBlockAreas(ByVal sSrcAreaGId As String, ByVal sSrcAreaBlock As String, ByVal oDT_SrcDB As DataBase)
        Dim iAreaNtemp As Integer
        Dim oDRead As OleDb.OleDbDataReader
        Dim odTableArea As DataTable
        Dim sBlockNIDs As String = ""
        Dim sArearNids As String

        If sSrcAreaBlock.Trim.Length = 0 Then
            Exit Function
        End If

        odTableArea = oDT_SrcDB.ExecuteDataset(moDA_SrcQueries.Get_AreaInfo_IDs(sSrcAreaBlock, DI5_DAQuery.Queries.IDType.NId, False)).Tables(0)
        With odTableArea.Rows
            sBlockNIDs = ""

            For iAreaNtemp = 0 To .Count - 1

                If iAreaNtemp = 0 Then
                    sBlockNIDs = "'" & RemoveQuotes(.Item(iAreaNtemp).Item("Area_GId")) & "'"
                Else
                    sBlockNIDs = sBlockNIDs & "," & "'" & RemoveQuotes(.Item(iAreaNtemp).Item("Area_GId")) & "'"
                End If

            Next
        End With

        If sBlockNIDs.Length > 0 Then

            ' Get the comma separated list of Nids from the current database table.
            '
            odTableArea = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(sBlockNIDs, DI5_DAQuery.Queries.IDType.GId, False)).Tables(0)

            With odTableArea.Rows
                sArearNids = ""

                For iAreaNtemp = 0 To .Count - 1
                    If iAreaNtemp = 0 Then
                        sArearNids = RemoveQuotes(.Item(iAreaNtemp).Item("Area_NId"))
                    Else
                        sArearNids = sArearNids & "," & .Item(iAreaNtemp).Item("Area_NId")

                    End If
                Next
            End With
            If sArearNids.Length > 0 Then
                goDT_DB.ExecuteNonQuery(goDA_Queries.DB_Update_Area_Blocks("Area_Block", "'" & RemoveQuotes(sArearNids) & "'", "Area_GId", "'" & RemoveQuotes(sSrcAreaGId) & "'"))
            End If
        End If

        oDRead = Nothing
        odTableArea.Dispose()

    End Function

    Private Function CreateArea(ByVal eOperation As PgOperation, ByVal iAreaNId As Integer, ByVal iParentNId As Integer, ByVal sAreaID As String, ByVal sAreaName As String, ByVal sAreaGid As String, ByVal iAreaLevel As Integer, ByVal sShpFileName As String, ByVal sAreaBlock As String, ByVal bGlobal As Boolean, Optional ByVal NidInSourceDB As Integer = 0, Optional ByVal SourceDB As DataBase = Nothing, Optional ByVal SourceQuery As DI5_DAQuery.Queries = Nothing) As Integer
        Dim bDup As Boolean
        Dim oDRead As OleDb.OleDbDataReader
        Dim sNewShapeLyrInfo As String = String.Empty
        ' Get New Shape Info
        ' This will contain '@@' separated list of each element_type's NID, Its new layername and map info

        Dim dictNewShapeLyrInfo As New Dictionary(Of String, String)  ' To hold name and id's from target.

        Try

            ' Recode strings for insertion
            sAreaName = RemoveQuotes(sAreaName)
            sAreaID = RemoveQuotes(sAreaID)
            sShpFileName = RemoveQuotes(sShpFileName)
            sAreaGid = RemoveQuotes(sAreaGid)
            sAreaBlock = RemoveQuotes(sAreaBlock)

            ' Search database for specific value

            Try
                '
                ' Check for duplicate area by name
                '
                If eOperation = PgOperation.ANY Then
                    odRead = goDT_DB.ExecuteReader((goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, False, True)), CommandBehavior.Default)
                Else
                    odRead = goDT_DB.ExecuteReader((goDA_Queries.Get_Area_Duplicate_Name(sAreaName, iAreaNId, iParentNId, True, True)), CommandBehavior.Default)
                End If

                bDup = False

                ' Current name has duplicates, therefore replace area nid
                ' with corresponding record nid
                If odRead.Read Then
                    iAreaNId = CInt(odRead.Item("Area_NID"))
                    bDup = True
                End If
                odRead.Close()

                ' Take action only if a duplicate item was not found
                If Not bDup Then

                    '
                    ' Check for duplicate area by ID
                    '
                    If eOperation = PgOperation.ANY Then
                        ' Check for duplicate ID within all Areas
                        ' ( because record could be copied to a different level)
                        odRead = goDT_DB.ExecuteReader((goDA_Queries.Get_Area_Duplicate_Name(sAreaID, iAreaNId, iParentNId, False, False)), CommandBehavior.Default)

                    ElseIf eOperation = PgOperation.ADD Then
                        ' Check for duplicate ID in Areas on the same level
                        ' ( because only Children could be added)
                        odRead = goDT_DB.ExecuteReader((goDA_Queries.Get_Area_Duplicate_Name(sAreaID, iAreaNId, iParentNId, False, False)), CommandBehavior.Default)
                    Else
                        ' Check for duplicate ID while updating
                        odRead = goDT_DB.ExecuteReader((goDA_Queries.Get_Area_Duplicate_Name(sAreaID, iAreaNId, iParentNId, True, False)), CommandBehavior.Default)
                    End If

                    bDup = False

                    ' Current ID has duplicates, therefore replace area nid
                    ' with corresponding record nid
                    If odRead.Read Then
                        iAreaNId = CInt(odRead.Item("Area_NID"))
                        bDup = True
                    End If
                    odRead.Close()

                End If

            Catch ex As Exception
                ShowErrorMessage(ex)

            End Try

            '
            ' Depending on the current Page operation decide how to proceed
            '
            If eOperation = PgOperation.ANY Then
                If bDup Then
                    ' Duplicate item found therefore update record just in case values are different
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
                    CreateArea = iAreaNId

                Else
                    ' Duplicate item not found, therefore insert new record and return newly inserted ID
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
                    ' Get new NID
                    iAreaNId = CInt(goDT_DB.ExecuteScalar("SELECT @@IDENTITY"))
                    CreateArea = iAreaNId
                End If

            ElseIf eOperation = PgOperation.ADD Then

                If bDup Then
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return -1
                Else
                    ' Duplicate item not found, therefore insert new record and return newly inserted ID
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Insert, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
                    ' Get new NID
                    iAreaNId = CInt(goDT_DB.ExecuteScalar("SELECT @@IDENTITY"))
                    CreateArea = iAreaNId
                End If

            ElseIf eOperation = PgOperation.UPDATE Then

                If bDup Then
                    ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    Return -1
                Else
                    ' Duplicate NID not found, therefore update record and return original NID
                    goDT_DB.ExecuteNonQuery(goDA_Queries.DB_InsertUpdate_Area(DI5_DAQuery.Queries.QueryType.Update, iAreaNId, iParentNId, sAreaID, sAreaName, sAreaGid, iAreaLevel, sShpFileName, sAreaBlock, bGlobal, ""))
                    CreateArea = iAreaNId
                End If

            End If


        Catch ex As Exception
            ShowErrorMessage(ex)
            Return -1

        End Try

        'Import 'ing Icons
        If gbPiSP2 Then
            If iAreaNId > 0 AndAlso Not IsNothing(SourceDB) Then
                GaltaRio.UserInterface.TALMENEX.clsIcons.ImportElement(NidInSourceDB, iAreaNId, GaltaRio.UserInterface.TALMENEX.clsIcons.ElementTypes.Area, SourceQuery, SourceDB, goDA_Queries, goDT_DB)

                'Import 'ing Icons Map Info for Area
                dictNewShapeLyrInfo = GaltaRio.UserInterface.TALMENEX.clsIcons.ImportElement(NidInSourceDB, iAreaNId, GaltaRio.UserInterface.TALMENEX.clsIcons.ElementTypes.MetadataArea, SourceQuery, SourceDB, goDA_Queries, goDT_DB)

                sNewShapeLyrInfo = sShpFileName
                For Each mKey2Replace As String In dictNewShapeLyrInfo.Keys
                    sNewShapeLyrInfo = sNewShapeLyrInfo.Replace(mKey2Replace, dictNewShapeLyrInfo(mKey2Replace).ToString)
                Next

                ' Now once we replace the key OLD_ELEMENT_GID by New ELEMENT Map INFO in @@ separated string,
                ' we need to parse the string and change in target Database this

                'check For Map file
                UpdateMapInfo(goDT_DB, goDA_Queries, sNewShapeLyrInfo, iAreaNId)

            End If
        End If

    End Function

    Public Function UpdateMapInfo(ByVal TargetDB As DataBase, ByVal TargetQuery As DI5_DAQuery.Queries, ByVal sInfo As String, ByVal sLyrName As String) As Integer
        TargetDB.ExecuteNonQuery(TargetQuery.DB_Update_AreaMap_Info(RemoveQuotes(sInfo), sLyrName))

    End Function

    Private Sub DeleteImage(ByVal iAreaNId As Integer)
        Dim odTable As DataTable

        Try
            If goDT_DB.ExecuteNonQuery(goDA_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "A", iAreaNId.ToString)) = 1 Then
                ' Delete the icons of the child areas too.
                odTable = goDT_DB.ExecuteDataset(goDA_Queries.Get_AreaInfo_IDs(iAreaNId, DI5_DAQuery.Queries.IDType.Parent_NId, False)).Tables(0)
                With odTable.Rows
                    For one As Integer = 0 To .Count - 1
                        DeleteImage(CInt(.Item(one).Item("Area_NID")))
                    Next
                End With
            End If

        Catch ex As Exception
        Finally
            If Not IsNothing(odTable) Then
                odTable.Dispose()
                odTable = Nothing
            End If
        End Try

    End Sub

    Private Function LoadImage(ByVal iAreaNId As Integer) As Image
        Dim oDa As OleDb.OleDbDataAdapter
        Dim oDs As DataSet
        Dim oMs As IO.MemoryStream
        Dim oBuff As Byte()

        Try
            oDa = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "A", iAreaNId.ToString), CType(goDT_DB.GetConnection, OleDb.OleDbConnection))

            oDs = New DataSet
            oDa.Fill(oDs)

            If oDs.Tables.Count > 0 Then
                If oDs.Tables(0).Rows.Count > 0 Then

                    oBuff = CType(oDs.Tables(0).Rows(0).Item(0), Byte())

                    oMs = New IO.MemoryStream(oBuff)

                    Return Image.FromStream(oMs)

                Else
                    Return Nothing

                End If
            Else
                Return Nothing
            End If

        Catch exc As Exception
            Return Nothing

        Finally
            If Not IsNothing(oDa) Then
                oDa.Dispose()
                oDa = Nothing
            End If
            If Not IsNothing(oDs) Then
                oDs.Dispose()
                oDs = Nothing
            End If
        End Try

    End Function

    Private Sub UpdateImages(ByVal iAreaNid As Integer)

        Dim oBa As Byte()
        Dim oCmd As OleDb.OleDbCommand
        Dim oDa As OleDb.OleDbDataAdapter
        Dim oDs As DataSet
        Dim NewImg As Image
        Dim oSrcImg As Image
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim strImageKind As String
        Dim strPresentTable As String

        Dim oMs As IO.MemoryStream
        Try
            If txtIcon.Text <> "" Then
                oMs = New IO.MemoryStream
                strPresentTable = ""
                strImageKind = ""
                strImageKind = IO.Path.GetExtension(txtIcon.Text).Substring(1)
                NewImg = Image.FromFile(txtIcon.Text)
                iWidth = NewImg.Width
                iHeight = NewImg.Height
                oSrcImg = NewImg
                NewImg = GetImage(NewImg, Math.Min(16, NewImg.Width), Math.Min(16, NewImg.Height))
                NewImg.Save(oMs, NewImg.RawFormat)
                ReDim oBa(CInt(oMs.Length - 1))
                oMs.Position = 0
                oMs.Read(oBa, 0, CInt(oMs.Length))
                Try

                    oDa = New OleDb.OleDbDataAdapter(goDA_Queries.FetchAndUpdateIcons(5, "Icons", "", 0, 0, "A", iAreaNId.ToString), CType(goDT_DB.GetConnection, OleDb.OleDbConnection))
                    oDs = New DataSet
                    oDa.Fill(oDs)
                    If oDs.Tables.Count > 0 Then
                        If oDs.Tables(0).Rows.Count > 0 Then
                            oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(2, "Icons", strImageKind, iWidth, iHeight, "A", iAreaNId.ToString), CType(goDT_DB.GetConnection, OleDb.OleDbConnection))
                        Else
                            oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", strImageKind, iWidth, iHeight, "A", iAreaNId.ToString), CType(goDT_DB.GetConnection, OleDb.OleDbConnection))

                        End If
                    Else
                        oCmd = New OleDb.OleDbCommand(goDA_Queries.FetchAndUpdateIcons(1, "Icons", strImageKind, iWidth, iHeight, "A", iAreaNId.ToString), CType(goDT_DB.GetConnection, OleDb.OleDbConnection))

                    End If
                    oCmd.CommandType = CommandType.Text
                    Dim oParams As New OleDb.OleDbParameter
                    With oParams
                        .ParameterName = "@Element_Icon"
                        .OleDbType = OleDb.OleDbType.Binary
                        .Value = oBa
                    End With

                    oCmd.Parameters.Add(oParams)
                    oCmd.ExecuteNonQuery()

                Catch exc As Exception
                    ShowErrorMessage(exc)
                Finally
                    If Not IsNothing(oCmd) Then
                        oCmd.Dispose()
                        oCmd = Nothing
                    End If
                    If Not IsNothing(oDa) Then
                        oDa.Dispose()
                        oDa = Nothing
                    End If
                    If Not IsNothing(oDs) Then
                        oDs.Dispose()
                        oDs = Nothing
                    End If
                End Try
            End If
        Catch exc As Exception


        Finally
            If Not IsNothing(NewImg) Then NewImg.Dispose()
            If Not IsNothing(oSrcImg) AndAlso Not oSrcImg Is NewImg Then oSrcImg.Dispose()
        End Try

    End Sub

    Private Sub HideControls()
        Try
            btnDelete.Visible = False
            btnBrowse.Visible = False
            lblIcon.Visible = False
            PictureBox1.Visible = False
            txtIcon.Visible = False
            cmdAddUpdate.Location = New Point(cmdAddUpdate.Location.X, lblIcon.Location.Y)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ResizeControls(ByVal bShowDelete As Boolean)


        Dim oGraphics1 As Graphics = lblIcon.CreateGraphics()
        PictureBox1.Left = lblIcon.Left + oGraphics1.MeasureString(lblIcon.Text, lblIcon.Font).Width + 5
        oGraphics1.Dispose()
        oGraphics1 = Nothing
        If bShowDelete Then
            txtIcon.Width = txtAreaName.Width - 27 - 25
            btnBrowse.Left = txtIcon.Location.X + txtIcon.Width + 2
            btnDelete.Left = btnBrowse.Left + 27
            btnBrowse.Width = 25
            btnBrowse.Height = 21
            btnDelete.Width = 25
            btnDelete.Height = 21
            btnDelete.Visible = True
        Else
            btnBrowse.Width = 25
            btnBrowse.Height = 21
            btnDelete.Width = 25
            btnDelete.Height = 21
            txtIcon.Width = txtAreaName.Width - 27
            btnBrowse.Left = txtIcon.Location.X + txtIcon.Width + 2
            btnDelete.Visible = False
        End If
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|" & _
            "Picture files(*.jpg)|*.jpg|" & _
            "Picture files(*.png)|*.png|" & _
            "Icon Files(*.ico)|*.ico"
        OpenFileDialog1.ShowDialog()


    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        txtIcon.Text = OpenFileDialog1.FileName
        ResizeControls(True)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        txtIcon.Text = ""
        ResizeControls(False)
    End Sub

#End Region

#End Region

End Class
