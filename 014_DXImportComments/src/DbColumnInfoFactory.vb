' Builds, once and in the shared constructor, a map from column name to maximum character length
' by reading the OLE DB schema of the Access template under AppGeneral.gsFldrTemplates.
' ValueDescriptionPair pairs display text with an attached item value.
Imports DI5_DB.DB_Utils
Imports DI5_SelectionList.DI5_SelectionList
Imports System.Data.OleDb
Imports ADOX
Imports JRO
#Region "Data classes for DB"

Public Class DbColumnInfoFactory
    Public Shared ReadOnly Property DbColumns() As Dictionary(Of String, DbColumnInfo)
        Get
            Return DbColumnInfoFactory._DbColumns
        End Get
    End Property
	
	Private Shared _DbColumns As New Dictionary(Of String, DbColumnInfo)
	''' <summary>
	''' Runs once, before the class is first used. On any error the message is shown and the map
	''' keeps whatever columns were read up to that point.
	''' </summary>
	Shared Sub New()
        Dim oConnection As New OleDbConnection
        Dim oDBMain As DI5_DB.DataBase = Nothing
        Dim restrictions(3) As Object
        Dim sColName As String = String.Empty
        Dim lMaxLength As Long = 0

        Try
            oDBMain = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, AppGeneral.gsFldrTemplates & "/New Template.tpl", DE_Module.gsMSACCESSPWD, "", "")

            oConnection = oDBMain.GetConnection
            restrictions(0) = Nothing
            restrictions(1) = Nothing
            restrictions(2) = Nothing
            ' Restriction slots are catalog, schema, table name and type. The array is reused
            ' below: slot 2 becomes each table name and slot 3 is cleared for the column query.
            restrictions(3) = "TABLE"
            Dim tablesDT As DataTable = oConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, restrictions)
            For Each row As DataRow In tablesDT.Rows
                restrictions(2) = row("TABLE_NAME").ToString()
                restrictions(3) = Nothing
                Dim schemaTable As DataTable = oConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, restrictions)
                For Each colRow As DataRow In schemaTable.Rows
                    sColName = colRow("COLUMN_NAME").ToString()
                    ' Columns without a character length are skipped, and a name already seen in
                    ' an earlier table keeps that table's length.
                    If Not IsDBNull(colRow("CHARACTER_MAXIMUM_LENGTH")) And Not _DbColumns.ContainsKey(sColName) Then
                        lMaxLength = CLng(colRow("CHARACTER_MAXIMUM_LENGTH"))
                        _DbColumns.Add(sColName, New DbColumnInfo(sColName, lMaxLength))
                    End If
                Next
            Next

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not IsNothing(oConnection) Then
                oConnection.Close()
                oConnection.Dispose()
            End If
            If Not IsNothing(oDBMain) Then
                oDBMain.Dispose()
            End If
        End Try
	End Sub
End Class
#End Region


    Public Class ValueDescriptionPair
        Public Text As String
        Public ItemData As Object
        Public Sub New(ByVal NewText As String, ByVal NewItemData As Object)
            Text = NewText
            ItemData = NewItemData
        End Sub
        ''' <summary>
        ''' Returns Text, so controls that display items through ToString show the description while
        ''' ItemData carries the value.
        ''' </summary>
        Public Overrides Function ToString() As String
            ToString = Text
        End Function
    End Class
