''' <summary>
''' Removes notes that a set of changed data rows no longer use, together with the classifications
''' and profiles that only those notes referenced. The constructor resolves the table prefix and
''' loads the language suffixes that every later query needs, taking the first one as the default
''' language. CheckDataNidExistenceForNotes is the entry point. It deletes the changed rows' links
''' in the notes-data table and keeps only the notes left with no remaining link. It then works out
''' which classification and profile nids become orphaned and passes the three comma-separated lists
''' to DeleteNotesRecords, which removes them from every language table.
''' </summary>
Public Class ChangedDataNids
    Private Queries As DI5_DAQuery.Queries
    Private Database As DI5_DB.DataBase
    ''' <summary>
    ''' Comma-separated data nids given to the constructor; only CheckDataNidExistenceForNotes reads
    ''' them.
    ''' </summary>
    Private changedNidList As String = String.Empty
    Private TablePrefix As String = String.Empty
    Private DefaultLanguage As String = String.Empty
    ''' <summary>
    ''' Language codes, each prefixed with an underscore, in the order the language query returns
    ''' them; the first becomes DefaultLanguage.
    ''' </summary>
    Private AvailableLanugages As String()
    Public Const ClassificationNidColumn As String = "Classification_Nid"
    Public Const ProfileNidColumn As String = "Profile_Nid"
    Private Sub New()
    End Sub


    Private Sub GetAllLanguageCode()
        Dim Counter As Integer = 0
        Try
            Dim AllLanguages As DataView = Database.ExtractDataView(Queries.GetDefaultLanguages(TablePrefix, False))
            ' Count - 1 sizes the array exactly; with no language rows it becomes empty, and the
            ' constructor's read of element 0 then throws IndexOutOfRangeException.
            ReDim AvailableLanugages(AllLanguages.Count - 1)
            Dim Language As DataRowView
            For Each Language In AllLanguages
                AvailableLanugages(Counter) = "_" & Language.Item("Language_Code").ToString()
                Counter = Counter + 1
            Next
        Catch ex As Exception
            ' Rethrown as ArgumentException carrying the message and the caught exception's inner
            ' exception, not the caught exception itself.
            Throw New ArgumentException(ex.Message, ex.InnerException)
        End Try

    End Sub


    Private Sub DeleteNotesRecords(ByVal notesNids As String, ByVal classificationNids As String, ByVal profileNids As String)
        Dim DeleteQuery As String = String.Empty
        Try
            ' An empty note list means nothing is deleted, so classifications and profiles passed
            ' alongside it are left alone too.
            If notesNids.Length = 0 Then Exit Sub

            ' Notes and classification tables exist once per language, so each language's copy is
            ' cleared; the profile table is addressed only through the default language.
            For Each Language As String In AvailableLanugages
                DeleteQuery = Queries.DeleteNotesFromNotes(notesNids, TablePrefix, Language)
                Database.ExecuteNonQuery(DeleteQuery)

                If classificationNids.Length > 0 Then
                    DeleteQuery = Queries.DeleteClassification(classificationNids, TablePrefix, Language)
                    Database.ExecuteNonQuery(DeleteQuery)
                End If
            Next

            If profileNids.Length > 0 Then
                DeleteQuery = Queries.DeleteProfile(profileNids, TablePrefix, DefaultLanguage)
                Database.ExecuteNonQuery(DeleteQuery)
            End If
        Catch ex As Exception
            Throw New ApplicationException(ex.Message, ex.InnerException)
        End Try
    End Sub

    Public Sub New(ByVal DB As DI5_DB.DataBase, ByVal changedNids As String, Optional ByVal OnlineTablePrefix As String = "")
        Database = DB
        Queries = New DI5_DAQuery.Queries()
        changedNidList = changedNids
        If (OnlineTablePrefix.Length > 0) Then
            TablePrefix = OnlineTablePrefix
        Else
            ' Offline, the prefix is the database's import prefix plus an underscore; an online
            ' prefix is used exactly as given, so it must already end with its separator.
            TablePrefix = TALMENEX.Database.SetTablePrefix(Database) + "_"
        End If
        ' Must run before DefaultLanguage is set, because it is what fills AvailableLanugages.
        GetAllLanguageCode()
        DefaultLanguage = AvailableLanugages(0)
    End Sub


    'Check the entries of the selected Indicators and Notes assigns thier Nids in the database for deletion.
    Public Sub CheckDataNidExistenceForNotes()
        Dim tableNotesDataNid As New DataTable
        Dim notesNids As String = String.Empty
        Dim Query As String = String.Empty
        Dim Counter As Integer = 0
        ' No changed data rows, no notes to check (a Template save passes none when all data matches).
        If changedNidList.Trim(","c).Length = 0 Then Exit Sub
        Try
            ' Collects every note linked to any changed data nid before those links are removed.
            Query = Queries.GetDistinctNotesNidFromNotesData(changedNidList, TablePrefix, DefaultLanguage)
            tableNotesDataNid = Database.ExecuteDataset(Query).Tables(0)
            Dim dtrd As DataRow

            For Each dtrd In tableNotesDataNid.Rows
                ' Builds a leading-comma list such as ",5,9", which is trimmed to "5,9" below.
                notesNids = notesNids & "," & dtrd.Item("Notes_Nid").ToString
                Counter = Counter + 1
            Next dtrd
            notesNids = notesNids.TrimStart(",")
            'delete Notes nids not having friend data entry
            Query = Queries.DeleteNotesFromNotesData(changedNidList, TablePrefix, DefaultLanguage)
            ' Removing these links first means the count query below sees only links from data
            ' rows that were not changed.
            Database.ExecuteNonQuery(Query)
            If notesNids.Length = 0 Then Exit Sub

            ' Returns the notes from the list that still have links elsewhere; these notes must
            ' survive.
            Query = Queries.GetNotesNidWCountFromNotesData(notesNids, TablePrefix, DefaultLanguage)
            tableNotesDataNid = Database.ExecuteDataset(Query).Tables(0)

            ' The surrounding commas let each nid match only as a whole entry, so removing 5
            ' cannot touch 15. Example: with note 9 still linked, ",5,9," becomes ",5,," and trims
            ' to "5".
            notesNids = "," + notesNids + ","

            For Each dtrd In tableNotesDataNid.Rows
                notesNids = notesNids.Replace("," & dtrd.Item("Notes_Nid").ToString() & ",", ",,")
            Next
            notesNids = notesNids.TrimEnd(",")
            notesNids = notesNids.TrimStart(",")

            ' Getting Classification Nids and Profile Nids from Notes table which are needed to be deleted in all languages
            Dim tempDataTable As New DataTable
            Dim classificationNid As String = String.Empty
            Dim profilesNid As String = String.Empty

            Query = Queries.GetNidsFromNotes(TablePrefix, DefaultLanguage)
            ' All note rows with their classification and profile nids, used below as an in-memory
            ' reference count.
            tempDataTable = Database.ExecuteDataset(Query).Tables(0)


            ' Repeating the replace collapses every run of commas, so no empty entry is left unless
            ' every note is still in use; that lone empty entry fails the lookup below and is
            ' skipped by the inner Catch.
            While notesNids.Contains(",,")
                notesNids = notesNids.Replace(",,", ",")
            End While
            notesNids = notesNids.TrimEnd(",")
            notesNids = notesNids.TrimStart(",")
            For Each Indicator As String In Split(notesNids, ",")
                Dim ClassificationNidValue As Integer = 0
                Dim ProfileNid As Integer = 0

                Try
                    ClassificationNidValue = CInt(tempDataTable.Select("Notes_Nid=" + Indicator)(0)(ClassificationNidColumn).ToString())
                    ProfileNid = CInt(tempDataTable.Select("Notes_Nid=" + Indicator)(0)(ProfileNidColumn).ToString())
                    ' A match count of 1 means this note is the last row pointing at that
                    ' classification, so the classification is orphaned once the note goes.
                    If tempDataTable.Select(ClassificationNidColumn & "=" & ClassificationNidValue).Length = 1 Then
                        classificationNid = classificationNid & "," & ClassificationNidValue
                    End If
                    If tempDataTable.Select(ProfileNidColumn & "=" & ProfileNid).Length = 1 Then
                        profilesNid = profilesNid & "," & ProfileNid
                    End If
                    ' Deleting the processed row and accepting the change lowers the counts seen
                    ' by later notes. If notes 5 and 7 share classification 3, note 5 sees 2 and
                    ' skips it, then note 7 sees 1 and adds it.
                    tempDataTable.Select("Notes_Nid=" + Indicator)(0).Delete()
                    tempDataTable.AcceptChanges()
                Catch ex As Exception
                End Try
            Next
            classificationNid = classificationNid.Trim(",")
            profilesNid = profilesNid.Trim(",")
            DeleteNotesRecords(notesNids, classificationNid, profilesNid)
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace, unlike the wrapping
            ' done in the private helpers.
            Throw
        End Try
    End Sub 'CheckDataNidExistenceForNotes


End Class
