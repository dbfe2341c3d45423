' Builds, once per application run, a shared lookup from column name to maximum character length
' by reading the schema of the template database file. The shared constructor opens the template
' through DI5_DB.DataBase and lists its tables through the OleDb Tables schema. It then reads the
' Columns schema of each table in turn and stores a DbColumnInfo for each column that has a
' character length.
Option Explicit On

Imports System.Data.OleDb

Public Class DbColumnInfoFactory
    ''' <summary>
    ''' Keyed by column name alone, so a name that appears in several tables keeps the length from
    ''' the first table whose schema lists it.
    ''' </summary>
    Private Shared _DbColumns As Dictionary(Of String, DbColumnInfo) = New Dictionary(Of String, DbColumnInfo)
    Public Shared ReadOnly Property DbColumns() As Dictionary(Of String, DbColumnInfo)
        Get
            Return _DbColumns
        End Get
    End Property
    Shared Sub New()
        Dim oDB As DI5_DB.DataBase
        Dim oConn As OleDbConnection
        Dim dTbl As DataTable
        Dim sCol As String = String.Empty
        Dim lStringMaxLen As Long = 0
        Dim dSchemaTbl As DataTable
        Dim oDR As DataRow
        Dim oColumnRow As DataRow
        Dim oRestrictions(3) As Object

        Try
            oDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, AppGeneral.gsFldrTemplates + "/New Template.tpl", "<TEMPLATE_DB_PASSWORD>", "", "")
            oConn = oDB.GetConnection()

            oRestrictions(0) = Nothing ' Catalog
            oRestrictions(1) = Nothing ' Schema
            oRestrictions(2) = Nothing
            oRestrictions(3) = "TABLE"

            dSchemaTbl = oConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, oRestrictions)

            For Each oDR In dSchemaTbl.Rows
                oRestrictions(2) = oDR.Item("TABLE_NAME").ToString
                ' Index 3 of the Columns restrictions is the column name, so the "TABLE" filter
                ' from the table query must be cleared or only columns named TABLE would come
                ' back.
                oRestrictions(3) = Nothing

                dTbl = oConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, oRestrictions)

                For Each oColumnRow In dTbl.Rows
                    sCol = oColumnRow.Item("COLUMN_NAME").ToString
                    If Not IsDBNull(oColumnRow.Item("CHARACTER_MAXIMUM_LENGTH")) And Not _DbColumns.ContainsKey(sCol) Then
                        lStringMaxLen = CLng(oColumnRow.Item("CHARACTER_MAXIMUM_LENGTH"))
                        _DbColumns.Add(sCol, New DbColumnInfo(sCol, lStringMaxLen))
                    End If
                Next oColumnRow

            Next oDR

        Catch ex As Exception
            ' On any error the message is shown and the dictionary keeps whatever columns were
            ' added before the failure.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If Not IsNothing(oConn) Then
                oConn.Close()
                oConn.Dispose()
            End If
            If Not IsNothing(oDB) Then
                oDB.Dispose()
            End If
        End Try

    End Sub
End Class
