Imports System.Data.Common
Imports System.IO

''' <summary>
''' The comments (notes) control of a DevInfo dataset. It lists the notes of the tables
''' &lt;prefix&gt;Notes_&lt;language&gt; (Notes_NId, Profile_NId, Classification_NId, Notes,
''' Notes_DateTime, Notes_Approved) with their author (Notes_Profile), comment type
''' (Notes_Classification_&lt;language&gt;) and the data values they are about (Notes_Data), and
''' adds, edits, approves and deletes them. The host sets the connection, table prefix, language
''' and profile, hands in the data NIds the new comment is about (di_prp_NIds) and drives the
''' control through di_prp_Action; filters set here (data view or whole database, comment type,
''' author, approved) are read back by the host for the data viewer.
''' </summary>
Public Class uctNotes1
    Inherits UserControl

    ''' <summary>What setting di_prp_Action does; None (-1) does nothing.</summary>
    Public Enum geActionType
        ''' <summary>
        ''' The getter always returns None, so reading di_prp_Action never runs anything. Only
        ''' setting it does.
        ''' </summary>
        None = -1
        dictRefresh = 0
        dictDelete = 1
        dictSave = 2
    End Enum

    ''' <summary>The texts of the control, in the host's language.</summary>
    Public Class NotesCaptions
        ''' <summary>
        ''' ApplyCaptions copies these onto the controls in the constructor and each time the
        ''' control becomes visible. ShowColumns copies the grid headers at each refresh. Changes
        ''' made by the host therefore show up at the next of those points.
        ''' </summary>
        Public All As String = "All"
        Public Dataview As String = "Data view"
        Public Database As String = "Database"
        Public WithComments As String = "With comments"
        Public Apply As String = "Apply"
        Public Reset As String = "Reset view"
        Public Author As String = "Author"
        Public Created As String = "Created"
        Public CommentType As String = "Comment type"
        Public Commnets As String = "Comments"
        Public Approved As String = "Approved"
        Public ShowRelatedDetails As String = "Show related details"
        Public UserName As String = "Name"
        Public Organization As String = "Organization"
        Public OrganizationType As String = "Organization type"
        Public Country As String = "Country"
        Public EMailAddress As String = "E-mail"
        Public ProfileDetails As String = "Profile details"
        Public OK As String = "OK"
        Public Cancel As String = "Cancel"
        Public ConfirmToDelete As String = "Delete the selected comments?"
        Public Warning As String = "Warning"
    End Class

    Public Event uctNotes1_ShwRelatedDetails()
    Public Event uctNotes1_DeleteNote()
    Public Event uctNotes1_UpdateNote()
    Public Event uctNotes1_btnApply_Click()
    Public Event uctNotes1_btnReset_Click()

    ''' <summary>
    ''' The host edits the fields of this one instance through di_prp_Captions. The reference itself
    ''' never changes.
    ''' </summary>
    Private ReadOnly moCaptions As New NotesCaptions
    Private moDB As DI5_DB.DataBase
    Private msLanguage As String = "en"
    Private msTablePrefix As String = ""
    ''' <summary>
    ''' While this is empty, SaveNotes adds no new comment.
    ''' </summary>
    Private msLastProfileNId As String = ""
    Private msDVNIdspath As String = ""
    Private msNIds As String = ""
    Private mbUserIsAdmin As Boolean = True
    ''' <summary>
    ''' The index into cmbFilter: 0 is All and 1 is Approved. RefreshNotes filters only on 1.
    ''' </summary>
    Private miFilterCondition As Integer = 0
    ''' <summary>
    ''' The "-1" value here and in the two fields below means "no filter" or "none", matching the -1
    ''' row that FillCombo adds as All.
    ''' </summary>
    Private msClassificationNId As String = "-1"
    Private msNoteNId As String = "-1"
    Private msProfileNId As String = "-1"
    ''' <summary>
    ''' The table bound to the grid. Its row states record the user's edits, which SaveNotes writes
    ''' back.
    ''' </summary>
    Private mdtNotes As DataTable

    Friend WithEvents optDataview As New RadioButton
    Friend WithEvents optDatabase As New RadioButton
    Friend WithEvents chkWithComments As New CheckBox
    Friend WithEvents cmbFilter As New ComboBox
    Friend WithEvents cmbType As New ComboBox
    Friend WithEvents cmbAuthor As New ComboBox
    Friend WithEvents btnApply As New Button
    Friend WithEvents btnReset As New Button
    Friend WithEvents grdNotes As New DataGridView
    Friend WithEvents btnShowRelatedDetails As New Button
    Friend WithEvents cmbNewType As New ComboBox
    Friend WithEvents txtNewNote As New TextBox
    Friend WithEvents btnOK As New Button

    Public Sub New()
        ' The grid is added first with Fill, so it takes the space the top and bottom panels,
        ' docked after it, leave free.
        Dim pnlFilter As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32, .WrapContents = False}
        Dim pnlNew As New Panel With {.Dock = DockStyle.Bottom, .Height = 64}
        optDataview.AutoSize = True
        optDatabase.AutoSize = True
        chkWithComments.AutoSize = True
        optDataview.Checked = True
        For Each oCombo As ComboBox In New ComboBox() {cmbFilter, cmbType, cmbAuthor, cmbNewType}
            oCombo.DropDownStyle = ComboBoxStyle.DropDownList
            oCombo.Width = 140
        Next
        pnlFilter.Controls.AddRange(New Control() {optDataview, optDatabase, chkWithComments, cmbFilter, cmbType, cmbAuthor, btnApply, btnReset})
        grdNotes.Name = "grdNotes"
        cmbNewType.Name = "cmbNewType"
        txtNewNote.Name = "txtNewNote"
        btnOK.Name = "btnOK"
        grdNotes.Dock = DockStyle.Fill
        grdNotes.AllowUserToAddRows = False
        grdNotes.AllowUserToDeleteRows = False
        grdNotes.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdNotes.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        cmbNewType.SetBounds(4, 6, 160, 21)
        btnShowRelatedDetails.SetBounds(4, 34, 160, 24)
        txtNewNote.Multiline = True
        txtNewNote.SetBounds(170, 4, 400, 56)
        txtNewNote.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        btnOK.SetBounds(576, 6, 75, 23)
        btnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        pnlNew.Controls.AddRange(New Control() {cmbNewType, btnShowRelatedDetails, txtNewNote, btnOK})
        Controls.Add(grdNotes)
        Controls.Add(pnlFilter)
        Controls.Add(pnlNew)
        ApplyCaptions()
    End Sub

#Region "Properties"
    ''' <summary>Runs an action: refresh the list, delete the selected notes or save.</summary>
    <ComponentModel.DefaultValue(GetType(geActionType), "None")> _
    Public Property di_prp_Action() As geActionType
        Get
            Return geActionType.None
        End Get
        Set(ByVal Value As geActionType)
            Select Case Value
                ' Any other value, None included, does nothing.
                Case geActionType.dictRefresh : RefreshNotes()
                Case geActionType.dictDelete : DeleteNotes()
                Case geActionType.dictSave : SaveNotes()
            End Select
        End Set
    End Property

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property di_prp_Captions() As NotesCaptions
        Get
            Return moCaptions
        End Get
    End Property

    Public Property di_prp_Connection() As DI5_DB.DataBase
        Get
            Return moDB
        End Get
        Set(ByVal Value As DI5_DB.DataBase)
            moDB = Value
        End Set
    End Property

    ''' <summary>The language code of the notes tables ("en").</summary>
    Public Property di_prp_Language() As String
        Get
            Return msLanguage
        End Get
        Set(ByVal Value As String)
            ' A leading underscore is dropped, so "_en" and "en" both give a table name like
            ' Notes_en.
            msLanguage = Convert.ToString(Value).TrimStart("_"c)
        End Set
    End Property

    ''' <summary>The dataset's table prefix with its underscore ("UT_").</summary>
    Public Property di_prp_TablePrefix() As String
        Get
            Return msTablePrefix
        End Get
        Set(ByVal Value As String)
            ' Table concatenates with no separator, so the prefix must carry its own underscore:
            ' "UT_" and "Notes_en" give "UT_Notes_en".
            msTablePrefix = Convert.ToString(Value)
        End Set
    End Property

    Public Property di_prp_RTL() As Boolean
        Get
            Return RightToLeft = RightToLeft.Yes
        End Get
        Set(ByVal Value As Boolean)
            RightToLeft = If(Value, RightToLeft.Yes, RightToLeft.No)
        End Set
    End Property

    ''' <summary>The profile (author) that new comments are saved under.</summary>
    Public Property di_prp_LastProfileNId() As String
        Get
            Return msLastProfileNId
        End Get
        Set(ByVal Value As String)
            msLastProfileNId = Convert.ToString(Value)
        End Set
    End Property

    ''' <summary>An XML file with the Data_NIds of the viewer's data view.</summary>
    Public Property di_prp_DVNIdspath() As String
        Get
            Return msDVNIdspath
        End Get
        Set(ByVal Value As String)
            msDVNIdspath = Convert.ToString(Value)
        End Set
    End Property

    ''' <summary>The Data_NIds (comma list) that a new comment is about; setting them shows their notes.</summary>
    Public Property di_prp_NIds() As String
        Get
            Return msNIds
        End Get
        Set(ByVal Value As String)
            msNIds = Convert.ToString(Value)
            ' The list refreshes only when a connection is already set, so the host should set the
            ' connection first.
            If moDB IsNot Nothing Then RefreshNotes()
        End Set
    End Property

    ''' <summary>An administrator may approve comments.</summary>
    Public Property di_prp_UserIsAdmin() As Boolean
        Get
            Return mbUserIsAdmin
        End Get
        Set(ByVal Value As Boolean)
            mbUserIsAdmin = Value
        End Set
    End Property

    Public Property di_prp_giAppFontSize() As Integer
    Public Property di_prp_giAppFontStyle() As Integer
    Public Property di_prp_giButtonFontSize() As Integer
    Public Property di_prp_giButtonFontStyle() As Integer
    Public Property di_prp_gsAppFontName() As String = ""
    Public Property di_prp_gsButtonFont() As String = ""

    ''' <summary>0 shows all comments, 1 only the approved ones.</summary>
    Public Property di_prp_FilterCondition() As Integer
        Get
            Return miFilterCondition
        End Get
        Set(ByVal Value As Integer)
            miFilterCondition = Value
            ' The field keeps any value, but the combo follows only an index it has.
            If Value >= 0 AndAlso Value < cmbFilter.Items.Count Then cmbFilter.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>True: the comments on the data view's values; False: all comments of the database.</summary>
    Public Property di_prp_IsDataview() As Boolean
        Get
            Return optDataview.Checked
        End Get
        Set(ByVal Value As Boolean)
            optDataview.Checked = Value
            optDatabase.Checked = Not Value
        End Set
    End Property

    ''' <summary>The viewer shows only the values that have comments.</summary>
    Public Property di_prp_WithComments() As Boolean
        Get
            Return chkWithComments.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkWithComments.Checked = Value
        End Set
    End Property

    ''' <summary>The comment type filter ("-1" for all).</summary>
    Public Property di_prp_ClassificationNId() As String
        Get
            Return msClassificationNId
        End Get
        Set(ByVal Value As String)
            msClassificationNId = Convert.ToString(Value)
        End Set
    End Property

    ''' <summary>The comment whose values the viewer shows ("-1" for none).</summary>
    Public Property di_prp_NoteNId() As String
        Get
            Return msNoteNId
        End Get
        Set(ByVal Value As String)
            msNoteNId = Convert.ToString(Value)
        End Set
    End Property

    ''' <summary>The author filter ("-1" for all).</summary>
    Public Property di_prp_ProfileNId() As String
        Get
            Return msProfileNId
        End Get
        Set(ByVal Value As String)
            msProfileNId = Convert.ToString(Value)
        End Set
    End Property
#End Region

#Region "Data"
    Private Function Table(ByVal sName As String) As String
        Return msTablePrefix & sName
    End Function

    ''' <summary>Runs SQL whose values are the parameters @p0, @p1 ... in order.</summary>
    Private Function NewCommand(ByVal sSql As String, ByVal oValues() As Object) As DbCommand
        ' Parameters are named @p0, @p1 and so on by their position in oValues, so the SQL text
        ' must number its placeholders in the order the values are passed. A Nothing value is sent
        ' as DBNull.
        Dim oCommand As DbCommand = moDB.GetConnection.CreateCommand()
        oCommand.CommandText = sSql
        For i As Integer = 0 To oValues.Length - 1
            Dim oParameter As DbParameter = oCommand.CreateParameter()
            oParameter.ParameterName = "@p" & i
            oParameter.Value = If(oValues(i), DBNull.Value)
            oCommand.Parameters.Add(oParameter)
        Next
        Return oCommand
    End Function

    Private Function Execute(ByVal sSql As String, ByVal ParamArray oValues() As Object) As Integer
        Using oCommand As DbCommand = NewCommand(sSql, oValues)
            Return oCommand.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Loads every row the query returns into a new table whose columns are named after the SELECT
    ''' list. The reader and command are disposed before returning.
    ''' </summary>
    Private Function Fill(ByVal sSql As String, ByVal ParamArray oValues() As Object) As DataTable
        Dim dtResult As New DataTable
        Using oCommand As DbCommand = NewCommand(sSql, oValues)
            Using oReader As DbDataReader = oCommand.ExecuteReader()
                dtResult.Load(oReader)
            End Using
        End Using
        Return dtResult
    End Function

    ''' <summary>A comma list of whole numbers, checked one by one.</summary>
    Private Shared Function NumberList(ByVal sList As String) As String
        Dim oNumbers As New List(Of String)
        For Each sItem As String In Convert.ToString(sList).Split(","c)
            If sItem.Trim.Length > 0 Then oNumbers.Add(CLng(sItem.Trim).ToString)
        Next
        Return String.Join(",", oNumbers.ToArray)
    End Function

    ''' <summary>The values the list is about: the ones handed in, else the data view's file.</summary>
    Private Function DataviewNIds() As String
        ' Values handed in through di_prp_NIds take priority. With none and no file, the result is
        ' "".
        If NumberList(msNIds).Length > 0 OrElse Not File.Exists(msDVNIdspath) Then Return NumberList(msNIds)
        Dim dsView As New DataSet
        dsView.ReadXml(msDVNIdspath)
        Dim oNIds As New List(Of String)
        If dsView.Tables.Count > 0 Then
            ' Uses the Data_NId column when present. Otherwise IndexOf gives -1 and the first
            ' column is used.
            Dim iCol As Integer = Math.Max(0, dsView.Tables(0).Columns.IndexOf("Data_NId"))
            For Each drRow As DataRow In dsView.Tables(0).Rows
                oNIds.Add(drRow(iCol).ToString)
            Next
        End If
        Return NumberList(String.Join(",", oNIds.ToArray))
    End Function

    ''' <summary>
    ''' Column 0 becomes the value and column 1 the display text. With bWithAll, an "All" row with
    ''' value -1 goes on top. Clearing the DataSource before setting the members keeps them from
    ''' being applied to the old binding.
    ''' </summary>
    Private Sub FillCombo(ByVal oCombo As ComboBox, ByVal dtItems As DataTable, ByVal bWithAll As Boolean, ByVal sSelected As String)
        If bWithAll Then
            Dim drAll As DataRow = dtItems.NewRow
            drAll(0) = -1
            drAll(1) = moCaptions.All
            dtItems.Rows.InsertAt(drAll, 0)
        End If
        oCombo.DataSource = Nothing
        oCombo.DisplayMember = dtItems.Columns(1).ColumnName
        oCombo.ValueMember = dtItems.Columns(0).ColumnName
        oCombo.DataSource = dtItems
        For i As Integer = 0 To dtItems.Rows.Count - 1
            ' Values are compared as text, so "-1" selects the All row. If no row matches, the
            ' selection stays where binding put it.
            If dtItems.Rows(i)(0).ToString = sSelected Then oCombo.SelectedIndex = i
        Next
    End Sub

    ''' <summary>Reloads the comment types, the authors and the comments as the filters say.</summary>
    Public Sub RefreshNotes()
        If moDB Is Nothing Then Exit Sub
        Dim sNotes As String = Table("Notes_" & msLanguage)
        Dim sTypes As String = Table("Notes_Classification_" & msLanguage)
        FillCombo(cmbType, Fill("SELECT Classification_NId, Classification_Name FROM " & sTypes & " ORDER BY Classification_Name"), True, msClassificationNId)
        ' New comments need a real type, so this list gets no All row and no preset selection.
        FillCombo(cmbNewType, Fill("SELECT Classification_NId, Classification_Name FROM " & sTypes & " ORDER BY Classification_Name"), False, "")
        FillCombo(cmbAuthor, Fill("SELECT Profile_NId, Profile_Name FROM " & Table("Notes_Profile") & " ORDER BY Profile_Name"), True, msProfileNId)

        ' The LEFT JOINs keep comments whose author or type row is missing, and the parentheses
        ' nest the two joins. WHERE 1=1 lets each filter below append its own " AND ...".
        Dim sSql As String = "SELECT N.Notes_NId, N.Profile_NId, N.Classification_NId, P.Profile_Name, N.Notes_DateTime, C.Classification_Name, N.Notes, N.Notes_Approved" & _
            " FROM (" & sNotes & " N LEFT JOIN " & Table("Notes_Profile") & " P ON N.Profile_NId = P.Profile_NId) LEFT JOIN " & sTypes & _
            " C ON N.Classification_NId = C.Classification_NId WHERE 1=1"
        Dim oValues As New List(Of Object)
        If msClassificationNId <> "-1" AndAlso msClassificationNId <> "" Then
            ' The placeholder number is taken before the value is added, so it matches the value's
            ' index. Type 3 and author 5 give @p0 = 3 and @p1 = 5. An author filter alone gives
            ' @p0 = 5.
            sSql &= " AND N.Classification_NId = @p" & oValues.Count
            oValues.Add(CInt(msClassificationNId))
        End If
        If msProfileNId <> "-1" AndAlso msProfileNId <> "" Then
            sSql &= " AND N.Profile_NId = @p" & oValues.Count
            oValues.Add(CInt(msProfileNId))
        End If
        If miFilterCondition = 1 Then sSql &= " AND N.Notes_Approved = True"
        If optDataview.Checked Then
            Dim sNIds As String = DataviewNIds()
            ' Keeps comments linked through Notes_Data to any of the values. sNIds comes from
            ' NumberList, so only numbers are inlined. With no values, the list holds only -1 so
            ' the SQL stays valid.
            sSql &= " AND N.Notes_NId IN (SELECT Notes_NId FROM " & Table("Notes_Data") & " WHERE Data_NId IN (" & If(sNIds = "", "-1", sNIds) & "))"
        End If
        mdtNotes = Fill(sSql & " ORDER BY N.Notes_DateTime DESC", oValues.ToArray)
        grdNotes.DataSource = mdtNotes
        ' Must follow binding, because the grid's columns are generated from mdtNotes' columns.
        ShowColumns()
    End Sub

    Private Sub ShowColumns()
        For Each sHidden As String In New String() {"Notes_NId", "Profile_NId", "Classification_NId"}
            ' The NId columns are hidden but stay in the grid, because SelectedNoteNIds and the
            ' double-click handler read them.
            grdNotes.Columns(sHidden).Visible = False
        Next
        grdNotes.Columns("Profile_Name").HeaderText = moCaptions.Author
        grdNotes.Columns("Notes_DateTime").HeaderText = moCaptions.Created
        grdNotes.Columns("Classification_Name").HeaderText = moCaptions.CommentType
        grdNotes.Columns("Notes").HeaderText = moCaptions.Commnets
        grdNotes.Columns("Notes_Approved").HeaderText = moCaptions.Approved
        For Each oColumn As DataGridViewColumn In grdNotes.Columns
            ' Only the comment text is editable, plus the approval for an administrator.
            oColumn.ReadOnly = oColumn.Name <> "Notes" AndAlso Not (oColumn.Name = "Notes_Approved" AndAlso mbUserIsAdmin)
        Next
    End Sub

    ''' <summary>The NIds of the comments selected in the list.</summary>
    Private Function SelectedNoteNIds() As List(Of String)
        Dim oNIds As New List(Of String)
        For Each oRow As DataGridViewRow In grdNotes.SelectedRows
            ' Each NId goes through CLng, so only numbers are joined into the DELETE's IN list.
            oNIds.Add(CLng(oRow.Cells("Notes_NId").Value).ToString)
        Next
        Return oNIds
    End Function

    ''' <summary>Deletes the selected comments, in every table that holds them, after asking.</summary>
    Private Sub DeleteNotes()
        If moDB Is Nothing OrElse grdNotes.SelectedRows.Count = 0 Then Exit Sub
        ' Any answer other than Yes leaves everything unchanged.
        If MessageBox.Show(moCaptions.ConfirmToDelete, moCaptions.Warning, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Exit Sub
        Dim sNIds As String = String.Join(",", SelectedNoteNIds.ToArray)
        ' Rows in Notes_Data linking the comments to values go first, then the comments
        ' themselves.
        Execute("DELETE FROM " & Table("Notes_Data") & " WHERE Notes_NId IN (" & sNIds & ")")
        Execute("DELETE FROM " & Table("Notes_" & msLanguage) & " WHERE Notes_NId IN (" & sNIds & ")")
        ' The list refreshes before the event, so the host sees the list after the delete.
        RefreshNotes()
        RaiseEvent uctNotes1_DeleteNote()
    End Sub

    ''' <summary>
    ''' Saves the edited comments (text, and approval for an administrator) and, when a text is
    ''' typed, adds it as a new comment of the chosen type by the profile, on the values handed in.
    ''' </summary>
    Private Sub SaveNotes()
        If moDB Is Nothing Then Exit Sub
        ' Commits a cell still being edited into mdtNotes, so its row is marked Modified before
        ' the loop below.
        grdNotes.EndEdit()
        Dim sNotes As String = Table("Notes_" & msLanguage)
        If mdtNotes IsNot Nothing Then
            For Each drNote As DataRow In mdtNotes.Rows
                ' Only edited rows are written. The grid allows no new rows, so Added rows do not
                ' arise here.
                If drNote.RowState = DataRowState.Modified Then
                    ' A missing approval is saved as False.
                    Execute("UPDATE " & sNotes & " SET Notes = @p0, Notes_Approved = @p1 WHERE Notes_NId = @p2", _
                            drNote("Notes").ToString, Not IsDBNull(drNote("Notes_Approved")) AndAlso CBool(drNote("Notes_Approved")), CInt(drNote("Notes_NId")))
                End If
            Next
        End If
        ' A new comment needs text, a chosen type and an author profile. Without all three, only
        ' the edits are saved.
        If txtNewNote.Text.Trim.Length > 0 AndAlso cmbNewType.SelectedValue IsNot Nothing AndAlso msLastProfileNId <> "" Then
            Dim dtNow As DateTime = DateTime.Now
            ' Drops the fraction of a second: 10:15:30.742 becomes 10:15:30.
            dtNow = dtNow.AddTicks(-(dtNow.Ticks Mod TimeSpan.TicksPerSecond))
            Execute("INSERT INTO " & sNotes & " (Profile_NId, Classification_NId, Notes, Notes_DateTime, Notes_Approved) VALUES (@p0, @p1, @p2, @p3, @p4)", _
                    CInt(msLastProfileNId), CInt(cmbNewType.SelectedValue), txtNewNote.Text, dtNow, mbUserIsAdmin)
            ' The new comment's NId is read right after its insert and before any other insert.
            ' Each handed-in value is then linked to it.
            Dim iNoteNId As Integer = CInt(moDB.ExecuteScalar("SELECT @@IDENTITY"))
            ' Empty msNIds splits into a single "" item, which is skipped, so the comment is saved
            ' without links.
            For Each sDataNId As String In NumberList(msNIds).Split(","c)
                If sDataNId.Length > 0 Then Execute("INSERT INTO " & Table("Notes_Data") & " (Notes_NId, Data_NId) VALUES (@p0, @p1)", iNoteNId, CInt(sDataNId))
            Next
            ' Cleared so that a second save does not add the same comment again.
            txtNewNote.Text = ""
        End If
        RefreshNotes()
        RaiseEvent uctNotes1_UpdateNote()
    End Sub
#End Region

#Region "Screen"
    Private Sub ApplyCaptions()
        optDataview.Text = moCaptions.Dataview
        optDatabase.Text = moCaptions.Database
        chkWithComments.Text = moCaptions.WithComments
        btnApply.Text = moCaptions.Apply
        btnReset.Text = moCaptions.Reset
        btnShowRelatedDetails.Text = moCaptions.ShowRelatedDetails
        btnOK.Text = moCaptions.OK
        Dim iFilter As Integer = miFilterCondition
        cmbFilter.Items.Clear()
        cmbFilter.Items.AddRange(New Object() {moCaptions.All, moCaptions.Approved})
        ' The filter list is rebuilt in the current language. Any condition other than 1 selects
        ' All.
        cmbFilter.SelectedIndex = If(iFilter = 1, 1, 0)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        ' Captions are reapplied only when the control becomes visible. The host font is applied
        ' on any visibility change once both its name and size are set, with the style integer
        ' cast to FontStyle flags.
        If Visible Then ApplyCaptions()
        If di_prp_gsAppFontName <> "" AndAlso di_prp_giAppFontSize > 0 Then
            Font = New Font(di_prp_gsAppFontName, di_prp_giAppFontSize, CType(di_prp_giAppFontStyle, FontStyle))
        End If
        ' The base call comes last, so VisibleChanged handlers see the captions and font already
        ' applied.
        MyBase.OnVisibleChanged(e)
    End Sub

    ''' <summary>Apply: takes the filters and shows the list by them; the host passes them on.</summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        ' No selection (-1) counts as All (0).
        miFilterCondition = Math.Max(0, cmbFilter.SelectedIndex)
        ' SelectedValue comes from the ValueMember column, so the All row gives "-1".
        msClassificationNId = If(cmbType.SelectedValue Is Nothing, "-1", cmbType.SelectedValue.ToString)
        msProfileNId = If(cmbAuthor.SelectedValue Is Nothing, "-1", cmbAuthor.SelectedValue.ToString)
        RefreshNotes()
        RaiseEvent uctNotes1_btnApply_Click()
    End Sub

    ''' <summary>Reset: all comments of the data view again.</summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        ' Also clears the selected comment, so the host stops showing that comment's values.
        miFilterCondition = 0
        msClassificationNId = "-1"
        msProfileNId = "-1"
        msNoteNId = "-1"
        ' Going through the properties keeps the two radio buttons opposite.
        di_prp_IsDataview = True
        di_prp_WithComments = False
        cmbFilter.SelectedIndex = 0
        RefreshNotes()
        RaiseEvent uctNotes1_btnReset_Click()
    End Sub

    ''' <summary>OK saves the new comment and the edits, as the host's Save does.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        SaveNotes()
    End Sub

    ''' <summary>Shows in the viewer the values of the selected comment.</summary>
    Private Sub btnShowRelatedDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowRelatedDetails.Click
        If grdNotes.SelectedRows.Count = 0 Then Exit Sub
        ' Takes the first entry of the selected rows only. The host reads it through
        ' di_prp_NoteNId when handling the event.
        msNoteNId = SelectedNoteNIds()(0)
        RaiseEvent uctNotes1_ShwRelatedDetails()
    End Sub

    ''' <summary>A double-click on the author shows the author's profile.</summary>
    Private Sub grdNotes_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdNotes.CellDoubleClick
        ' Ignores the header row (index -1) and every column other than the author.
        If e.RowIndex < 0 OrElse grdNotes.Columns(e.ColumnIndex).Name <> "Profile_Name" Then Exit Sub
        Dim dtProfile As DataTable = Fill("SELECT Profile_Name, Profile_Org, Profile_Org_Type, Profile_Country, Profile_EMail FROM " & Table("Notes_Profile") & _
                                          " WHERE Profile_NId = @p0", CInt(grdNotes.Rows(e.RowIndex).Cells("Profile_NId").Value))
        If dtProfile.Rows.Count = 0 Then Exit Sub
        ' Labels are in the same order as the SELECT columns, so label i pairs with column i of
        ' the row.
        Dim sLabels() As String = {moCaptions.UserName, moCaptions.Organization, moCaptions.OrganizationType, moCaptions.Country, moCaptions.EMailAddress}
        Dim sText As String = ""
        For i As Integer = 0 To sLabels.Length - 1
            sText &= sLabels(i) & ": " & dtProfile.Rows(0)(i).ToString & Environment.NewLine
        Next
        MessageBox.Show(sText, moCaptions.ProfileDetails, MessageBoxButtons.OK)
    End Sub
#End Region

End Class
