Imports System.Data.OleDb

''' <summary>
''' The tables DBTranform copies whole from the DevInfo 4 database through Jet link tables: the
''' data rows, and the footnotes with the numbers they keep in every language.
''' </summary>
Partial Friend Class DBTranform

    ''' <summary>
    ''' Copies the DevInfo 4 data rows into the template's data table as they are. ImportData later
    ''' turns their IUS, area, time period, footnote and source numbers into the new ones.
    ''' </summary>
    Private Sub copyDataTable()
        WriteToLog("Copying Data: Start")
        AppGeneral.CreateLinkTable(g_DestinationDb.FileNameWPath, g_SourceDb.FileNameWPath, "Data_Link", "Data")
        Dim oCommand As New OleDbCommand("INSERT INTO " & m_TablePrefix & "_Data (IUSNId,TimePeriod_NId,Area_NId,Data_Value,Source_NId,FootNote_NId) SELECT IUSNId,TimePeriodNId,AreaNId,Data_Value,SourceNId,FootNoteNId FROM Data_Link", m_objDestination)
        oCommand.ExecuteNonQuery()
        oCommand.CommandText = "Drop table Data_Link"
        oCommand.ExecuteNonQuery()
        oCommand.Dispose()
        WriteToLog("Copying Data: Successful")
    End Sub

    ''' <summary>
    ''' Links the footnotes of the first language as Footnote_Link and numbers them anew in
    ''' Temp_FootNote (DI4_NId, FootNote_NId, FootNote_GId); footnotes without a GId get one.
    ''' </summary>
    Private Sub CreateFootnoteLinkTbl(ByVal sLanguage As String)
        AppGeneral.CreateLinkTable(g_DestinationDb.FileNameWPath, g_SourceDb.FileNameWPath, "Footnote_Link", "FootNote_" & sLanguage)
        Dim oCommand As New OleDbCommand("CREATE TABLE Temp_FootNote (FootNote_NId COUNTER PRIMARY KEY, DI4_NId LONG, FootNote_GId TEXT(255))", m_objDestination)
        oCommand.ExecuteNonQuery()
        oCommand.CommandText = "INSERT INTO Temp_FootNote (DI4_NId,FootNote_GId) SELECT FootNoteNId,FootNoteGId FROM Footnote_Link ORDER BY FootNoteNId"
        oCommand.ExecuteNonQuery()
        oCommand.Dispose()
        InsertFootnoteMissingGIDS()
    End Sub

    ''' <summary>
    ''' Fills the language's footnote table from that language's DevInfo 4 footnotes, each under the
    ''' number Temp_FootNote gave it.
    ''' </summary>
    Private Sub createFootnoteTable(ByVal sLanguage As String)
        AppGeneral.CreateLinkTable(g_DestinationDb.FileNameWPath, g_SourceDb.FileNameWPath, "Footnote_Link", "FootNote_" & sLanguage)
        Dim oCommand As New OleDbCommand("INSERT INTO " & m_TablePrefix & "_FootNote_" & sLanguage & " (FootNote_NId,FootNote,FootNote_GId) SELECT T.FootNote_NId,L.FootNote,L.FootNoteGId FROM Temp_FootNote T INNER JOIN Footnote_Link L ON T.DI4_NId=L.FootNoteNId", m_objDestination)
        Try
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            WriteToLog("Error: In Creating Table " & m_TablePrefix & "_FootNote_" & sLanguage)
        End Try
        oCommand.Dispose()
    End Sub

End Class
