' Builds and fills the left-hand tree of the translation form, where each node's Tag string tells
' which kind of record is being translated, and loads and saves the Assistant help text for a
' chosen entry. createTreeView lays out the fixed top-level nodes from the language file. fillTree
' (through getTreeChildRecords) and fillAssistantTree add child nodes from the database file in
' gDL_newCopiedFile, but only the first time a node is opened. LoadAssistantInfo fills the source
' and target editors for an assistant entry. UpdateAssistantInfo writes the target text back for
' msAssistantNid, which fillAssistantTree and ClearAssistantControls reset. Every database method
' except CreateAssistantTbl opens gDL_SrcDB itself and disposes it in its Finally block.
#Region " Imports "
Imports System.Data.OleDb
Imports System.Data

Imports DI5_DAQuery
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
#End Region


Partial Public Class frmDL_TranslateLanguage
    Inherits RTLForm

#Region "private string constant declarationsF"
#End Region

#Region " Create Tree "

    ''' <summary>
    ''' Builds one root node. Each child's Tag is set by position, so the indexes must follow
    ''' insertion order. With gbPiSP2 True the root ends with 14 children (0–13): Area is 0,
    ''' Indicator is 4, the classifications node is 5, Subgroup is 6 and Assistant is 13. Inserting
    ''' or removing a node shifts every later index.
    ''' </summary>
    Private Sub createTreeView()
        Dim oLngDoc As Xml.XmlDocument
        Dim parent_SubNode As TreeNode    ' node for classifications
        ' Clearing first means a second call rebuilds the tree instead of adding a second root.
        trview.Nodes.Clear()
        oLngDoc = AppGeneral2.GetLanguageFile("")
        Try
            ' Mirrors the tree when the form runs right-to-left.
            trview.Mirrored = gbRTL
            trview.Dock = DockStyle.Left
            trview.Cursor = Cursors.Hand
            Dim parent_Node As New TreeNode   ' parent node
            parent_Node.Text = GetLngStringValue(oLngDoc, "TRANSLATEDFROM")
            parent_Node.Tag = "ParentNode"

            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "AREA")))                    'Area Map
            parent_Node.Nodes(0).Tag = "Area"


            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "AREA_FEATURE_TYPE")))
            parent_Node.Nodes(1).Tag = "Area_Feature_Type"

            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "AREA_LEVEL")))
            parent_Node.Nodes(2).Tag = "Area_Level"

            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "FOOTNOTES")))
            parent_Node.Nodes(3).Tag = "FootNote"

            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "INDICATOR")))
            parent_Node.Nodes(4).Tag = "Indicator"

            'Classifications
            parent_SubNode = New TreeNode
            parent_SubNode.Text = GetLngStringValue(oLngDoc, "CLASSIFICATION_INDICATOR")
            parent_SubNode.Tag = "Indicator_Classifications"
            'sector
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "SECTOR")))
            parent_SubNode.Nodes(0).Tag = "SC"
            'Goal
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "GOAL")))
            parent_SubNode.Nodes(1).Tag = "GL"
            'CF
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "CF")))
            parent_SubNode.Nodes(2).Tag = "CF"
            'Theme
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "THEME")))
            parent_SubNode.Nodes(3).Tag = "TH"
            'Institution
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "INSTITUTION")))
            parent_SubNode.Nodes(4).Tag = "IN"
            'Convention
            parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "CONVENTION")))
            parent_SubNode.Nodes(5).Tag = "CN"
            'Source
            If (gDL_TranslationType = 2) Then
                parent_SubNode.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "SOURCE")))
                parent_SubNode.Nodes(6).Tag = "SR"
            End If

            parent_Node.Nodes.Add(parent_SubNode)


            ' Index 6 is valid here only because the classifications node already occupies index
            ' 5.
            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "SUBGROUP")))
            parent_Node.Nodes(6).Tag = "Subgroup"
            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "SUBGROUP_VALS")))
            parent_Node.Nodes(7).Tag = "Subgroup_Vals"
            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "UNIT")))
            parent_Node.Nodes(8).Tag = "Unit"
            parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "LAYERNAME")))
            parent_Node.Nodes(9).Tag = "Area_Map_Metadata"


            ' The four notes and assistant nodes (indexes 10–13) and the assistant editor
            ' formatting are set up only when gbPiSP2 is True.
            If gbPiSP2 = True Then
                'Node Notes
                parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "NOTES_NOTES")))
                parent_Node.Nodes(10).Tag = "Notes"
                parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "NOTES_CLASSIFICATION")))
                parent_Node.Nodes(11).Tag = "Notes_Classification"
                parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "DXA_TOPICS")))
                parent_Node.Nodes(12).Tag = "Assistant_Topic"
                'Create TX Control
                SetTxtControlFormat()
                parent_Node.Nodes.Add(New TreeNode(GetLngStringValue(oLngDoc, "ASSISTANT"))) 'Assistant Topic Language subnode
                parent_Node.Nodes(13).Tag = "Assistant"
                'End Node Notes

            End If

            trview.Nodes.Add(parent_Node)
            trview.ExpandAll()

            ' The same localized text used for node 9 is kept in msAreaMapMetadata_DisplayName.
            msAreaMapMetadata_DisplayName = GetLngStringValue(oLngDoc, "LAYERNAME")
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            oLngDoc = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads children lazily. If the node already has any descendants, it only expands them, so the
    ''' database is queried once per node. tblName picks the name column, the NID column and the tag
    ''' prefix. For example, an AREA row with AREA_NID 12 becomes a child whose Tag is "ARNID_12".
    ''' </summary>
    Private Sub fillTree(ByVal tree_parentNode As TreeNode, Optional ByVal Parent_ID As Integer = -1, Optional ByVal sClassifciationType As String = "", Optional ByVal tblName As String = "")


        If (tree_parentNode.GetNodeCount(True) > 0) Then
            tree_parentNode.ExpandAll()
            Exit Sub
        End If

        Dim strNameColumn As String
        Dim strNidColumn As String
        Dim drd As DataRowView
        Dim oChildDataView As DataView
        Dim nameSpacePrefixString As String
        Dim childnode As TreeNode

        ' chnage query column if new tags are used
        oChildDataView = getTreeChildRecords(Parent_ID, sClassifciationType, tblName)
        ' getTreeChildRecords returns Nothing after it has shown an error, so nothing is added in
        ' that case.
        If oChildDataView Is Nothing Then Exit Sub
        If (tblName = "INDICATOR_CLASSIFICATIONS") Then
            strNameColumn = "IC_NAME"
            strNidColumn = "IC_NID"
            nameSpacePrefixString = "ICNID_"
        ElseIf (tblName = "AREA") Then
            strNameColumn = "AREA_NAME"
            strNidColumn = "AREA_NID"
            nameSpacePrefixString = "ARNID_"
        End If


        For Each drd In oChildDataView
            ' Rows whose name or NID is null are skipped, so every child carries both a caption
            ' and a prefixed NID tag.
            If Not IsDBNull(drd.Item(strNameColumn)) And Not IsDBNull(drd.Item(strNidColumn)) Then

                childnode = New TreeNode
                childnode.Text = drd.Item(strNameColumn).ToString
                childnode.Tag = nameSpacePrefixString & drd.Item(strNidColumn).ToString
                ' Add  in  parent node
                tree_parentNode.Nodes.Add(childnode)
                childnode = Nothing
            End If
        Next

        ' Expands only when at least one child was added.
        If (tree_parentNode.GetNodeCount(True) > 0) Then
            tree_parentNode.ExpandAll()
        End If

    End Sub

    ' get child node information for passed id
    Private Function getTreeChildRecords(ByVal Parent_ID As Integer, Optional ByVal sClassifciationType As String = "", Optional ByVal tblName As String = "") As DataView
        ' Builds the SQL through a Queries object set to the table prefix and source language,
        ' runs it on a freshly opened gDL_SrcDB and returns the view. On an exception the error is
        ' shown and the function returns Nothing.
        Try
            moDA_SrcQueries = New DI5_DAQuery.Queries()
            moDA_SrcQueries.TablePrefix = mTablePrefix
            moDA_SrcQueries.Language = gDL_srclng
            Dim searchSQL As String
            Dim drResult As DataView

            Dim sLngCode As String
            ' Takes the two characters right after the first "[" in gDL_trglng. For "French [fr]",
            ' InStr gives 8, so Mid starts at 9 and returns "fr". With no "[", InStr gives 0 and
            ' Mid returns the first two characters.
            sLngCode = Mid(gDL_trglng, InStr(gDL_trglng, "[") + 1, 2)

            ' search under the source database
            If (tblName = "INDICATOR_CLASSIFICATIONS") Then

                searchSQL = moDA_SrcQueries.get_child_nodes_IndicatorClassification(sLngCode, Parent_ID, sClassifciationType)

            ElseIf (tblName = "AREA") Then

                searchSQL = moDA_SrcQueries.get_child_nodes_Area(sLngCode, Parent_ID)

            End If

            ' The query object is needed only to produce the SQL text, so it is released before
            ' the database is opened.
            moDA_SrcQueries = Nothing

            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "YOUR_DB_PASSWORD", "", "")
            drResult = gDL_SrcDB.ExtractDataView(searchSQL)
            gDL_SrcDB.Dispose()
            Return drResult
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not gDL_SrcDB Is Nothing Then
                gDL_SrcDB.Dispose()
            End If
        End Try


    End Function
#End Region


#Region "Topic Assistant"
    ''' <summary>
    ''' Creates the target-language eBook table, then copies the EBook value from the first row of
    ''' the source-language table into a new target row. Names are the prefix, "_Assistant_eBook"
    ''' and the code; for example, prefix "UT" and code "fr" give "UT_Assistant_eBookfr". gDL_SrcDB
    ''' must already be open, because this method never opens it.
    ''' </summary>
    Private Sub CreateAssistantTbl(ByVal sSrcLngCode As String, ByVal sTrgLngCode As String, ByRef moDA_SrcQueries As DI5_DAQuery.Queries)
        Dim mdvAssistantLng As DataView
        Dim sAssistantNameC0 As String
        Dim sSrcAssistantTbl As String
        Dim sTrgAssistantTbl As String

        sSrcAssistantTbl = mTablePrefix & "_Assistant_eBook" & sSrcLngCode
        sTrgAssistantTbl = mTablePrefix & "_Assistant_eBook" & sTrgLngCode

        ' A failure to create the table is shown, but the copy is still attempted against whatever
        ' target table exists.
        Try
            gDL_SrcDB.ExecuteNonQuery(moDA_SrcQueries.CreateAssistantEBookTbl(sTrgAssistantTbl, False))
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try


        sAssistantNameC0 = ""

        Try

            mdvAssistantLng = gDL_SrcDB.ExtractDataView(moDA_SrcQueries.GetALLTopics(sSrcAssistantTbl, ""))
            ' Only runs when the source has rows, and copies only row 0.
            If mdvAssistantLng.Count > 0 Then
                Dim oDbCommand As New OleDbCommand
                oDbCommand.Connection = gDL_SrcDB.GetConnection

                ' The command builder generates the INSERT from this SELECT, which lets
                ' oDbDataAdapter.Update write the new row.
                Dim oDbDataAdapter As New OleDbDataAdapter("Select * from  " & sTrgAssistantTbl, gDL_SrcDB.GetConnection)

                Dim oDbCommandBuilder As New OleDbCommandBuilder(oDbDataAdapter)

                Dim dsLng As New DataSet(sTrgAssistantTbl)
                Dim orow As DataRow

                ' AddWithKey loads the primary key into the schema, which the command builder
                ' needs to generate commands.
                oDbDataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                oDbDataAdapter.Fill(dsLng, sTrgAssistantTbl)
                orow = dsLng.Tables(0).NewRow

                ' Any error from this insert is discarded without a message, and cleanup below
                ' still runs.
                Try
                    orow.Item("EBook") = mdvAssistantLng(0).Item("EBook")
                    dsLng.Tables(0).Rows.Add(orow)
                    oDbDataAdapter.Update(dsLng, sTrgAssistantTbl)
                Catch ex As Exception

                End Try
                If Not (IsNothing(oDbCommandBuilder)) Then
                    oDbCommandBuilder.Dispose()
                    oDbCommandBuilder = Nothing
                End If
                If Not (IsNothing(oDbCommand)) Then
                    oDbCommand.Dispose()
                    oDbCommand = Nothing
                End If
                If Not (IsNothing(oDbDataAdapter)) Then
                    oDbDataAdapter.Dispose()
                    oDbDataAdapter = Nothing
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The source view is disposed whether the copy succeeded or not.
            If Not (IsNothing(mdvAssistantLng)) Then
                mdvAssistantLng.Dispose()
                mdvAssistantLng = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds one child per topic from the prefix "_Assistant_Topic_" table for the source language,
    ''' and under each topic one child per assistant entry from the "_Assistant_" table. Tags are
    ''' "Topic_" or "Assistant_" plus the NID. msAssistantNid is cleared before the early exit, so
    ''' the current entry is reset even when the tree is already filled.
    ''' </summary>
    Private Sub fillAssistantTree(ByVal tree_parentNode As TreeNode)
        Dim drResult As DataView
        Const csPrefixTopic As String = "Topic_"
        Const csPrefixAssistant As String = "Assistant_"

        msAssistantNid = ""
        If (tree_parentNode.GetNodeCount(True) > 0) Then
            tree_parentNode.ExpandAll()
            Exit Sub
        End If

        Try
            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "YOUR_DB_PASSWORD", "", "")

            moDA_SrcQueries = New DI5_DAQuery.Queries
            moDA_SrcQueries.TablePrefix = mTablePrefix

            Dim strTopicSQL As String
            Dim strSubTopicSQL As String
            Dim drSubTopicResult As DataView
            Dim ochildnode As TreeNode

            ' The table name is built from mTablePrefix and gDL_srclng, so it must match the
            ' naming used when the assistant tables were created.
            strTopicSQL = moDA_SrcQueries.GetALLTopics(mTablePrefix & "_Assistant_Topic_" & gDL_srclng, "")
            drResult = gDL_SrcDB.ExtractDataView(strTopicSQL)
            Dim drow As DataRowView
            Dim dsubrow As DataRowView
            For Each drow In drResult
                ochildnode = New TreeNode
                ochildnode.Text = drow.Item("Topic_Name").ToString
                ochildnode.Tag = csPrefixTopic & drow.Item("Topic_Nid").ToString

                ' Filters entries by the current topic; Topic_Nid 3 gives " where Topic_Nid=3".
                strSubTopicSQL = moDA_SrcQueries.GetALLTopics(mTablePrefix & "_Assistant_" & gDL_srclng, " where Topic_Nid=" & drow.Item("Topic_Nid").ToString)
                Try
                    drSubTopicResult = gDL_SrcDB.ExtractDataView(strSubTopicSQL)

                    For Each dsubrow In drSubTopicResult
                        Dim oSubChildNode As New TreeNode
                        ' The caption is the localized label from GetTopicName for the row's
                        ' Assistant_Type code.
                        oSubChildNode.Text = GetTopicName(dsubrow.Item("Assistant_Type").ToString)
                        oSubChildNode.Tag = csPrefixAssistant & dsubrow.Item("Assistant_Nid").ToString
                        ochildnode.Nodes.Add(oSubChildNode)
                        oSubChildNode = Nothing
                    Next
                Catch exp As Exception
                    ShowErrorMessage(exp)
                Finally
                    If Not (IsNothing(drSubTopicResult)) Then
                        drSubTopicResult.Dispose()
                        drSubTopicResult = Nothing
                    End If
                End Try
                tree_parentNode.Nodes.Add(ochildnode)
                ochildnode = Nothing
            Next

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not (IsNothing(drResult)) Then
                drResult.Dispose()
                drResult = Nothing
            End If
            If Not gDL_SrcDB Is Nothing Then
                gDL_SrcDB.Dispose()
            End If
        End Try

        ' Expands only when at least one topic was added.
        If (tree_parentNode.GetNodeCount(True) > 0) Then
            tree_parentNode.ExpandAll()
        End If

    End Sub

    ''' <summary>
    ''' Saves the target editor's text into the target-language assistant table for msAssistantNid.
    ''' It does nothing while msAssistantNid is empty, which is the state after
    ''' ClearAssistantControls or fillAssistantTree.
    ''' </summary>
    Private Sub UpdateAssistantInfo()
        Dim sSQL As String

        Dim iOpenBracket As Integer
        Dim iCloseBracket As Integer
        Dim sTrgCode As String
        Dim sTrgAssistantTbl As String

        If msAssistantNid = "" Then Exit Sub
        Try
            moDA_SrcQueries = New DI5_DAQuery.Queries
            moDA_SrcQueries.TablePrefix = mTablePrefix

            iOpenBracket = InStr(gDL_trglng, "[") '1 to 3
            iCloseBracket = gDL_trglng.ToUpper.IndexOf("]")
            sTrgCode = gDL_trglng.Substring(iOpenBracket, iCloseBracket - iOpenBracket)

            sTrgAssistantTbl = mTablePrefix & "_ASSISTANT_" & sTrgCode
            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "YOUR_DB_PASSWORD", "", "")
            ' The target editor's value is passed through RemoveQuotes before it is put into the
            ' update SQL.
            sSQL = moDA_SrcQueries.UpdateBlankTopicRecord(sTrgAssistantTbl, RemoveQuotes(ucAssistantTRG.prp_GetValue.ToString), "", msAssistantNid)
            gDL_SrcDB.ExecuteNonQuery(sSQL)

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not gDL_SrcDB Is Nothing Then
                gDL_SrcDB.Dispose()
            End If
            moDA_SrcQueries = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the source and target assistant text for sNid into the two editors. Each load has its
    ''' own Try, so a failure blanks only the editor concerned. The source is loaded first because
    ''' the target fallback copies it.
    ''' </summary>
    Private Sub LoadAssistantInfo(ByVal sNid As String)
        Dim sSQL As String
        Dim drResult As DataView

        Dim iOpenBracket As Integer
        Dim iCloseBracket As Integer
        Dim sTrgCode As String
        Dim sTrgAssistantTbl As String
        Dim sSrcAssistantTbl As String

        Try

            iOpenBracket = InStr(gDL_trglng, "[") '1 to 3
            iCloseBracket = gDL_trglng.ToUpper.IndexOf("]")
            sTrgCode = gDL_trglng.Substring(iOpenBracket, iCloseBracket - iOpenBracket)

            moDA_SrcQueries = New DI5_DAQuery.Queries
            moDA_SrcQueries.TablePrefix = mTablePrefix
            gDL_SrcDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, gDL_newCopiedFile, "YOUR_DB_PASSWORD", "", "")

            Try
                ' The source table uses gDL_srclng as it stands, while the target table uses the
                ' bracketed code from gDL_trglng.
                sSrcAssistantTbl = mTablePrefix & "_ASSISTANT_" & gDL_srclng
                sSQL = moDA_SrcQueries.GetAssistantValue(sSrcAssistantTbl, sNid)
                drResult = gDL_SrcDB.ExtractDataView(sSQL)

                ' When no source row exists, this method leaves the source editor unchanged.
                If drResult.Count > 0 Then
                    ucAssistantSRC.prp_SetValue = drResult(0).Item("Assistant").ToString
                End If

            Catch ex As Exception
                ucAssistantSRC.prp_SetValue = ""
                ShowErrorMessage(ex)
            Finally
                If Not (IsNothing(drResult)) Then
                    drResult.Dispose()
                    drResult = Nothing
                End If
            End Try

            Try
                sTrgAssistantTbl = mTablePrefix & "_ASSISTANT_" & sTrgCode
                sSQL = moDA_SrcQueries.GetAssistantValue(sTrgAssistantTbl, sNid)
                drResult = gDL_SrcDB.ExtractDataView(sSQL)

                If drResult.Count > 0 Then
                    ucAssistantTRG.prp_SetValue = drResult(0).Item("Assistant").ToString
                Else
                    'If no records are returned for the Target Language copy the Source Language 
                    'Description into the Target Language TextBox to start with so the user
                    'has something to start with
                    ucAssistantTRG.prp_SetValue = ucAssistantSRC.prp_GetValue.ToString
                End If

            Catch ex As Exception
                ucAssistantTRG.prp_SetValue = ""
                ShowErrorMessage(ex)
            Finally
                If Not (IsNothing(drResult)) Then
                    drResult.Dispose()
                    drResult = Nothing
                End If
            End Try
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            If Not gDL_SrcDB Is Nothing Then
                gDL_SrcDB.Dispose()
            End If
            moDA_SrcQueries = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Blanks both editors and clears msAssistantNid, so UpdateAssistantInfo does nothing until
    ''' another entry is chosen. bDisable sets both editors to disabled when True and enabled
    ''' otherwise.
    ''' </summary>
    Private Sub ClearAssistantControls(Optional ByVal bDisable As Boolean = False)

        ucAssistantSRC.prp_SetValue = ""
        ucAssistantTRG.prp_SetValue = ""


        msAssistantNid = ""
        If (bDisable = True) Then
            ucAssistantSRC.Enabled = False
            ucAssistantTRG.Enabled = False
        Else
            ucAssistantSRC.Enabled = True
            ucAssistantTRG.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Maps an Assistant_Type code to its localized caption. Wizard steps combine two strings with
    ''' " - ". Any unmatched code is returned unchanged. The language file is loaded on every call,
    ''' so once per assistant row in fillAssistantTree.
    ''' </summary>
    Private Function GetTopicName(ByVal sType As String) As String
        Dim oLngDoc As Xml.XmlDocument
        oLngDoc = AppGeneral2.GetLanguageFile("")
        Select Case sType
            Case "I"
                sType = GetLngStringValue(oLngDoc, "INDICATOR") '"Indicator"
            Case "A"
                sType = GetLngStringValue(oLngDoc, "AREA") '"Area"
            Case "T"
                sType = GetLngStringValue(oLngDoc, "TIMEPERIOD") '"Time Period"
            Case DATA_VIEW_TYPE
                sType = GetLngStringValue(oLngDoc, "DATAVIEW_COMMON") '"Data View"
            Case DATA_VIEW_SOURCE_TYPE
                sType = GetLngStringValue(oLngDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(oLngDoc, "SOURCECOMMON") '"Data View - Source"
            Case DATA_VIEW_SUBGROUP_TYPE
                sType = GetLngStringValue(oLngDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(oLngDoc, "SUBGROUP") '"Data View - Subgroup"
            Case DATA_VIEW_UNIT_TYPE
                sType = GetLngStringValue(oLngDoc, "DATAVIEW_COMMON") & " - " & GetLngStringValue(oLngDoc, "UNIT") '"Data View - Unit"
            Case GW1_TYPE
                sType = GetLngStringValue(oLngDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP1") '"Graph Wizard - Step 1"
            Case GW2_TYPE
                sType = GetLngStringValue(oLngDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP2") '"Graph Wizard - Step 2"
            Case GW3_TYPE
                sType = GetLngStringValue(oLngDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP3") '"Graph Wizard - Step 3"
            Case GW4_TYPE
                sType = GetLngStringValue(oLngDoc, "GRAPHWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP4") ' "Graph Wizard - Step 4"
            Case MW1_TYPE
                sType = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP1") '"Map Wizard - Step 1"
            Case MW2_TYPE
                sType = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP2") '"Map Wizard - Step 2"
            Case MW3_TYPE
                sType = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP3") '"Map Wizard - Step 3"
            Case MW4_TYPE
                sType = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP4") '"Map Wizard - Step 4"
            Case MW5_TYPE
                sType = GetLngStringValue(oLngDoc, "MAPWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP5") '"Map Wizard - Step 5"
            Case TW1_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP1") '"Table Wizard - Step 1"
            Case TW2_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP2") '"Table Wizard - Step 2"
            Case TW3_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP3") '"Table Wizard - Step 3"
            Case TW4_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP4") '"Table Wizard - Step 4"
            Case TW5_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP5") '"Table Wizard - Step 5"
            Case TW6_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP6") '"Table Wizard - Step 6"
            Case TW7_TYPE
                sType = GetLngStringValue(oLngDoc, "TABLEWIZARD") & " - " & GetLngStringValue(oLngDoc, "STEP7") '"Table Wizard - Step 7"
        End Select

        Return sType
    End Function

    ''' <summary>
    ''' Called from createTreeView. The source editor is read-only with every bar and menu hidden.
    ''' The target editor keeps its button bar, status bar and menu for editing. Both use the same
    ''' ViewMode.
    ''' </summary>
    Private Sub SetTxtControlFormat()
        With ucAssistantSRC
            .prp_ShowButtonBar = False
            .prp_ShowRulerBar = False
            .prp_ShowStatusBar = False
            .prp_ShowMenuStrip = False
            .txtCtrl.EditMode = TXTextControl.EditMode.ReadOnly

            .txtCtrl.ViewMode = CType(3, TXTextControl.ViewMode)

        End With

        With ucAssistantTRG
            .prp_ShowButtonBar = True
            .prp_ShowRulerBar = False
            .prp_ShowStatusBar = True
            .prp_ShowMenuStrip = True
            .txtCtrl.ViewMode = CType(3, TXTextControl.ViewMode)
        End With


    End Sub
