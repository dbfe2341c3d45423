Partial Public Class Queries
    ' Importing the notes of a source database with its data. The source's notes tables are
    ' linked as lnk_Notes_Data, lnk_Notes_profile, lnk_Notes and lnk_Notes_Classification (the
    ' last two for one language); work tables: _Notes (the source notes on imported values, with
    ' the target Data_NId), Temp_Notes, Temp_Notes_Classification and Temp_Notes_Profile (copies
    ' with the target NIds found for them). sPrefix is the target's table prefix with its
    ' underscore ("UT_"), sLanguage a language suffix ("_en"). While imported notes wait for review
    ' the target's Notes_Data has a column Imported.

    Private Shared Function Pre(ByVal sPrefix As String) As String
        Return sPrefix.TrimEnd("_"c) & "_"
    End Function

    Private Shared Function Lng(ByVal sLanguage As String) As String
        Return "_" & sLanguage.TrimStart("_"c)
    End Function

    ''' <summary>Drops the target's note links to values that are gone.</summary>
    Public Function IMP_Update_UTNotesData(ByVal sPrefix As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes_Data WHERE Data_NId NOT IN (SELECT Data_NId FROM " & Pre(sPrefix) & "Data)"
    End Function

    Public Function IMP_CreateTemp_Notes_Profile() As String
        Return "SELECT L.*, 0 AS New_Profile_NId INTO Temp_Notes_Profile FROM lnk_Notes_profile L"
    End Function

    Public Function IMP_CreateTemp_Notes() As String
        Return "SELECT L.*, 0 AS New_Notes_NId INTO Temp_Notes FROM lnk_Notes L"
    End Function

    Public Function IMP_CreateTemp_Notes_Classification() As String
        Return "SELECT L.*, 0 AS New_Classification_NId INTO Temp_Notes_Classification FROM lnk_Notes_Classification L"
    End Function

    ''' <summary>Makes _Notes: the source note links (Notes_NId, Src_Data_NId), target Data_NId 0.</summary>
    Public Function IMP_Create_NotesTbl() As String
        Return "SELECT Notes_NId, Data_NId AS Src_Data_NId, 0 AS Data_NId INTO _Notes FROM lnk_Notes_Data"
    End Function

    ''' <summary>Sets in _Notes the target Data_NId of the imported values.</summary>
    Public Function IMP_Update_Notes(ByVal sPrefix As String) As String
        Return "UPDATE _Notes N INNER JOIN (_Data D INNER JOIN " & Pre(sPrefix) & "Data T ON " & DataKey("T", "D") & _
               ") ON N.Src_Data_NId = D.Src_Data_NId SET N.Data_NId = T.Data_NId"
    End Function

    ''' <summary>Drops from _Notes the notes on values that were not imported.</summary>
    Public Function IMP_DeleteUnMatchedNotes() As String
        Return "DELETE FROM _Notes WHERE Data_NId = 0 OR Data_NId IS NULL"
    End Function

    ' A target without notes tables gets the source's.
    Public Function IMP_Create_Notes_Data(ByVal sPrefix As String) As String
        Return "SELECT Notes_NId, Data_NId INTO " & Pre(sPrefix) & "Notes_Data FROM _Notes"
    End Function

    Public Function IMP_Create_Notes_profile(ByVal sPrefix As String) As String
        Return "SELECT * INTO " & Pre(sPrefix) & "Notes_Profile FROM lnk_Notes_profile"
    End Function

    Public Function IMP_Create_Notes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT * INTO " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " FROM lnk_Notes"
    End Function

    Public Function IMP_Create_Notes_Classification(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT * INTO " & Pre(sPrefix) & "Notes_Classification" & Lng(sLanguage) & " FROM lnk_Notes_Classification"
    End Function

    ''' <summary>Drops from a new notes table the notes on values that were not imported.</summary>
    Public Function IMP_DeleteUnMatchedFrm_Notes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " WHERE Notes_NId NOT IN (SELECT Notes_NId FROM _Notes)"
    End Function

    ' A target with notes tables gets the source's notes added.

    ''' <summary>Finds the source notes that the target already has (same time and text).</summary>
    Public Function IMP_Update_AlreadyExistsNotes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "UPDATE Temp_Notes T INNER JOIN " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " X ON T.Notes_DateTime = X.Notes_DateTime" & _
               " SET T.New_Notes_NId = X.Notes_NId"
    End Function

    Public Function IMP_DeleteUnMatchedFrm_Temp_Notes() As String
        Return "DELETE FROM Temp_Notes WHERE Notes_NId NOT IN (SELECT Notes_NId FROM _Notes)"
    End Function

    ''' <summary>Carries the approval of the source notes over to the target notes they match.</summary>
    Public Function IMP_UpdatedMatchedNotes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "UPDATE " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " X INNER JOIN Temp_Notes T ON X.Notes_NId = T.New_Notes_NId" & _
               " SET X.Notes_Approved = T.Notes_Approved"
    End Function

    Public Function IMP_DeleteMatchedFrmTempNotes() As String
        Return "DELETE FROM Temp_Notes WHERE New_Notes_NId <> 0"
    End Function

    ''' <summary>Adds the source profiles whose e-mail the target lacks.</summary>
    Public Function IMP_InsertNotesProfile(ByVal sPrefix As String) As String
        Return "INSERT INTO " & Pre(sPrefix) & "Notes_Profile (Profile_Name, Profile_EMail, Profile_Country, Profile_Org, Profile_Org_Type)" & _
               " SELECT Profile_Name, Profile_EMail, Profile_Country, Profile_Org, Profile_Org_Type FROM Temp_Notes_Profile WHERE Profile_EMail NOT IN" & _
               " (SELECT Profile_EMail FROM " & Pre(sPrefix) & "Notes_Profile)"
    End Function

    Public Function IMP_InsertNotesClassification(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim sTable As String = Pre(sPrefix) & "Notes_Classification" & Lng(sLanguage)
        Return "INSERT INTO " & sTable & " (Classification_Name) SELECT Classification_Name FROM Temp_Notes_Classification WHERE Classification_Name NOT IN" & _
               " (SELECT Classification_Name FROM " & sTable & ")"
    End Function

    Public Function IMP_UpdateNewNId_NotesClassification(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "UPDATE Temp_Notes_Classification T INNER JOIN " & Pre(sPrefix) & "Notes_Classification" & Lng(sLanguage) & _
               " X ON T.Classification_Name = X.Classification_Name SET T.New_Classification_NId = X.Classification_NId"
    End Function

    Public Function IMP_UpdateNewClassificationNid_TempNotes() As String
        Return "UPDATE Temp_Notes N INNER JOIN Temp_Notes_Classification C ON N.Classification_NId = C.Classification_NId SET N.Classification_NId = C.New_Classification_NId"
    End Function

    Public Function IMP_UpdateNewNId_NotesProfile(ByVal sPrefix As String) As String
        Return "UPDATE Temp_Notes_Profile T INNER JOIN " & Pre(sPrefix) & "Notes_Profile X ON T.Profile_EMail = X.Profile_EMail SET T.New_Profile_NId = X.Profile_NId"
    End Function

    Public Function IMP_UpdateNewProfileNid_TempNotes() As String
        Return "UPDATE Temp_Notes N INNER JOIN Temp_Notes_Profile P ON N.Profile_NId = P.Profile_NId SET N.Profile_NId = P.New_Profile_NId"
    End Function

    ''' <summary>Adds the column Imported to the target's Notes_Data, which marks the links of
    ''' imported notes until they are reviewed.</summary>
    Public Function IMP_ChangeNotesDataTable() As String
        Return "ALTER TABLE " & Tbl("Notes_Data", False) & " ADD COLUMN Imported BIT"
    End Function

    ''' <summary>Drops the column Imported from Notes_Data again.</summary>
    Public Function IMP_RestoreDatabaseStructure(ByVal sPrefix As String) As String
        Return "ALTER TABLE " & Pre(sPrefix) & "Notes_Data DROP COLUMN Imported"
    End Function

    ''' <summary>Clears the target NIds of the notes still to add, which the insert then gives.</summary>
    Public Function IMP_ChangeTempNotesTable() As String
        Return "UPDATE Temp_Notes SET New_Notes_NId = NULL"
    End Function

    Public Function IMP_InsertInNotes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "INSERT INTO " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " (Profile_NId, Classification_NId, Notes, Notes_DateTime, Notes_Approved)" & _
               " SELECT Profile_NId, Classification_NId, Notes, Notes_DateTime, Notes_Approved FROM Temp_Notes"
    End Function

    ''' <summary>Reads back the target NIds of the notes just added (same time, profile and
    ''' classification). sSrcDB names the source file and is not needed for this.</summary>
    Public Function IMP_Update_NewNotesNid(ByVal sPrefix As String, ByVal sLanguage As String, ByVal sSrcDB As String) As String
        Return "UPDATE Temp_Notes T INNER JOIN " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " X ON (T.Notes_DateTime = X.Notes_DateTime AND" & _
               " T.Profile_NId = X.Profile_NId AND T.Classification_NId = X.Classification_NId) SET T.New_Notes_NId = X.Notes_NId"
    End Function

    ''' <summary>Links the added notes to the imported values, marked Imported for review.</summary>
    Public Function IMP_InsertInNotesData(ByVal sPrefix As String) As String
        Return "INSERT INTO " & Pre(sPrefix) & "Notes_Data (Notes_NId, Data_NId, Imported) SELECT T.New_Notes_NId, N.Data_NId, True" & _
               " FROM _Notes N INNER JOIN Temp_Notes T ON N.Notes_NId = T.Notes_NId"
    End Function

    ''' <summary>Links the added notes to the imported values (Data Admin, no review).</summary>
    Public Function IMP_InsertInNotesDataForDA(ByVal sPrefix As String) As String
        Return "INSERT INTO " & Pre(sPrefix) & "Notes_Data (Notes_NId, Data_NId) SELECT T.New_Notes_NId, N.Data_NId" & _
               " FROM _Notes N INNER JOIN Temp_Notes T ON N.Notes_NId = T.Notes_NId"
    End Function

    ' The review of imported notes.

    ''' <summary>The values that imported notes are on: Data_NId, the IUS names, period, area and value.</summary>
    Public Function IMP_GetDataView(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix), l As String = Lng(sLanguage)
        Return "SELECT D.Data_NId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val, T.TimePeriod, A.Area_Name, D.Data_Value FROM ((((((" & _
               p & "Data D INNER JOIN " & p & "Indicator_Unit_Subgroup IUS ON D.IUSNId = IUS.IUSNId) INNER JOIN " & p & "Indicator" & l & _
               " I ON IUS.Indicator_NId = I.Indicator_NId) INNER JOIN " & p & "Unit" & l & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & _
               p & "Subgroup_Vals" & l & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId) INNER JOIN " & p & "TimePeriod T ON D.TimePeriod_NId = T.TimePeriod_NId)" & _
               " INNER JOIN " & p & "Area" & l & " A ON D.Area_NId = A.Area_NId) WHERE D.Data_NId IN (SELECT Data_NId FROM " & p & "Notes_Data WHERE Imported = True)"
    End Function

    ''' <summary>The imported notes for review: Data_NID, Notes_NId, the note and its profile,
    ''' DATABASENAME, Accept (True) and Notes_Approved.</summary>
    Public Function IMP_GetNotes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix)
        Return "SELECT ND.Data_NId AS Data_NID, ND.Notes_NId, N.Notes, P.Profile_Name, P.Profile_EMail, P.Profile_Country, P.Profile_Org, P.Profile_Org_Type," & _
               " '' AS DATABASENAME, True AS Accept, N.Notes_Approved FROM (" & p & "Notes_Data ND INNER JOIN " & p & "Notes" & Lng(sLanguage) & _
               " N ON ND.Notes_NId = N.Notes_NId) INNER JOIN " & p & "Notes_Profile P ON N.Profile_NId = P.Profile_NId WHERE ND.Imported = True"
    End Function

    ''' <summary>Unlinks the imported notes that the reviewer did not accept (Notes_NIds).</summary>
    Public Function IMP_DeleteFromNotesData(ByVal sPrefix As String, ByVal sNotesNIds As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes_Data WHERE Imported = True AND Notes_NId IN (" & sNotesNIds & ")"
    End Function

    ''' <summary>The imported notes still linked after the review (Notes_NID).</summary>
    Public Function IMP_GetDistinctNotes_NID(ByVal sPrefix As String) As String
        Return "SELECT DISTINCT Notes_NId AS Notes_NID FROM " & Pre(sPrefix) & "Notes_Data WHERE Imported = True"
    End Function

    ''' <summary>Deletes the imported notes in the NId list that no value links to any more.</summary>
    Public Function IMP_DeleteFromNOtes(ByVal sPrefix As String, ByVal sLanguage As String, ByVal sNotesNIds As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " WHERE Notes_NId IN (" & sNotesNIds & ") AND Notes_NId NOT IN" & _
               " (SELECT Notes_NId FROM " & Pre(sPrefix) & "Notes_Data)"
    End Function
End Class
