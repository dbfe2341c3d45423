' A dialog where the user picks an area from a tree built from area records loaded when the form
' opens. Root nodes are rows whose parent id is -1, and a node's children are added the first time
' it is selected. Each node shows the area name and keeps its Area_ID in Tag. OK raises SetArea
' with the selected name and ID; TablePrefix and LanguageCode must be set before the form loads,
' because the load query uses them.
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Xml
Public Class frmArea

    ''' <summary>
    ''' Holds every area row from the load query; both tree-building methods filter this table
    ''' instead of querying again.
    ''' </summary>
    Dim moDT_Area As New DataTable
    Dim msTablePRefix As String
    Dim msLngCode As String
    Public Delegate Sub SetAreaEventHandler(ByVal sAreaName As String, ByVal sAreaId As String)
    Public Event SetArea As SetAreaEventHandler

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
        AppGeneral.SetRtl()
        Me.Mirrored = AppGeneral.RTL
        Me.InitializeComponent()
    End Sub

    Private Sub loadAreaTree()


        Dim drow() As DataRow
        drow = moDT_Area.Select("Area_Parent_NId='-1'")
        Dim TNode As TreeNode
        Dim RGrd As DataRow
        For Each RGrd In drow

            TNode = New TreeNode
            TNode.Text = RGrd.Item("Area_Name").ToString
            TNode.Tag = RGrd.Item("Area_ID").ToString
            tvwArea.Nodes.Add(TNode)

        Next

    End Sub

    ''' <summary>
    ''' A node that already has children is only expanded, so children are added once per node.
    ''' </summary>
    Private Sub getChildNodes(ByVal ParentNode As TreeNode)
        If ParentNode.Nodes.Count > 0 Then
            ParentNode.ExpandAll()
        Else
            ' Single quotes in the tag are doubled so the filter expression parses, for example
            ' ab'c becomes 'ab''c'. The first matching row gives the numeric Area_NId, which child
            ' rows store as their parent.
            Dim iAreaNId As Integer = CInt(moDT_Area.Select("Area_ID='" & ParentNode.Tag.ToString.Replace("'", "''") & "'")(0).Item("Area_NId"))
            Dim oRow As DataRow()
            ' Rows whose parent is this node become its children, each with the same name and
            ' Area_ID layout as the roots.
            oRow = moDT_Area.Select("Area_Parent_NId='" & iAreaNId & "'")
            If oRow.Length > 0 Then
                Dim oTNode As TreeNode
                Dim oRg As DataRow
                For Each oRg In oRow
                    oTNode = New TreeNode
                    oTNode.Text = oRg.Item("Area_Name").ToString
                    oTNode.Tag = oRg.Item("Area_ID").ToString
                    ParentNode.Nodes.Add(oTNode)
                Next
            End If
            ParentNode.ExpandAll()
        End If
    End Sub

    Private Sub tvwArea_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwArea.AfterSelect
        Dim sAreaId As String = CStr(moDT_Area.Select("Area_ID='" & e.Node.Tag.ToString.Replace("'", "''") & "'")(0).Item("Area_Id"))
        getChildNodes(e.Node)
    End Sub

    Private Sub ApplyLanguageSettings()

        Dim Frm_XML As XmlDocument = AppGeneral.GetLanguageFile
        Dim ToolTip1 As New ToolTip
        Me.Text = AppGeneral.GetLngStringValue(Frm_XML, "AREA")
        ToolTip1.SetToolTip(cmdOk, AppGeneral.GetLngStringValue(Frm_XML, "OK"))
        ToolTip1.SetToolTip(cmdCancel, AppGeneral.GetLngStringValue(Frm_XML, "CANCEL"))
        Panel1.Mirrored = AppGeneral.RTL
        PnlTree.Mirrored = AppGeneral.RTL
        tvwArea.Mirrored = AppGeneral.RTL
        Frm_XML = Nothing

    End Sub

    Private Sub Frm_Area_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The table prefix and language code set on the form are passed to the area query here.
        moDT_Area = AppGeneral.getRecords(AppGeneral.gsMainDatabaseFile, msTablePRefix, msLngCode, AppGeneral.mElementType.AREA, False, "", "%")
        loadAreaTree()
        ApplyLanguageSettings()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If tvwArea.SelectedNode IsNot Nothing Then
            ' Tag holds the Area_ID, so the listener receives both the name and the ID.
            RaiseEvent SetArea(tvwArea.SelectedNode.Text, tvwArea.SelectedNode.Tag.ToString)
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