#End Region
    ''' <summary>
    ''' Gives the source panel half the container height minus 3; a height of 400 gives 197.
    ''' </summary>
    Private Sub pnlAssistant_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAssistant.Resize
        Dim iOtherHalf As Integer
        iOtherHalf = CInt(pnlAssistant.Height / 2 - 3)
        pnlSrc.Height = iOtherHalf

    End Sub
    ''' <summary>
    ''' Sets up moDL_UltraGrid for cell-level, multiline editing with no caption, group-by box or
    ''' row selectors. cellSelectionColor_Normal is applied last, after the selected-cell colours
    ''' set here.
    ''' </summary>
    Private Sub setGridAppearance()
        Dim grdLayout As UltraGridLayout = moDL_UltraGrid.DisplayLayout
        Dim grdOverride As UltraGridOverride = grdLayout.Override
        With grdLayout
            .GroupByBox.Hidden = True
            .CaptionVisible = DefaultableBoolean.False
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns
            .BorderStyle = UIElementBorderStyle.None

            ' define tab behavior, default is across rows
            .TabNavigation = TabNavigation.NextControlOnLastCell

        End With

        ' Remove Row Selectors
        grdOverride.RowSelectors = DefaultableBoolean.False

        ' set selection to cell only,
        ' to avoid selection of entire row
        grdOverride.SelectTypeCell = SelectType.Extended

        ' set multiline editing
        grdOverride.CellMultiLine = DefaultableBoolean.True
        ' Combined with multiline cells, each row can be resized on its own by dragging its
        ' borders.
        grdOverride.RowSizing = RowSizing.AutoFree
        grdOverride.RowSizingArea = RowSizingArea.RowBordersOnly

        ' Null database values show as empty cells instead of the grid's default null text.
        grdOverride.NullText = ""

        ' A click selects the cell, and the selected cell shows black text on WhiteSmoke.
        grdOverride.CellClickAction = CellClickAction.CellSelect
        grdOverride.SelectedCellAppearance.ForeColor = Color.Black
        grdOverride.SelectedCellAppearance.BackColor = Color.WhiteSmoke

        cellSelectionColor_Normal()

    End Sub

End Class
