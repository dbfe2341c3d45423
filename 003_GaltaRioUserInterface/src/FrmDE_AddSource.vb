' Adds or edits a source entry made of a publisher (cmbISOCode), an abbreviation and a year,
' stored as a publisher row plus a child row named "publisher_abbreviation_year". On load the form
' reads file locations from da.xml, fills the publisher list from an XML file and the abbreviation
' and year lists from the sources in the database. A non-empty CurrentData means edit mode, and
' then CurrentTag and CurrentParentTag must already hold the node id and the publisher id as
' numeric text. OK and Apply both run bClickButton, which adds a newly typed publisher to the XML
' file and writes rows once per language. When gbPiSP2 is on it also stores an icon, and it raises
' add_Source_apply so the caller can update its tree.
Imports System.Data.OleDb
Imports System.Xml
Imports System.IO
Public Class FrmDE_AddSource
    Inherits RTLForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        AppGeneral2.SetRTL(Me, True)
    End Sub

#Region " My Decleration "
    Dim mTArea As New DataTable
    Dim moToolTip As ToolTip
    Dim mcmbISOCode As String
    Dim msISOId As String
    Dim msTemplate_path As String
    Dim msIso_code_Filename As String
    ''' <summary>
    ''' Holds "_" followed by the year text; bClickButton sets it and bCheckValueExists appends it
    ''' to the name it searches for.
    ''' </summary>
    Dim msYear As String = ""
    Dim mDT_ISOCode As DataTable
    Dim mDT_Abbreviation As DataTable
    ''' <summary>
    ''' When True, cmbISOCode_SelectedIndexChanged skips refilling the abbreviation list;
    ''' fill_ISOCode resets it to False.
    ''' </summary>
    Dim m_Suppress As Boolean = False
    ''' <summary>
    ''' Publisher id found by bCheckValueExists; it is read from the first row of the lookup.
    ''' </summary>
    Dim mi_parentid As Integer
    ''' <summary>
    ''' id is the tree node id; p_ParentNode is -1 for a publisher node or the publisher id for a
    ''' source node; ChildText is the publisher name or the full joined name; bEdit is True when an
    ''' existing node was edited.
    ''' </summary>
    Public Event add_Source_apply(ByVal id As Integer, ByVal p_ParentNode As Integer, ByVal ChildText As String, ByVal bEdit As Boolean)
    ''' <summary>
    ''' Id of the edited node as text; it is converted with CInt on load and on save, so in edit
    ''' mode it must be numeric.
    ''' </summary>
    Private m_CurrentTag As String = ""
    ''' <summary>
    ''' Publisher id as text, used in edit mode in place of a lookup, so the publisher is never
    ''' re-created while editing.
    ''' </summary>
    Private m_CurrentParentTag As String = ""
    ''' <summary>
    ''' Existing "abbreviation_year" value; empty means the form adds a new entry.
    ''' </summary>
    Private m_CurrentData As String = ""
#End Region
#Region " Properties "
    Public Property CurrentTag() As String
        Get
            Return Me.m_CurrentTag
        End Get
        Set(ByVal Value As String)
            Me.m_CurrentTag = Value
        End Set
    End Property

    Public Property CurrentParentTag() As String
        Get
            Return Me.m_CurrentParentTag
        End Get
        Set(ByVal Value As String)
            Me.m_CurrentParentTag = Value
        End Set
    End Property
    Public Property CurrentData() As String
        Get
            Return Me.m_CurrentData
        End Get
        Set(ByVal Value As String)
            Me.m_CurrentData = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Raised when an edit rewrites the publisher name, so the caller can relabel the publisher
    ''' node.
    ''' </summary>
    Public Event Update_Node_Text(ByVal NodeId As Integer, ByVal NodeText As String)
#Region " Common Procedures "
    ''' <summary>
    ''' Steps run in this order: the file paths must be known before fill_ISOCode reads the XML
    ''' list, and fill_ISOCode blanks the abbreviation and year text, so edit values are filled in
    ''' only after it.
    ''' </summary>
    Private Sub FrmDE_AddSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' create the temp table and add columns to it
        mTArea.Columns.Add("Area_id", System.Type.GetType("System.String"))
        mTArea.Columns.Add("Area_Name", System.Type.GetType("System.String"))

        ' The "templates" and "iso_code_filename" keys under "locations" build the path of the
        ' publisher XML file used by xmlWriterReader.
        Dim IniFile As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/" & "da.xml")
        With IniFile
            msTemplate_path = .GetIniValue("locations", "templates")
            msIso_code_Filename = .GetIniValue("locations", "iso_code_filename")

        End With
        IniFile = Nothing
        fill_ISOCode()
        ApplyUserPreferences()

        If m_CurrentData <> "" Then
            ' Example: "ABC_2001" gives abbreviation "ABC" and year "2001"; a value without an
            ' underscore fills only the abbreviation, and one with three parts leaves the year
            ' unset.
            Dim data() As String = m_CurrentData.Split(New Char() {"_"c})
            Dim sql As String
            Dim dt As DataTable
            ' Rows(0) is read without a count check, so a node id with no parent row throws here.
            sql = AppGeneral.goDE_Queries.DB_SelectParentId(CInt(Me.m_CurrentTag))
            dt = (AppGeneral.goDE_DB.ExecuteDataset(sql)).Tables(0)
            Dim parentName As String = CStr(dt.Rows(0).Item(0))
            cmbISOCode.Text = parentName
            cmbAbbreviation.Text = data(0)
            If data.Length = 2 Then
                CmbYear.Text = data(1)
            End If

            ' With gbPiSP2 on, an icon already stored for the node is shown and the delete button
            ' appears next to the path box.
            If gbPiSP2 Then
                If HasImage(CInt(Me.m_CurrentTag)) Then
                    PictureBox1.Image = LoadImage(CInt(Me.m_CurrentTag))
                    ResizeControls(True)
                Else
                    ResizeControls(False)
                End If
            End If
        Else
            If gbPiSP2 Then
                ResizeControls(False)
            End If
        End If
        ' Apply stays disabled until a key press in the abbreviation or year box, a file choice or
        ' an icon delete.
        btnApply.Enabled = False
        fill_Abbreviation()
        btnDelete.Image = gfrmMain.imgList16X16.Images(13)

        ' Without gbPiSP2 every icon control is hidden and the form shrinks.
        If Not gbPiSP2 Then
            HideControls()
        End If
    End Sub
    ''' <summary>
    ''' Public and safe to call again: the tooltip object is reused and cleared, so repeated calls
    ''' don't stack tooltips.
    ''' </summary>
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim objXml As XmlDocument = GetLanguageFile("")

        ' set the mirror property for the form
        pnlMain.Mirrored = gbRTL
        lblpublisher.Text = GetLngStringValue(objXml, "PUBLISHER")
        lblYear.Text = GetLngStringValue(objXml, "YEAR")
        Lbltitle.Text = GetLngStringValue(objXml, "TITLE")
        Me.Text = GetLngStringValue(objXml, "SOURCE")

        ' The icon label keeps its designer text unless the language file gives a non-empty value.
        If GetLngStringValue(objXml, "ICON").Length <> 0 Then
            lblIcon.Text = GetLngStringValue(objXml, "ICON")
        End If
        If moToolTip Is Nothing Then
            moToolTip = New ToolTip
        Else
            moToolTip.RemoveAll()
        End If
        moToolTip.SetToolTip(btnOK, GetLngStringValue(objXml, "Ok"))
        moToolTip.SetToolTip(btnCancel, GetLngStringValue(objXml, "CANCEL"))
        moToolTip.SetToolTip(btnApply, GetLngStringValue(objXml, "Apply"))
        objXml = Nothing
        SetRTL(Me, False)
    End Sub
    Private Sub cmbISOCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sends the contry to FillArea
        ' to fill the area combo as per  contries selected
        If Not m_Suppress Then
            fill_Abbreviation()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first column of the first matching row (the source id), or -1 when no row
    ''' matches; bForParent is passed through to the query builder to choose a publisher lookup or a
    ''' child lookup.
    ''' </summary>
    Private Function CheckPublisherExistsInDB(ByVal sPublisher As String, ByVal bForParent As Boolean) As Integer
        Dim dt As DataTable
        Dim sSql As String
        Dim iSourceNId As Integer

        ' > Check if publisher exists in database
        sSql = AppGeneral.goDE_Queries.DB_SelectSource(sPublisher, bForParent)
        dt = AppGeneral.goDE_DB.ExecuteDataset(sSql).Tables(0)
        If dt.Rows.Count = 0 Then
            ' > -1 == false; Publisher does not exist. Add it.
            iSourceNId = -1
        Else
            iSourceNId = CInt(dt.Rows(0).Item(0)) ' > Get Source_Nid
        End If
        dt.Dispose()
        dt = Nothing
        Return iSourceNId
    End Function
    ''' <summary>
    ''' With rw False, reloads the publisher combo from the XML file and clears the selection and
    ''' the abbreviation and year text. With rw True, appends the typed publisher to the file's
    ''' "ISO" section and to the combo, unless the selected item already matches the text.
    ''' </summary>
    Private Sub xmlWriterReader(ByVal rw As Boolean, Optional ByVal sName As String = "")
        Dim node As String = "ISO"
        Dim editId As Integer = 0
        ' /// function to writing and reading the combobox values in ISO text file
        Dim IniFile As DI5_INIFile.DI5_IniFileReader
        If Not rw Then
            Dim objxml As New System.Xml.XmlTextReader(AppGeneral.gsAppPath & "/" & msTemplate_path & "/" & msIso_code_Filename)
            objxml.XmlResolver = Nothing
            cmbISOCode.Items.Clear()
            While objxml.Read()
                ' Each element with attributes becomes one item built from its second and first
                ' attributes; an element whose first attribute is "iso" in any case is skipped.
                If objxml.HasAttributes And objxml.NodeType = Xml.XmlNodeType.Element Then
                    Try
                        If objxml(0).ToLower <> "iso" Then
                            cmbISOCode.Items.Add(New ValueDescriptionPair(objxml(1), objxml(0)))
                        End If
                    Catch ex As ConstraintException

                    End Try
                End If
            End While
            objxml.Close()
            objxml = Nothing
            If cmbISOCode.Items.Count >= 0 Then
                cmbISOCode.SelectedIndex = -1
            End If
            cmbAbbreviation.Text = ""
            CmbYear.Text = ""
        Else
            If cmbISOCode.SelectedItem Is Nothing Then

            Else
                ' Comparison ignores case; selected item data equal to the typed text means the
                ' publisher is already listed, so nothing is written.
                If CStr(CType(cmbISOCode.SelectedItem, ValueDescriptionPair).ItemData).ToLower = cmbISOCode.Text.ToLower Then
                    Exit Sub
                End If
            End If

            IniFile = New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/" & msTemplate_path & "/" & msIso_code_Filename)
            ' The publisher name is written as both key and value; the file is then saved back to
            ' the same path.
            IniFile.SetIniValue(node, cmbISOCode.Text, cmbISOCode.Text)
            With IniFile
                .OutputFilename = AppGeneral.gsAppPath & "/" & msTemplate_path & "/" & msIso_code_Filename
                .Save()
            End With
            IniFile = Nothing
            ' The new item carries the text and its lower-case form, matching the comparison above
            ' on later saves.
            cmbISOCode.Items.Add(New ValueDescriptionPair(cmbISOCode.Text, cmbISOCode.Text.ToLower))
        End If
    End Sub
    ''' <summary>
    ''' Shows a message and returns False when a source named upper-cased publisher, "_",
    ''' abbreviation and msYear already exists under that publisher.
    ''' </summary>
    Private Function bCheckValueExists() As Boolean
        Dim bReturnval As Boolean
        bReturnval = True
        Dim mSql As String
        mSql = AppGeneral.goDE_Queries.DB_SelectSource(mcmbISOCode, True)
        mi_parentid = CInt(AppGeneral.goDE_DB.ExecuteDataset(mSql).Tables(0).Rows(0).Item(0))
        mSql = AppGeneral.goDE_Queries.DB_SelectISO(mi_parentid, mcmbISOCode.ToUpper & "_" & RemoveQuotes(cmbAbbreviation.Text) & RemoveQuotes(msYear))
        mSql = AppGeneral.goDE_Queries.DB_SelectISO(mi_parentid, mcmbISOCode.ToUpper & "_" & RemoveQuotes(cmbAbbreviation.Text) & RemoveQuotes(msYear))
        If AppGeneral.goDE_DB.ExecuteDataset(mSql).Tables(0).Rows.Count <> 0 Then
            MsgBox("Data Already Exists")
            bReturnval = False
        End If
        Return bReturnval
    End Function
    ''' <summary>
    ''' Returns False when a field is blank or when an update under an existing publisher fails; the
    ''' path that creates a new publisher ignores the result of CreateUpdateSources.
    ''' </summary>
    Private Function bClickButton() As Boolean
        Dim bFoundValue As Boolean = True
        bClickButton = True
        If bcheckValue() Then
            ' /// it will display if textbox is empty..
            ShowMsg(MessageStrings.Entry_cannot_be_blank, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Return False
        End If
        ' Records a newly typed publisher in the XML list before any database write.
        xmlWriterReader(True, mcmbISOCode)
        'check if publisher exists
        Dim nSourceNId As Integer = CheckPublisherExistsInDB(RemoveQuotes(cmbISOCode.Text), True)

        ' Example: year "2001" sets msYear to "_2001".
        msYear = "_" & CmbYear.Text
        bFoundValue = False
        ' bFoundValue becomes True in add mode; in edit mode the stored publisher id replaces the
        ' lookup result.
        If Me.m_CurrentData = "" Then
            bFoundValue = True
        End If
        If Not bFoundValue Then
            nSourceNId = CInt(Me.m_CurrentParentTag)
        End If
        ' -1 means the publisher row does not exist, so CreateUpdateSources inserts it first.
        If nSourceNId = -1 Then
            'bNew, bCreateParent
            Me.CreateUpdateSources(bFoundValue, True, -1)
        Else
            If Not Me.CreateUpdateSources(bFoundValue, False, nSourceNId) Then
                bClickButton = False
            End If
        End If

        ' After an add, abbreviation and year are cleared for the next entry, while the publisher
        ' stays selected.
        If bFoundValue Then
            cmbAbbreviation.Text = ""
            CmbYear.Text = ""
        End If
        fill_Abbreviation()
        btnApply.Enabled = False
    End Function
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' > Same as 'OK' but NOT closing the form
        bClickButton()
    End Sub
    ' /// calling cancel click 
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only when the save succeeded, so a blank field or a duplicate keeps the
    ''' entered values on screen.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If bClickButton() = False Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles key presses in both the abbreviation box and the year box.
    ''' </summary>
    Private Sub cmbAbbreviation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbAbbreviation.KeyPress, CmbYear.KeyPress
        If cmbAbbreviation.Text.Trim.Length >= 0 Or CmbYear.Text.Trim.Length >= 0 Then
            btnApply.Enabled = True
        Else
            btnApply.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Typed apostrophes are discarded; pasted text still goes through RemoveQuotes before the
    ''' queries are built.
    ''' </summary>
    Private Sub cmbISOCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbISOCode.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' True means invalid: any field that is empty after trimming, spaces included, blocks the
    ''' save.
    ''' </summary>
    Private Function bcheckValue() As Boolean
        'function checking whether all the values are not empty
        bcheckValue = False
        If cmbISOCode.Text.Trim.Length = 0 Or cmbAbbreviation.Text.Trim.Length = 0 Or CmbYear.Text.Trim.Length = 0 Then
            Return (True)
        End If

    End Function
    Private Function FillTreeNode(ByVal parentid As Integer, Optional ByVal bNew As Boolean = False) As Integer
        Dim recentNodeId As Integer = -1
        Dim NodeText As String
        ' Example: "UN", "ABC", "2001" give "UN_ABC_2001" as the node text.
        Dim nodeData() As String = {cmbISOCode.Text, "_", cmbAbbreviation.Text, "_", CmbYear.Text}
        NodeText = String.Concat(nodeData)
        If Not bNew Then
            recentNodeId = CInt(Me.m_CurrentTag)
        Else
            recentNodeId = CInt(AppGeneral.goDE_DB.ExecuteScalar("SELECT @@IDENTITY"))
        End If
        ' Insert images of this element
        If gbPiSP2 AndAlso parentid <> -1 Then
            UpdateImages(recentNodeId)
            PictureBox1.Image = LoadImage(recentNodeId)
        End If
        If (parentid = -1) Then
            RaiseEvent add_Source_apply(recentNodeId, parentid, cmbISOCode.Text, Not bNew)
        Else
            RaiseEvent add_Source_apply(recentNodeId, parentid, NodeText, Not bNew)
        End If
        FillTreeNode = recentNodeId
    End Function
    ''' <summary>
    ''' Adds or edits a source (bNew True means add). If bCreateParent is True, the publisher row is
    ''' inserted first; otherwise iParentNId is the existing publisher. Returns False when the
    ''' database has no languages, or when the full name already exists and this is not an edit
    ''' with an icon.
    ''' </summary>
    Private Function CreateUpdateSources(ByVal bNew As Boolean, Optional ByVal bCreateParent As Boolean = False, Optional ByVal iParentNId As Integer = -1) As Boolean
        ' Writes each statement once per language in the language string; each statement gets the
        ' language name prefixed with "_".
        Dim nSourceNId As Integer
        Dim nParentNId As Integer
        Dim sPublisherName As String
        Dim sSrcName As String
        Dim sMeta_Data As String = ""
        Dim prevMeta_Data() As String
        Dim nData() As String = {cmbISOCode.Text, "_", cmbAbbreviation.Text, "_", CmbYear.Text}


        ' Example: "UN", "ABC", "2001" give "UN_ABC_2001"; the publisher name is the first field
        ' alone.
        sSrcName = RemoveQuotes(String.Concat(nData))
        sPublisherName = RemoveQuotes((cmbISOCode.Text))


        Dim a As Integer
        Dim ai_lan As Integer
        Dim langstring As String
        langstring = LanguageTblInformationForDE()

        If langstring <> "" Then
            ' Split on the whole "[{~~}]" delimiter; for example "en[{~~}]fr" gives two pieces and
            ' two statements per write, with "_en" and "_fr".
            prevMeta_Data = Split(langstring, "[{~~}]")
        Else
            Return False
        End If

        'create parent
        If bCreateParent Then
            ' The publisher is inserted with parent 0 and a new GUID on each language pass.
            For ai_lan = 0 To prevMeta_Data.Length - 1
                sMeta_Data = AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sPublisherName, "", "", GetGUID().ToUpper(), 0, -1, "_" & prevMeta_Data(ai_lan))
                AppGeneral.goDE_DB.ExecuteNonQuery(sMeta_Data)
            Next
            ' Called right after the last language insert, so @@IDENTITY gives the id of that
            ' publisher row, which then becomes the parent of the source.
            nParentNId = FillTreeNode(-1, bNew)
        Else
            nParentNId = iParentNId
            ' Edit of an existing publisher: its name is rewritten in every language and the tree
            ' label is updated through Update_Node_Text.
            If Not bNew Then
                For a = 0 To prevMeta_Data.Length - 1
                    sMeta_Data = AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Update, "", sPublisherName, "", "", nParentNId, -1, "_" & prevMeta_Data(a))
                    AppGeneral.goDE_DB.ExecuteNonQuery(sMeta_Data)
                Next
                ' > If the publisher is to be updated, then we should update it
                ' > in the tree also.
                RaiseEvent Update_Node_Text(nParentNId, sPublisherName)
            End If
        End If
        ' Looks up the full joined name; -1 means no source has it yet.
        nSourceNId = CheckPublisherExistsInDB(sSrcName, False)
        If nSourceNId = -1 Then ' > -1 == false; Publisher does not exist. Add it.
            If bNew Then
                For ai_lan = 0 To prevMeta_Data.Length - 1
                    sMeta_Data = AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Insert, sPublisherName, sSrcName, "", GetGUID().ToUpper(), nParentNId, -1, "_" & prevMeta_Data(ai_lan))
                    AppGeneral.goDE_DB.ExecuteNonQuery(sMeta_Data)
                Next
            Else
                For ai_lan = 0 To prevMeta_Data.Length - 1
                    ' An edit rewrites the node given by CurrentTag, with a new GUID on each
                    ' language pass.
                    sMeta_Data = AppGeneral.goDE_Queries.DB_AddSource(DI5_DAQuery.Queries.QueryType.Update, sPublisherName, sSrcName, "", GetGUID().ToUpper(), CInt(Me.m_CurrentTag), -1, "_" & prevMeta_Data(ai_lan))
                    AppGeneral.goDE_DB.ExecuteNonQuery(sMeta_Data)
                Next
            End If
            ' Stores the icon for the node and raises add_Source_apply with the full name.
            FillTreeNode(nParentNId, bNew)
        Else
            ' A name that already exists is accepted only as an icon change in an edit, when a file
            ' is chosen or a picture is shown. Otherwise it is reported as a duplicate.
            If Not bNew AndAlso (txtIcon.Text.Length > 0 Or Not IsNothing(PictureBox1.Image)) Then
                FillTreeNode(nParentNId, bNew)
                ' > Source and icon will come here.
                Return True
            Else
                ' > Entry already exists
                ShowMsg(MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the publisher list; m_Suppress is reset afterward so later selection changes refill
    ''' the abbreviation list again.
    ''' </summary>
    Private Sub fill_ISOCode()
        ' /// call the xmlWriterReader with False to read the values from xml
        xmlWriterReader(False)
        m_Suppress = False
    End Sub

    ''' <summary>
    ''' Rebuilds the abbreviation and year lists from the second column of every source name split
    ''' at underscores. "UN" adds "UN"; "UN_ABC" adds "ABC"; "UN_ABC_2001" adds "ABC" and "2001";
    ''' names with four or more parts add nothing. Duplicates are kept.
    ''' </summary>
    Private Sub fill_Abbreviation()
        ' fill  data in mDt table and set the datasource to cmbAbbreviation
        mDT_Abbreviation = New DataTable
        Dim sql As String = AppGeneral.goDE_Queries.DB_SelectAllSource("")
        Dim strOrg As String
        mDT_Abbreviation = AppGeneral.goDE_DB.ExecuteDataset(sql).Tables(0)
        Dim i As Integer
        ' The DataSource is detached first, because Items cannot be changed while a ComboBox is
        ' bound.
        If cmbAbbreviation.DataSource Is Nothing Then
        Else
            cmbAbbreviation.DataSource = Nothing
        End If
        cmbAbbreviation.Items.Clear()
        CmbYear.Items.Clear()

        Dim res() As String
        For i = 0 To mDT_Abbreviation.Rows.Count - 1
            strOrg = CStr(mDT_Abbreviation.Rows(i)(1))
            res = strOrg.Split(New Char() {"_"c})
            If res.Length = 1 Then
                cmbAbbreviation.Items.Add(res(0))
            End If
            If res.Length = 2 Then
                cmbAbbreviation.Items.Add(res(1))
            End If
            If res.Length = 3 Then
                cmbAbbreviation.Items.Add(res(1))
                CmbYear.Items.Add(res(2))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the stored icon from the first column of the first row of query mode 4, or Nothing
    ''' when no row exists or any step fails.
    ''' </summary>
    Private Function LoadImage(ByVal iSrcNId As Integer) As Image
        ' Read given image from icons table
        Dim oDataAdapter As OleDbDataAdapter
        Dim oDataSet As DataSet
        Dim arrImageData As Byte()
        Dim tmpMemoryStream As MemoryStream

        Try
            oDataAdapter = New OleDbDataAdapter(AppGeneral.goDE_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "C", iSrcNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
            oDataSet = New DataSet()
            oDataAdapter.Fill(oDataSet)
            If oDataSet.Tables.Count > 0 Then
                If oDataSet.Tables(0).Rows.Count > 0 Then
                    arrImageData = CType(oDataSet.Tables(0).Rows(0).Item(0), Byte())
                    ' The stream is left open because an Image made by FromStream needs its stream
                    ' for as long as the image is used.
                    tmpMemoryStream = New MemoryStream(arrImageData)
                    Return (System.Drawing.Image.FromStream(tmpMemoryStream))
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If Not IsNothing(oDataAdapter) Then
                oDataAdapter.Dispose()
                oDataAdapter = Nothing
            End If
            If Not IsNothing(oDataSet) Then
                oDataSet.Dispose()
                oDataSet = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the same mode 4 query as LoadImage but only checks for a row; any error counts as no
    ''' image.
    ''' </summary>
    Private Function HasImage(ByVal iSourceNId As Integer) As Boolean

        Dim oDataAdapter As OleDbDataAdapter = Nothing
        Dim oDataSet As DataSet = Nothing

        Try
            oDataAdapter = New OleDbDataAdapter(AppGeneral.goDE_Queries.FetchAndUpdateIcons(4, "Icons", "", 0, 0, "C", iSourceNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
            oDataSet = New DataSet()
            oDataAdapter.Fill(oDataSet)
            If oDataSet.Tables.Count > 0 Then
                If oDataSet.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(oDataAdapter) Then
                oDataAdapter.Dispose()
                oDataAdapter = Nothing
            End If
            If Not IsNothing(oDataSet) Then
                oDataSet.Dispose()
                oDataSet = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Places PictureBox1 5 pixels after the measured label text and sizes the path box to the year
    ''' combo. Example: a year combo 200 wide gives a path box 148 wide with the delete button
    ''' shown, or 173 wide without it; browse sits 2 pixels after the box and delete 27 pixels after
    ''' browse.
    ''' </summary>
    Private Sub ResizeControls(ByVal bShowDelete As Boolean)
        Dim g As Graphics
        g = Me.lblIcon.CreateGraphics()
        PictureBox1.Left = CInt((Me.lblIcon.Left + g.MeasureString(Me.lblIcon.Text, Me.lblIcon.Font).Width + 5))
        g.Dispose()
        g = Nothing

        If bShowDelete Then
            Me.txtIcon.Width = Me.CmbYear.Width - 27 - 25
            Me.btnBrowse.Left = Me.txtIcon.Location.X + Me.txtIcon.Width + 2
            Me.btnDelete.Left = Me.btnBrowse.Left + 27
            Me.btnBrowse.Width = 25
            Me.btnBrowse.Height = 21
            Me.btnDelete.Width = 25
            Me.btnDelete.Height = 21
            btnDelete.Visible = True
        Else
            Me.btnBrowse.Width = 25
            Me.btnBrowse.Height = 21
            Me.btnDelete.Width = 25
            Me.btnDelete.Height = 21
            Me.txtIcon.Width = Me.CmbYear.Width - 27
            Me.btnBrowse.Left = Me.txtIcon.Location.X + Me.txtIcon.Width + 2
            btnDelete.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the three buttons up to the icon row and shrinks the form by the path box and label
    ''' heights plus 5; layout errors are ignored.
    ''' </summary>
    Private Sub HideControls()
        Try
            Me.btnDelete.Visible = False
            Me.btnBrowse.Visible = False
            Me.lblIcon.Visible = False
            Me.PictureBox1.Visible = False
            Me.txtIcon.Visible = False

            Me.btnOK.Location = New Point(Me.btnOK.Location.X, Me.lblIcon.Location.Y)
            Me.btnApply.Location = New Point(Me.btnApply.Location.X, Me.lblIcon.Location.Y)
            Me.btnCancel.Location = New Point(Me.btnCancel.Location.X, Me.lblIcon.Location.Y)

            Me.Height -= (Me.txtIcon.Height + Me.lblIcon.Height + 5)
        Catch ex As Exception
            'Nothing: Can't change size
        End Try

    End Sub

    ''' <summary>
    ''' Saves or removes the icon of a node. With a path given, the image is scaled to at most 16x16
    ''' and stored as bytes with its original size. Query mode 5 then chooses an update (mode 2) or
    ''' an insert (mode 1). With no path and the delete button hidden, the stored icon is deleted
    ''' (mode 3). Every failure is swallowed.
    ''' </summary>
    Private Sub UpdateImages(ByVal iSrcNId As Integer)

        Dim arrImageData() As Byte
        Dim oCmd As OleDbCommand
        Dim oDataAdapter As OleDbDataAdapter
        Dim oDataSet As DataSet
        Dim iHt As Integer
        Dim iWd As Integer
        Dim tmpImage As Image
        Dim sExt As String
        Dim sMimeType As String
        Dim tmpMemoryStream As IO.MemoryStream
        Dim oParam As OleDbParameter
        Try
            If txtIcon.Text <> "" Then
                tmpMemoryStream = New IO.MemoryStream()
                '> Check for image for this country. If found, do update else insert.
                sMimeType = ""
                sExt = ""
                sExt = Path.GetExtension(txtIcon.Text)
                ' Removes the dot, so ".png" becomes "png"; a path without an extension throws
                ' here, and the outer handler skips the icon.
                sExt = sExt.Substring(1)
                tmpImage = Image.FromFile(txtIcon.Text)
                iWd = tmpImage.Width
                iHt = tmpImage.Height
                ' Width and height are taken before scaling, so the row records the source image
                ' size, not the 16x16 copy.
                tmpImage = AppGeneral.GetImage(tmpImage, System.Math.Min(16, tmpImage.Width), System.Math.Min(16, tmpImage.Height))
                tmpImage.Save(tmpMemoryStream, tmpImage.RawFormat)
                ' GetImage disposes the image read from the file; the scaled copy is disposed here.
                tmpImage.Dispose()
                ' VB array bounds are upper indexes, so Length - 1 makes exactly Length bytes.
                ReDim arrImageData(CInt(tmpMemoryStream.Length) - 1)
                tmpMemoryStream.Position = 0
                tmpMemoryStream.Read(arrImageData, 0, CInt(tmpMemoryStream.Length))
                Try
                    oDataAdapter = New OleDbDataAdapter(AppGeneral.goDE_Queries.FetchAndUpdateIcons(5, "Icons", "", 0, 0, "C", iSrcNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
                    oDataSet = New DataSet()
                    oDataAdapter.Fill(oDataSet)
                    If oDataSet.Tables.Count > 0 Then
                        If oDataSet.Tables(0).Rows.Count > 0 Then
                            'update
                            oCmd = New OleDbCommand(AppGeneral.goDE_Queries.FetchAndUpdateIcons(2, "Icons", sExt, iWd, iHt, "C", iSrcNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
                        Else
                            'insert
                            oCmd = New OleDbCommand(AppGeneral.goDE_Queries.FetchAndUpdateIcons(1, "Icons", sExt, iWd, iHt, "C", iSrcNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
                        End If
                    Else
                        'insert
                        oCmd = New OleDbCommand(AppGeneral.goDE_Queries.FetchAndUpdateIcons(1, "Icons", sExt, iWd, iHt, "C", iSrcNId.ToString), CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection))
                    End If
                    oCmd.CommandType = CommandType.Text
                    oParam = New OleDbParameter()
                    With oParam
                        ' The bytes go in as a binary parameter instead of being put into the SQL
                        ' text.
                        .ParameterName = "@Element_Icon"
                        .OleDbType = OleDbType.VarBinary
                        .Value = arrImageData
                    End With
                    oCmd.Parameters.Add(oParam)
                    ' ExecuteNonQuery needs an open connection; a closed or broken shared
                    ' connection is reopened first.
                    If CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection).State = ConnectionState.Broken Or CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection).State = ConnectionState.Closed Then
                        CType(AppGeneral.goDE_DB.GetConnection(), System.Data.OleDb.OleDbConnection).Open()
                    End If
                    oCmd.ExecuteNonQuery()
                Catch ex As Exception
                    'Do Nothing
                Finally
                    If Not IsNothing(oCmd) Then
                        oCmd.Dispose()
                        oCmd = Nothing
                    End If
                    If Not IsNothing(oDataAdapter) Then
                        oDataAdapter.Dispose()
                        oDataAdapter = Nothing
                    End If
                    If Not IsNothing(oDataSet) Then
                        oDataSet.Dispose()
                        oDataSet = Nothing
                    End If
                End Try
            Else
                ' A hidden delete button with an empty path means the user cleared the icon or
                ' none was chosen, so any stored icon is removed.
                If btnDelete.Visible = False Then
                    Try
                        'delete
                        AppGeneral.goDE_DB.ExecuteNonQuery(AppGeneral.goDE_Queries.FetchAndUpdateIcons(3, "Icons", "", 0, 0, "C", iSrcNId.ToString))
                    Catch ex As Exception
                        'Do Nothing
                    End Try
                End If
            End If
        Catch ex As Exception
            ' > Not handling. If update image fails, it should not affect save of element data.
            ' > If user has given wrong path of image , save required to be done.
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The chosen path is only remembered here; UpdateImages reads it on the next OK or Apply.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Me.txtIcon.Text = OpenFileDialog1.FileName
        ResizeControls(True)
        btnApply.Enabled = True
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.Filter = "Picture files(*.gif)|*.gif|Picture files(*.jpg)|*.jpg|Picture files(*.png)|*.png|Icon Files(*.ico)|*.ico"
        OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Clearing the path and hiding delete makes the next save remove the stored icon through
    ''' UpdateImages.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.txtIcon.Text = ""
        ResizeControls(False)
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Reapplies the icon row layout on every resize and keeps the current visibility of the delete
    ''' button.
    ''' </summary>
    Private Sub FrmDE_AddSource_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If gbPiSP2 Then
            ResizeControls(btnDelete.Visible)
        End If
    End Sub

End Class
