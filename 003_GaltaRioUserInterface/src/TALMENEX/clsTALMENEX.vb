' Creates and clears the per-language database tables behind the assistant and notes features, and
' reads the table prefix those tables are named with. CreateTables is the entry point. When the
' gbPiSP2 flag is set, it runs the assistant, notes and icons creators in turn inside one Try, so
' the first failure is shown to the user and skips the creators after it. The assistant and notes
' creators first probe one table and do nothing if that probe succeeds. Otherwise they read the
' language list and build table names from the prefix, a base name and the language code.
Namespace TALMENEX
Public Class clsTALMENEX

    Public Shared Sub CreateTables(ByVal oDBConnection As DI5_DB.DataBase, ByVal oDA_Queries As DI5_DAQuery.Queries, Optional ByVal bOnline As Boolean = False)

        ' PI SP2 Tables Creation
        If gbPiSP2 Then
            Try
                clsAssistant.CreateAssistantTblsForAllLngs(oDBConnection, oDA_Queries, bOnline)
                clsNotes.CreateNotesTblsForAllLngs(oDBConnection, oDA_Queries, bOnline)
                clsIcons.CreateIconsTblsForAllLngs(oDBConnection, oDA_Queries, bOnline)
            Catch ex As Exception
                ShowErrorMessage(ex)
            End Try
        End If

    End Sub

End Class

#Region "Assistant"

''' <summary>
''' Class used for accessing the Assistant eBook/Page information
''' for DevInfo
''' </summary>
''' <remarks></remarks>
Public Class clsAssistant

    ''' <summary>
    ''' Prefix last stored by CreateAssistantTblsForAllLngs; IsAssistantTblExists uses it in online
    ''' mode, so an online check made before that method has run has no prefix.
    ''' </summary>
    Private Shared sOnline_TablePrefix As String

    ''' <summary>
    '''To check whether the Assisatnt table exists or not
    ''' </summary>
    ''' <param name="oDBConnection">Database Connection</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Shared Function IsAssistantTblExists(ByVal oDBConnection As DI5_DB.DataBase, Optional ByVal bOnline As Boolean = False) As Boolean

        Dim sTblName As String = ""
        Dim sTempTablePrefix As String = ""
        Dim dv As DataView = Nothing

        Try
            Dim oDA_Queries As New DI5_DAQuery.Queries
            If Not bOnline Then
                ' When Offline
                sTempTablePrefix = CStr(oDBConnection.ExecuteScalar(oDA_Queries.Import_Prefix) & "_")
            Else
                'When Online
                sTempTablePrefix = sOnline_TablePrefix
            End If

            ' Get Default/First Language
            dv = oDBConnection.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTempTablePrefix, False))
            ' Only the first language's Assistant table is probed; if it answers, the tables for
            ' every language are taken to exist.
            If dv.Count > 0 Then
                'Assuming it as Language_Code
                sTblName = sTempTablePrefix + "Assistant_" + dv.Item(0)("Language_Code").ToString
                Try
                    ' WHERE 1=1 counts every row, so any result, including 0, means the table
                    ' exists, while a failing query returns False.
                    If oDBConnection.ExecuteScalar("SELECT count(*) FROM " & sTblName & " WHERE 1=1") Is Nothing = False Then
                        Return True
                    End If
                Catch ex As Exception
                    Return False
                End Try

            End If


        Catch ex As Exception
            Return False
        Finally
            ' Finally runs even after the Return statements above, so the view is disposed on
            ' every path.
            If IsNothing(dv) = False Then
                dv.Dispose()
                dv = Nothing
            End If
        End Try

        ' Reached when the language query returns no rows, so no table name can be built.
        Return False
    End Function


    ''' <summary>
    ''' Creates Language Based Assistant table and its related tables
    ''' </summary>
    ''' <param name="oDBConnection">The database Connection</param>
    ''' <param name="oDA_Queries">Queries Port</param>
    ''' <param name="bOnline">Online/Offline</param>  
    ''' <remarks></remarks>
    Public Shared Sub CreateAssistantTblsForAllLngs(ByVal oDBConnection As DI5_DB.DataBase, ByVal oDA_Queries As DI5_DAQuery.Queries, Optional ByVal bOnline As Boolean = False)

        Dim dvLng As DataView = Nothing
        Dim drowvLng As DataRowView
        Dim sLngCode As String = ""

        'Assistant tbl name with 'Assistant_,eBook tbl name with 'Assistant_eBook_ and Topic tbl with Assistant_Topic_ Name
        Dim sAssistantTblName As String = ""
        Dim sAssistanteBookTblName As String = ""
        Dim sAssistantTopicTblName As String = ""

        Dim sTablePreFix As String = "" 'DevInfo_US_

        sTablePreFix = oDA_Queries.TablePrefix
        ' The prefix is stored before the existence check, which reads it when bOnline is set.
        sOnline_TablePrefix = sTablePreFix

        'Table Creation for all supported languages
        'If database doesn't exists
        If Not (IsAssistantTblExists(oDBConnection, bOnline)) Then
            Try

                dvLng = oDBConnection.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTablePreFix, False))

                'Not Empty
                'Create the table for each supported languages
                For Each drowvLng In dvLng
                    ' Example: prefix "P_" and code "en" give P_Assistant_en, P_Assistant_eBook_en
                    ' and P_Assistant_Topic_en.
                    sLngCode = "_" + drowvLng.Item("Language_Code").ToString
                    sAssistantTblName = sTablePreFix + "Assistant" + sLngCode
                    sAssistanteBookTblName = sTablePreFix + "Assistant_eBook" + sLngCode
                    sAssistantTopicTblName = sTablePreFix + "Assistant_Topic" + sLngCode


                    ' Each CREATE statement is built by the Queries object for the online flag and
                    ' the connection's server type.
                    oDBConnection.ExecuteNonQuery(oDA_Queries.CreateAssistantEBookTbl(sAssistanteBookTblName, bOnline, oDBConnection.ServerType))
                    oDBConnection.ExecuteNonQuery(oDA_Queries.CreateAssistantTbl(sAssistantTblName, bOnline, oDBConnection.ServerType))
                    oDBConnection.ExecuteNonQuery(oDA_Queries.CreateAssistantTopicTbl(sAssistantTopicTblName, bOnline, oDBConnection.ServerType))
                Next

            Catch ex As Exception
                ' An error ends the loop, leaving the tables already created for earlier languages
                ' in place.
                ShowErrorMessage(ex)
            Finally
                If IsNothing(dvLng) = False Then
                    dvLng.Dispose()
                    dvLng = Nothing
                End If
            End Try
        End If
    End Sub

