' Lets the user pick an area from a tree and reports the choice back to the caller. On load, the
' area records for the set table prefix and language are read once into mdtbArea, and top-level
' areas become the tree's roots. Child nodes are added only when a node is first selected. Each
' node shows the area name and keeps its Area_ID in Tag. OK raises SetArea with the selected name
' and ID. TablePrefix and LanguageCode must be set before the form loads, because Load reads them.
Imports System.Xml
Imports GaltaRio.Lib.DI_LibRTL

Public Class frmArea
    Private mdtbArea As New DataTable
    Private msTablePRefix As String
    Private msLngCode As String

    Public Event SetArea(ByVal sAreaName As String, ByVal sAreaId As String)

    Public WriteOnly Property TablePrefix() As String
        Set(ByVal Value As String)
            msTablePRefix = Value
        End Set
    End Property

    Public WriteOnly Property LanguageCode() As String
        Set(ByVal Value As String)
            msLngCode = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' To carry out right to left enable of forms.
        Me.Mirrored = RTL
    End Sub

    Private Sub Frm_Area_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        goFrmMain.Cursor = Cursors.Default

        ' All later tree lookups filter this in-memory table instead of querying again.
        mdtbArea = GetRecords(gsMainDatabaseFile, msTablePRefix, msLngCode, geElementType.AREA, False, "", "%")

        LoadAreaTree()

        ' Failures while collapsing or translating are swallowed, so the form still opens with
        ' default texts.
        Try
            tvw.CollapseAll()
            ApplyLanguageSettings()
        Catch exp As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' With no selection, no event is raised and the form just closes.
        If tvw.SelectedNode IsNot Nothing Then
            RaiseEvent SetArea(tvw.SelectedNode.Text, tvw.SelectedNode.Tag.ToString)
        End If

        Me.Close()
    End Sub

    Private Sub mTrVew_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw.AfterSelect

        Dim lAreaNid As String = mdtbArea.Select("Area_ID='" & e.Node.Tag.ToString & "'")(0)("Area_Id").ToString

        GetChildNodes(e.Node)

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadAreaTree()

        Dim nodX As TreeNode
        Dim lngKount As Integer
        Dim drTmp As DataRow
        Dim drows() As DataRow

        'Collect the top level areas 
        drows = mdtbArea.Select("Area_Parent_NId='-1'")
        ' Roots are the rows whose Area_Parent_NId is '-1', and they are added without children.
        For lngKount = 0 To drows.Length - 1
            drTmp = drows(lngKount)
            If Not IsNothing(nodX) Then
                nodX = Nothing
            End If

            nodX = New TreeNode()
            nodX.Text = drTmp("Area_Name").ToString
            nodX.Tag = drTmp("Area_ID").ToString
            tvw.Nodes.Add(nodX)
        Next
    End Sub


    Private Sub GetChildNodes(ByVal oParentNode As TreeNode)

        Dim drChild() As DataRow
        Dim ns As TreeNode
        Dim parentAreaNid As Integer

        ' A node that already has children was filled on an earlier selection, so it is only
        ' expanded and no rows are added twice.
        If oParentNode.Nodes.Count > 0 Then

            oParentNode.ExpandAll()

        Else
            ' Children link to their parent by Area_NId, not Area_ID. A node tagged with an ID
            ' whose row has NId 12 therefore gets the rows whose Area_Parent_NId is '12'.
            parentAreaNid = mdtbArea.Select("Area_ID='" & oParentNode.Tag.ToString & "'")(0)("Area_NId")

            drChild = mdtbArea.Select("Area_Parent_NId='" & parentAreaNid & "'")

            If drChild.Length > 0 Then
                For Each dr As DataRow In drChild
                    ns = New TreeNode
                    ns.Text = dr("Area_Name").ToString
                    ns.Tag = dr("Area_ID").ToString
                    oParentNode.Nodes.Add(ns)
                Next
            End If
        End If
    End Sub

    Private Sub ApplyLanguageSettings()

        Dim oXmlDoc As XmlDocument = GetLanguageFile()
        Dim toolTipControl As ToolTip = New ToolTip()

        Me.Text = GetLngStringValue(oXmlDoc, "AREA")

        toolTipControl.SetToolTip(Me.btnOk, GetLngStringValue(oXmlDoc, "OK"))
        toolTipControl.SetToolTip(Me.btnCancel, GetLngStringValue(oXmlDoc, "CANCEL"))


        ' The panels follow the same right-to-left setting that the constructor applies to the
        ' form.
        pnl.Mirrored = RTL
        pnlTree.Mirrored = RTL
        oXmlDoc = Nothing
    End Sub


End Class
