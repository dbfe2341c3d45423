' Edits the metadata text of one element in a copied database, showing the stored original beside
' a target-language version. For type "IC" both versions are fetched as RTF into temp files and
' shown in rich text boxes. Other types are fetched as XML, written to the temp folder with a
' stylesheet and an HTML wrapper, and shown as two tree views whose expansion is kept in step.
' Edits to text nodes or to the raw source change one shared XmlDocument, and OK writes either the
' RTF text or that document back for the target language. The shared query object's Language is
' switched around each fetch or update and then restored, and the writes reopen the database
' because the name lookup at the end of Load disposes it.
Imports System.IO
Imports Microsoft.VisualBasic
Imports DI5_MessageBox

Public Class frmDL_InfoEdit

#Region "Declarations"

    ''' <summary>
    ''' Id of the element being edited; passed to every metadata query and to the update.
    ''' </summary>
    Private miElementNId As Integer
    ''' <summary>
    ''' Type code: an exact "IC" selects the RTF path in Load and cmdOK_Click, while SetMetadataInfo
    ''' maps "i", "a" and "sr" case-insensitively to a query code and a default stylesheet.
    ''' </summary>
    Private msElementType As String
    ''' <summary>
    ''' -1 means no stylesheet chosen; SetXSLTList compares it with each XSLT_NId.
    ''' </summary>
    Private miXsltNId As Integer = -1
    ''' <summary>
    ''' Document shared by the tree editors: DisplayXmlFile leaves the editing copy here,
    ''' txtValue_Leave and txtSource_Leave change it, and UpdateXML saves its OuterXml.
    ''' </summary>
    Private moxmldoc As New Xml.XmlDocument
    ''' <summary>
    ''' Set while AfterSelect copies a node's text into txtValue, so TextChanged does not write the
    ''' same text straight back to the node.
    ''' </summary>
    Private mbSupressChange As Boolean
    ''' <summary>
    ''' When True, Load skips DisplayXmlFile; SetMetadataInfo resets it to False once it writes XML.
    ''' </summary>
    Private mbNoXml As Boolean

#End Region 'local variables

    ''' <summary>
    ''' Stamped as the Tag of editable tree nodes and never reset, so values keep growing; here only
    ''' whether a Tag is numeric is tested.
    ''' </summary>
    Private miTagCtr As Integer
    ''' <summary>
    ''' Query builder whose Language is switched to the source or target code around each fetch and
    ''' update, then restored.
    ''' </summary>
    Private moDL_Queries As New DI5_DAQuery.Queries
    ''' <summary>
    ''' XSLT ids in list order with -1 at position 0, so row i of the XSLT table sits at position i
    ''' + 1.
    ''' </summary>
    Private miColXsltNId As New ArrayList
    Private msTrgLngCode As String

    ''' <summary>
    ''' Source language name used as the first tree tab caption; filled by getSrcLngName.
    ''' </summary>
    Dim mSrcLngName As String

    Private mbProcessing As Boolean
    ''' <summary>
    ''' Table prefix read by getAndSet_Prefix for the language-name query.
    ''' </summary>
    Dim mTablePerfix As String

    ''' <summary>
    ''' Stores the arguments before InitializeComponent, then mirrors splitters, tabs, panels and
    ''' trees when gbRTL is set and makes both text boxes right-to-left.
    ''' </summary>
    Public Sub New(ByVal iElementId As Integer, ByVal sElementType As String, Optional ByVal iXsltNId As Integer = -1, Optional ByVal bNoXml As Boolean = False)

        miElementNId = iElementId
        msElementType = sElementType
        miXsltNId = iXsltNId
        mbNoXml = bNoXml

        InitializeComponent()

        Splitter1.Mirrored = gbRTL
        Splitter2.Mirrored = gbRTL

        tbTreevw.Mirrored = gbRTL
        tcXML.Mirrored = gbRTL

        Me.Mirrored = gbRTL
        pnlXML.Mirrored = gbRTL

        tvOrg.Mirrored = gbRTL
        tvEdit.Mirrored = gbRTL

        If gbRTL Then
            txtSource.RightToLeft = RightToLeft.Yes
            txtValue.RightToLeft = RightToLeft.Yes
        End If
    End Sub

    Private Sub frmDL_InfoEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dvLng As DataView
        Dim iColonPos As Integer
        Dim drTarget() As DataRow
        Dim toolTip As ToolTip
        Dim xmldoc As Xml.XmlDocument

        ' To extract language code from language list item.
        iColonPos = InStr(gDL_trglng, "[")
        ' InStr is 1-based, so iColonPos equals the zero-based index just after "[", while IndexOf
        ' gives the zero-based index of "]". For "Abc [xy]" these are 5 and 7, and Substring(5, 2)
        ' yields "xy".
        Dim spos As Integer = gDL_trglng.ToUpper.IndexOf("]")
        msTrgLngCode = gDL_trglng.Substring(iColonPos, spos - iColonPos)

        ' Connection used by the fetches below; getSrcLngName later replaces and disposes it.
        gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")

        ' Determine available languages, set default language appropriately.
        moDL_Queries.TablePrefix = gDL_SrcDB.ExecuteScalar(goDA_Queries.Import_Prefix)
        dvLng = gDL_SrcDB.ExecuteDataset(moDL_Queries.GetDefaultLanguages(moDL_Queries.TablePrefix, True)).Tables(0).DefaultView

        ' Uses the application language when the database lists it, otherwise the row flagged
        ' Language_Default; with neither, Language keeps its earlier value.
        If dvLng.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
            drTarget = dvLng.Table.Select("Language_Default = true")
            If drTarget.Length > 0 Then
                moDL_Queries.Language = CType(drTarget(0).Item("Language_Code"), String)
            End If
        Else
            moDL_Queries.Language = gsAppLngCode
        End If

        If msElementType = "IC" Then
            pnlRTF.BringToFront()

            rtbOrgInfo.Clear()
            rtbEditInfo.Clear()

            ' Set Editing Language
            Dim sAvaliableLanguages As String = moDL_Queries.Language
            ' The source fetch writes mdOrg.rtf and the target fetch mdEdit.rtf; the language
            ' chosen above is then restored without underscores.
            moDL_Queries.Language = gDL_srclng
            Call SetRtfInfo(miElementNId, False)   '##
            moDL_Queries.Language = msTrgLngCode
            Call SetRtfInfo(miElementNId, True)

            moDL_Queries.Language = Replace(sAvaliableLanguages, "_", "")   '##

            ' SetRtfInfo writes no file when there is no text, so a failed load just leaves the
            ' box empty.
            Try
                rtbOrgInfo.LoadFile(gsFldrTemp & "/mdOrg.rtf")
            Catch ex As Exception
            End Try

            Try
                rtbEditInfo.LoadFile(gsFldrTemp & "/mdEdit.rtf")
            Catch ex As Exception
            End Try

        Else
            pnlXML.BringToFront()

            If Not mbNoXml Then
                Call DisplayXmlFile()
            End If

            Call SetXSLTList()

            ' Stays disabled until a text node or an empty-element placeholder is selected in
            ' tvEdit.
            txtValue.Enabled = False
        End If

        xmldoc = AppGeneral2.GetLanguageFile("")
        tcXML.TabPages.Item(0).Text = AppGeneral2.GetLngStringValue(xmldoc, "VALUE")
        tcXML.TabPages.Item(1).Text = AppGeneral2.GetLngStringValue(xmldoc, "SOURCECOMMON")

        Text = AppGeneral2.GetLngStringValue(xmldoc, "EDIT")

        'Assign appropriate captions to the  tabs of editing panels
        getSrcLngName()

        ' getSrcLngName, called just above, filled mSrcLngName and disposed gDL_SrcDB, so it has
        ' to come after the fetches; the writes in cmdOK_Click and UpdateXML open a new
        ' connection.
        tbTreevw.TabPages.Item(0).Text = mSrcLngName
        tbTreevw.TabPages.Item(1).Text = gDL_trglng

        'Assign tooltip to buttons
        toolTip = New ToolTip()
        toolTip.SetToolTip(Me.cmdOK, AppGeneral2.GetLngStringValue(xmldoc, "OK"))
        toolTip.SetToolTip(Me.cmdCancel, AppGeneral2.GetLngStringValue(xmldoc, "CANCEL"))
        toolTip = Nothing

        xmldoc = Nothing
    End Sub

    ''' <summary>
    ''' Only text/CDATA nodes and the placeholders under empty elements get a numeric Tag in
    ''' DisplayXmlNode; the top node holds "Root" and the others hold no Tag, so only those nodes
    ''' can be edited.
    ''' </summary>
    Private Sub tvEdit_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvEdit.AfterSelect
        'If numeric, then element was found, so enable value box
        If IsNumeric(e.Node.Tag) Then
            txtValue.Enabled = True
            mbSupressChange = True
            txtValue.Text = e.Node.Text
            mbSupressChange = False
        Else
            txtValue.Enabled = False
            txtValue.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The Source tab shows the editing document as it stands, including values already written by
    ''' txtValue_Leave.
    ''' </summary>
    Private Sub tcXML_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcXML.SelectedIndexChanged
        If tcXML.SelectedIndex = 1 Then
            txtSource.Text = moxmldoc.OuterXml
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each keystroke into the selected tree node's text; the XML document itself changes
    ''' only on Leave.
    ''' </summary>
    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        'Treenode may not be selected yet, in which case .tag doesn't exist
        If IsNumeric(tvEdit.SelectedNode.Tag) And mbSupressChange = False Then
            'Update the tree
            tvEdit.SelectedNode.Text = txtValue.Text
        End If
    End Sub

    Private Sub txtValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.Leave
        Dim thisnode As TreeNode
        Dim thistag As String
        Dim thisxmlapath As New ArrayList
        Dim i As Integer
        Dim xn As Xml.XmlNode

        thisnode = tvEdit.SelectedNode
        If IsNothing(thisnode.Tag) Then Exit Sub
        thistag = thisnode.Tag.ToString

        'Build up an arraylist of nodeindexes at each leevl upwards from selcted node
        Do While thistag <> "Root"
            ' Collects each Index from the selected node upward, stopping below the "#document"
            ' node tagged "Root"; a node with no Tag becomes "" so the walk continues.
            thisxmlapath.Add(thisnode.Index)
            thisnode = thisnode.Parent
            If IsNothing(thisnode.Tag) Then
                thistag = ""
            Else
                thistag = thisnode.Tag.ToString
            End If
        Loop
        ' Starting at DocumentElement skips the last list entry and stopping at i = 1 skips entry
        ' 0, so xn ends on the element that contains the selected text. For <r><a>hi</a></r>,
        ' selecting "hi" gives [0, 0, 0]; the loop runs once with i = 1 and moves from r to a,
        ' whose InnerText is replaced.
        xn = moxmldoc.DocumentElement

        'if this gives an error, then the path to the node doesn't match the doc structure.
        For i = thisxmlapath.Count - 2 To 1 Step -1
            ' Tree indexes are used as ChildNodes indexes, so each tree level must keep the same
            ' child order as the document; below an element with attributes, its (ATTRIBUTES)
            ' tree node comes first, so the index there is one less.
            xn = xn.ChildNodes(thisxmlapath(i) - IIf(xn.Attributes.Count > 0, 1, 0))
        Next i

        'Finally set the text
        xn.InnerText = txtValue.Text
    End Sub

    ''' <summary>
    ''' Reparses the hand-edited source into moxmldoc and rebuilds tvEdit from it, retagging the new
    ''' top node as Root; blank text empties both the tree and the document. txtValue is disabled
    ''' because the rebuild drops the selection.
    ''' </summary>
    Private Sub txtSource_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSource.Leave
        If txtSource.Text.Trim <> "" Then
            Try
                moxmldoc.LoadXml(txtSource.Text)
                tvEdit.Nodes.Clear()
                DisplayXmlNode(moxmldoc, tvEdit.Nodes)
                tvEdit.Nodes.Item(0).Expand()
                tvEdit.Nodes.Item(0).Tag = "Root"
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        Else
            tvEdit.Nodes.Clear()
            moxmldoc = New Xml.XmlDocument
        End If

        txtValue.Enabled = False
    End Sub


    ''' <summary>
    ''' Imports a chosen stylesheet into the database under its lower-cased file name, then reloads
    ''' the id list. Single quotes are doubled because the text is placed inside an SQL literal.
    ''' </summary>
    Private Sub btnXSLT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sFName As String
        Dim bExists As Boolean
        Dim oRead As IO.StreamReader
        Dim sXsltText As String

        With FileOpenDlg
            .InitialDirectory = AppGeneral2.GetDefaultFolders(DefaultFolders.DATABASE, gfrmMain.savetplFile.InitialDirectory)
            .Filter = "XML Stylesheet (*.xsl) | *.xsl"

            If .ShowDialog = DialogResult.Cancel Then
                Exit Sub
            Else
                sFName = IO.Path.GetFileName(.FileName).ToLower
                If bExists Then
                    ShowMsg(MessageStrings.Entry_already_exists, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
                Else
                    oRead = New IO.StreamReader(.FileName)
                    sXsltText = oRead.ReadToEnd
                    sXsltText = sXsltText.Replace("'", "''")
                    If gDL_SrcDB.ExecuteNonQuery(moDL_Queries.InsertXslt(sXsltText, sFName)) > 0 Then
                        Call SetXSLTList()
                    End If
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' IC edits are saved as RTF text and other types as the XML document, both for the target
    ''' language; the temp files are then removed and the form closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim sText As String
        Dim sLine As String
        Dim sr As IO.StreamReader
        Dim sSaveLang As String

        If msElementType = "IC" Then
            rtbEditInfo.SaveFile(gsFldrTemp & "/md.rtf")
            sr = New IO.StreamReader(gsFldrTemp & "/md.rtf")
            ' ReadLine drops line breaks, so each line is rejoined with vbLf. The final pass, when
            ' ReadLine returns Nothing, still appends one vbLf, which is stripped below: lines a
            ' and b build a, LF, b, LF, LF and end as a, LF, b, LF.
            Do
                sLine = sr.ReadLine()
                sText = sText & sLine & vbLf
            Loop Until sLine Is Nothing
            sr.Close()
            sr = Nothing

            'strip off last chr(10)
            sText = sText.Substring(0, sText.Length - 1)
            ' Quotes are doubled because the text is placed inside an SQL literal.
            sText = sText.Replace("'", "''")

            ' The update targets the target language; afterwards the earlier Language is restored
            ' without underscores.
            sSaveLang = moDL_Queries.Language
            moDL_Queries.Language = msTrgLngCode

            ' Load disposed gDL_SrcDB, so a new connection is opened before the update, as in UpdateXML.
            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")
            gDL_SrcDB.ExecuteNonQuery(moDL_Queries.UpdateMetadataInfo(miElementNId, msElementType, sText))

            moDL_Queries.Language = Replace(sSaveLang, "_", "")
        Else
            Call UpdateXML()
        End If

        Call ClearFiles()

        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call ClearFiles()
        Close()
    End Sub

    ''' <summary>
    ''' Deletes the RTF working files and md.xml, md.xsl and md.html from the temp folder, ignoring
    ''' any deletion error.
    ''' </summary>
    Private Sub ClearFiles()
        Try
            If System.IO.File.Exists(gsFldrTemp & "/mdOrg.rtf") Then System.IO.File.Delete(gsFldrTemp & "/mdOrg.rtf")
            If System.IO.File.Exists(gsFldrTemp & "/mdEdit.rtf") Then System.IO.File.Delete(gsFldrTemp & "/mdEdit.rtf")

            If System.IO.File.Exists(gsFldrTemp & "/md.xml") Then System.IO.File.Delete(gsFldrTemp & "/md.xml")
            If System.IO.File.Exists(gsFldrTemp & "/md.xsl") Then System.IO.File.Delete(gsFldrTemp & "/md.xsl")
            If System.IO.File.Exists(gsFldrTemp & "/md.html") Then System.IO.File.Delete(gsFldrTemp & "/md.html")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the original into tvOrg and the editing copy into tvEdit, collapsed, with each top
    ''' node tagged "Root".
    ''' </summary>
    Public Sub DisplayXmlFile()
        Dim sSaveLang As String

        ' Delete original metadata files.
        If System.IO.File.Exists(gsFldrTemp & "/mdEdit.xml") Then System.IO.File.Delete(gsFldrTemp & "/mdEdit.xml")
        ' Old files are deleted first, so each File.Exists check below reflects only what this
        ' call's SetMetadataInfo wrote.
        If System.IO.File.Exists(gsFldrTemp & "/mdOrg.xml") Then System.IO.File.Delete(gsFldrTemp & "/mdOrg.xml")
        Call SetMetadataInfo("mdOrg", miElementNId)
        If System.IO.File.Exists(gsFldrTemp & "/mdOrg.xml") Then
            moxmldoc.Load(gsFldrTemp & "/mdOrg.xml")
            DisplayXmlNode(moxmldoc, tvOrg.Nodes)
            ' Expand root node.
            tvOrg.Nodes.Item(0).Expand()
            tvOrg.Nodes.Item(0).Tag = "Root"
            ' Collapse all nodes.
            tvOrg.CollapseAll()
        End If

        ' Editing file.
        sSaveLang = moDL_Queries.Language
        ' The editing copy is fetched for the target language and loaded into moxmldoc last, so it
        ' is the document that edits change and UpdateXML saves.
        moDL_Queries.Language = msTrgLngCode
        Call SetMetadataInfo("mdEdit", miElementNId)
        If System.IO.File.Exists(gsFldrTemp & "/mdEdit.xml") Then
            moxmldoc.Load(gsFldrTemp & "/mdEdit.xml")
            DisplayXmlNode(moxmldoc, tvEdit.Nodes)
            ' Expand root node.
            tvEdit.Nodes.Item(0).Expand()
            tvEdit.Nodes.Item(0).Tag = "Root"
            ' Collapse all nodes.
            tvEdit.CollapseAll()
        Else
            ' No target-language metadata: fetch again with the saved language so the editor
            ' starts from the original text. If this also writes nothing, moxmldoc still holds the
            ' original document loaded above.
            moDL_Queries.Language = Replace(sSaveLang, "_", "")
            Call SetMetadataInfo("mdEdit", miElementNId)
            If System.IO.File.Exists(gsFldrTemp & "/mdEdit.xml") Then
                moxmldoc.Load(gsFldrTemp & "/mdEdit.xml")
                DisplayXmlNode(moxmldoc, tvEdit.Nodes)
                ' Expand root node.
                tvEdit.Nodes.Item(0).Expand()
                tvEdit.Nodes.Item(0).Tag = "Root"
                ' Collapse all nodes.
                tvEdit.CollapseAll()
            End If
        End If

        moDL_Queries.Language = Replace(sSaveLang, "_", "")
    End Sub

    ''' <summary>
    ''' Writes the element's metadata to sFileName.xml, its stylesheet to sFileName.xsl and an HTML
    ''' page that renders one with the other, all in the temp folder.
    ''' </summary>
    Private Sub SetMetadataInfo(ByVal sFileName As String, ByVal ElementNId As String)
        Dim dtbl As DataTable
        Dim sXsltFilename As String = ""
        Dim sElementType As String
        Dim iXsltNId As Integer = 0
        Dim sXsltText As String = ""
        Dim vStyleSheet As Object = sXsltText
        Dim oWrite As StreamWriter
        Dim ex As Exception
        Dim sXmlText As String

        Select Case msElementType.ToLower
            Case "i"
                sElementType = "I"
                sXsltFilename = "DEF_IND.xsl"
            Case "a"
                sElementType = "A"
                sXsltFilename = "DEF_MAP.xsl"
            Case "sr"
                sElementType = "S"
                sXsltFilename = "DEF_SRC.xsl"
            Case Else
                sElementType = "IC"
        End Select

        Try
            ' A failing query is swallowed and leaves dtbl Nothing, in which case no files are
            ' written.
            dtbl = gDL_SrcDB.ExecuteDataset(moDL_Queries.GetMetadataInfo(sElementType, ElementNId)).Tables(0)
        Catch ex

        End Try

        If IsNothing(dtbl) Then
        ElseIf dtbl.Rows.Count > 0 Then
            If Not IsDBNull(dtbl.Rows(0).Item(0)) Then
                ' Blank metadata writes no file, so the callers' File.Exists checks fail.
                If dtbl.Rows(0).Item(0).ToString.Trim.Length = 0 Then Exit Sub
                mbNoXml = False
                sXmlText = CType(dtbl.Rows(0).Item(0), String)
                oWrite = New StreamWriter(gsFldrTemp & "/" & sFileName & ".xml")
                oWrite.Write(sXmlText)
                oWrite.Close()
                oWrite = Nothing

                sXmlText = ""

                dtbl = Nothing
                ' A stylesheet stored for the element takes precedence; otherwise the default
                ' template for the type is copied, and without one the method returns before
                ' writing the HTML.
                dtbl = gDL_SrcDB.ExecuteDataset(moDL_Queries.GetXSLT(sElementType, ElementNId)).Tables(0)

                If IsNothing(dtbl) OrElse dtbl.Rows.Count = 0 Then
                    ' copy default XSLT with appropriate filename
                    If System.IO.File.Exists(gsFldrTemplates & "/XSLT/" & sXsltFilename) Then
                        System.IO.File.Copy(gsFldrTemplates & "/XSLT/" & sXsltFilename, gsFldrTemp & "/" & sFileName & ".xsl", True)
                    Else
                        Try
                        Catch ex
                            Console.Write(ex.Message)
                        End Try
                        Exit Sub
                    End If
                Else
                    sXsltText = CType(dtbl.Rows(0).Item("XSLT_Text"), String)
                    oWrite = New StreamWriter(gsFldrTemp & "/" & sFileName & ".xsl")
                    oWrite.Write(sXsltText)
                    oWrite.Close()
                    oWrite = Nothing
                End If

                ' Write temporary HTML file.
                oWrite = New StreamWriter(gsFldrTemp & "/" & sFileName & ".html")
                ' The page loads the .xml and .xsl by relative name through the MSXML DOM and
                ' writes the transform result, so all three files must stay together.
                oWrite.WriteLine("<html>")
                oWrite.WriteLine("<body><script type=""text/javascript"">")
                oWrite.WriteLine("var xml = new ActiveXObject(""Microsoft.XMLDOM"")")
                oWrite.WriteLine("xml.async = false")
                oWrite.WriteLine("xml.load(""" & sFileName & ".xml"")")
                oWrite.WriteLine("var xsl = new ActiveXObject(""Microsoft.XMLDOM"")")
                oWrite.WriteLine("xsl.async = false")
                oWrite.WriteLine("xsl.load(""" & sFileName & ".xsl"")")
                oWrite.WriteLine("document.write(xml.transformNode(xsl))</script></body>")
                oWrite.WriteLine("</html>")
                oWrite.Close()
                oWrite = Nothing

            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches "IC" metadata for the current query language and writes it unchanged to mdEdit.rtf
    ''' when bTarget is set, otherwise to mdOrg.rtf; null or blank text deletes that file through
    ''' ClearRtfInfo, and no rows leaves any existing file as it is.
    ''' </summary>
    Private Sub SetRtfInfo(ByVal ElementNId As String, ByVal bTarget As Boolean)
        Dim dtbl As DataTable
        Dim sFile As String = CType(IIf(bTarget, "/mdEdit.rtf", "/mdOrg.rtf"), String)
        Dim sXmlText As String

        dtbl = gDL_SrcDB.ExecuteDataset(moDL_Queries.GetMetadataInfo("IC", ElementNId)).Tables(0)

        If dtbl.Rows.Count > 0 Then
            If IsDBNull(dtbl.Rows(0).Item(0)) OrElse dtbl.Rows(0).Item(0).ToString.Trim.Length = 0 Then
                ClearRtfInfo(bTarget)
            Else
                sXmlText = CType(dtbl.Rows(0).Item(0), String)
                Dim oWrite As New StreamWriter(gsFldrTemp & sFile)
                oWrite.Write(sXmlText)
                oWrite.Close()
                oWrite = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears rtbOrgInfo and deletes the chosen RTF working file, ignoring deletion errors.
    ''' </summary>
    Private Sub ClearRtfInfo(ByVal bTarget As Boolean)
        rtbOrgInfo.Clear()

        Try
            If bTarget Then
                If File.Exists(gsFldrTemp & "/mdEdit.rtf") Then File.Delete(gsFldrTemp & "/mdEdit.rtf")
            Else
                If File.Exists(gsFldrTemp & "/mdOrg.rtf") Then File.Delete(gsFldrTemp & "/mdOrg.rtf")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Recursively adds one tree node per XML node under nodes, labelled by type.
    ''' </summary>
    Public Sub DisplayXmlNode(ByVal xmlnode As Xml.XmlNode, ByVal nodes As TreeNodeCollection)
        Dim tn As TreeNode
        Dim xnode As Xml.XmlNode

        tn = nodes.Add(xmlnode.Name)

        Select Case xmlnode.NodeType
            Case Xml.XmlNodeType.Element
                ' An empty element gets a gray, tagged placeholder child so it can be selected and
                ' given text.
                If Not xmlnode.HasChildNodes Then
                    Dim tn1 As New TreeNode
                    tn1.BackColor = Color.LightGray
                    tn1.Tag = miTagCtr
                    tn.Nodes.Add(tn1)
                End If

                ' The attribute list is display-only, has no Tag and sits before the XML children,
                ' which is why txtValue_Leave subtracts one below elements with attributes.
                If xmlnode.Attributes.Count > 0 Then
                    Dim attrib As Xml.XmlAttribute
                    Dim attribnode As TreeNode
                    attribnode = tn.Nodes.Add("(ATTRIBUTES)")
                    For Each attrib In xmlnode.Attributes
                        attribnode.Nodes.Add(attrib.Name & " = '" & attrib.Value & "'")
                    Next
                End If

            Case Xml.XmlNodeType.Text, Xml.XmlNodeType.CDATA
                tn.Text = xmlnode.Value
                tn.BackColor = Color.LightGray
                tn.Tag = miTagCtr   'to identif a source line from the proposed line. = indent to the line

            Case Xml.XmlNodeType.Comment
                tn.Text = "<!--" & xmlnode.Value & "-->"

            Case Xml.XmlNodeType.ProcessingInstruction, Xml.XmlNodeType.XmlDeclaration
                tn.Text = "<?" & xmlnode.Name & " " & xmlnode.Value & "?>"
        End Select

        ' Children follow any placeholder and attribute nodes, in document order.
        xnode = xmlnode.FirstChild
        Do While Not xnode Is Nothing
            DisplayXmlNode(xnode, tn.Nodes)
            xnode = xnode.NextSibling
        Loop

        ' Incremented after the whole subtree, so each XML node shown uses one value.
        miTagCtr = miTagCtr + 1
    End Sub

    ''' <summary>
    ''' Rebuilds miColXsltNId from every stylesheet row in the database.
    ''' </summary>
    Private Sub SetXSLTList()
        Dim dtblXSLT As DataTable
        Dim i As Integer
        Dim iSelIndex As Integer = -1

        dtblXSLT = gDL_SrcDB.ExecuteDataset(moDL_Queries.GetXSLT("")).Tables(0)
        miColXsltNId.Clear()

        miColXsltNId.Add(-1)

        For i = 0 To dtblXSLT.Rows.Count - 1
            If miXsltNId = dtblXSLT.Rows(i).Item("XSLT_NId") Then
                iSelIndex = i + 1
            End If

            miColXsltNId.Add(dtblXSLT.Rows(i).Item("XSLT_NId"))
        Next
    End Sub

    ''' <summary>
    ''' Saves the editing document's serialized XML for the target language on a new connection,
    ''' with quotes doubled for the SQL literal, then restores Language without underscores.
    ''' </summary>
    Private Sub UpdateXML()

        Dim sXmlText As String
        Dim sSaveLang As String

        sXmlText = moxmldoc.OuterXml
        sXmlText = sXmlText.Replace("'", "''")

        sSaveLang = moDL_Queries.Language
        moDL_Queries.Language = msTrgLngCode

        gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")
        gDL_SrcDB.ExecuteNonQuery(moDL_Queries.UpdateMetadataInfo(miElementNId, msElementType, sXmlText))

        moDL_Queries.Language = Replace(sSaveLang, "_", "")


    End Sub

    ''' <summary>
    ''' Handles both expand and select on tvEdit, mirroring its expansion onto tvOrg from the top
    ''' down; errors such as an empty tree are ignored.
    ''' </summary>
    Private Sub tvEdit_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvEdit.AfterExpand, tvEdit.AfterSelect
        Try
            ExpandNodes(tvEdit.Nodes(0), tvOrg.Nodes(0), False)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the tvEdit handler, with tvOrg driving tvEdit.
    ''' </summary>
    Private Sub tvOrg_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvOrg.AfterExpand, tvOrg.AfterSelect
        Try
            ExpandNodes(tvEdit.Nodes(0), tvOrg.Nodes(0), True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Walks the driving tree (tvOrg when bOrg is True) and expands or collapses the node at the
    ''' same child index in the other tree. When the shapes differ, indexing the other tree throws,
    ''' and the Catch ends mirroring for the remaining siblings at that level.
    ''' </summary>
    Private Sub ExpandNodes(ByVal EditNode As TreeNode, ByVal OrgNode As TreeNode, ByVal bOrg As Boolean)
        Try
            If bOrg Then
                If OrgNode.IsExpanded Then
                    EditNode.Expand()
                    For Each tn As TreeNode In OrgNode.Nodes
                        ExpandNodes(EditNode.Nodes(tn.Index), tn, bOrg)
                    Next
                Else
                    EditNode.Collapse()
                End If
            Else
                If EditNode.IsExpanded Then
                    OrgNode.Expand()
                    For Each tn As TreeNode In EditNode.Nodes
                        ExpandNodes(tn, OrgNode.Nodes(tn.Index), bOrg)
                    Next
                Else
                    OrgNode.Collapse()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the display name of gDL_srclng into mSrcLngName using the table prefix, reporting any
    ''' error; the connection it opens is disposed in Finally.
    ''' </summary>
    Private Function getSrcLngName() As String
        Dim selectedLanguage As String = gDL_srclng
        Dim moDl As New DI5_DAQuery.Queries

        Try

            getAndSet_Prefix()
            moDl.TablePrefix = mTablePerfix


            Dim sql As String = moDl.get_languageName(selectedLanguage)


            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")


            mSrcLngName = Convert.ToString(gDL_SrcDB.ExecuteDataset(sql).Tables(0).Rows(0)(0))

        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            gDL_SrcDB.Dispose()
            moDl = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the table prefix into mTablePerfix on its own connection, disposed in Finally.
    ''' </summary>
    Private Sub getAndSet_Prefix()
        Dim moDBLayer As New DI5_DAQuery.Queries
        Dim sSql As String
        Try
            sSql = moDBLayer.Import_Prefix

            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "<database-password>", "", "")

            mTablePerfix = Convert.ToString(gDL_SrcDB.ExecuteDataset(sSql).Tables(0).Rows(0)(0))

        Catch ex As Exception
            ShowErrorMessage(ex)

        Finally
            gDL_SrcDB.Dispose()
            moDBLayer = Nothing
        End Try
    End Sub
End Class