End Class 'clsAssistant


#End Region 'Assistant

#Region "Notes"

Public Class clsNotes

    Public Shared Function IsNotesDataTblExists(ByVal sTblPrefix As String, ByVal oDBConnection As DI5_DB.DataBase) As Boolean
        Dim bRet As Boolean = False
      
        ' See if any query here fails, that would mean the table doesn't exists
        ' Change logic to suite the implementation
        Dim sQuery As String = "Select count(*) from " & sTblPrefix & "Notes_Data where 1=2"
        Try
            If IsNothing(oDBConnection.ExecuteScalar(sQuery)) = False Then
                bRet = True
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    Public Shared Sub CreateNotesTblsForAllLngs(ByVal oDBConnection As DI5_DB.DataBase, ByVal oDA_Queries As DI5_DAQuery.Queries, Optional ByVal bOnline As Boolean = False)
        Dim dvLng As DataView = Nothing
        Dim sCurLng As String = ""
        Dim sTablePreFix As String = oDA_Queries.TablePrefix
        ' Drops the first character of the Queries language, so "_en" becomes "en"; this line is
        ' outside the Try, so an empty language throws to the caller.
        Dim sLng As String = oDA_Queries.Language.Substring(1)
        If Not (IsNotesDataTblExists(sTablePreFix, oDBConnection)) Then
            Try
                ' Notes_Data and the profile table are created once, using the Queries language;
                ' the notes and classification tables are created below for each language.
                oDBConnection.ExecuteNonQuery(oDA_Queries.CreateNotesData(bOnline, sTablePreFix, sLng, oDBConnection.ServerType))
                oDBConnection.ExecuteNonQuery(oDA_Queries.CreateProfile(bOnline, sTablePreFix, sLng, oDBConnection.ServerType))
                dvLng = oDBConnection.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTablePreFix, False))
                For Each drowvLng As DataRowView In dvLng
                    sCurLng = drowvLng.Item("Language_Code").ToString
                    oDBConnection.ExecuteNonQuery(oDA_Queries.CreateNotes(bOnline, sTablePreFix, sCurLng, oDBConnection.ServerType))
                    oDBConnection.ExecuteNonQuery(oDA_Queries.CreateClassification(bOnline, sTablePreFix, sCurLng, oDBConnection.ServerType))
                Next
            Catch ex As Exception
                ShowErrorMessage(ex)
            Finally
                If IsNothing(dvLng) = False Then
                    dvLng.Dispose()
                    dvLng = Nothing
                End If
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Both parameters are ByRef but are only read here.
    ''' </summary>
    Public Shared Sub ClearNotesTbls(ByRef oDT_DB As DI5_DB.DataBase, ByRef oDA_Queries As DI5_DAQuery.Queries)
        Dim sTableName As String = ""
        Dim sTablePreFix As String = ""

        ' The outer Try swallows any failure, including the prefix lookup, so callers get no sign
        ' that clearing failed.
        Try
            sTablePreFix = oDT_DB.ExecuteScalar(oDA_Queries.Import_Prefix) & "_"

            Try
                sTableName = sTablePreFix & "Notes_Profile"
                ' "Delete * from" is the Microsoft Access form of DELETE. The profile and data
                ' tables share one Try, so a failure on the profile table also skips the data
                ' table, and the error is ignored.
                oDT_DB.ExecuteNonQuery("Delete * from " & sTableName)

                sTableName = sTablePreFix & "Notes_Data"
                oDT_DB.ExecuteNonQuery("Delete * from " & sTableName)
            Catch ex As Exception
            End Try

            Dim drowvLng As DataView
            ' Get Default/First Language
            drowvLng = oDT_DB.ExtractDataView(oDA_Queries.GetDefaultLanguages(sTablePreFix, False))
            For Each drwLng As DataRowView In drowvLng
                ' Each language has its own Try, so a failure on one language's tables does not
                ' stop the other languages.
                Try
                    sTableName = sTablePreFix & "Notes_" & drwLng.Item("Language_Code").ToString
                    oDT_DB.ExecuteNonQuery("Delete * from " & sTableName)
                    sTableName = sTablePreFix & "Notes_Classification_" & drwLng.Item("Language_Code").ToString
                    oDT_DB.ExecuteNonQuery("Delete * from " & sTableName)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class 'clsNotes

#End Region 'Notes

#Region "Database"

Public Class Database

    Public Shared Function SetTablePrefix(ByVal oDBConnection As DI5_DB.DataBase) As String
        Dim sTablePrefix As String = ""
        Try
            Dim oDA_Queries As New DI5_DAQuery.Queries
            ' The import prefix is returned without the underscore that ChangedDataNids appends;
            ' on error, the message is shown and an empty string is returned.
            sTablePrefix = oDBConnection.ExecuteScalar(oDA_Queries.Import_Prefix)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return sTablePrefix
    End Function

End Class

#End Region 'Database

End Namespace
