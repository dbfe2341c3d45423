Imports System.Data.Common

Namespace TALMENEX

''' <summary>
''' The icons of a dataset's elements (table Icons: one row per icon with Element_Type,
''' Element_NId, Icon_Type, Icon_Dim_W, Icon_Dim_H and the image in Element_Icon). An element's
''' icons travel with it when it is imported from another database; the icons of metadata are
''' named "Icon_NId.Icon_Type" inside the metadata text, so an import returns the renaming.
''' </summary>
Public Class clsIcons

    Public Enum ElementTypes
        Indicator = 0
        Unit = 1
        SubgroupVals = 2
        Area = 3
        Classification = 4
        MetadataIndicator = 5
        MetadataArea = 6
        MetadataSource = 7
    End Enum

    ''' <summary>The Element_Type code of an element kind in the Icons table.</summary>
    Public Shared Function ElementTypeCode(ByVal eElementType As ElementTypes) As String
        Select Case eElementType
            Case ElementTypes.Indicator : Return "I"
            Case ElementTypes.Unit : Return "U"
            Case ElementTypes.SubgroupVals : Return "S"
            Case ElementTypes.Area : Return "A"
            Case ElementTypes.Classification : Return "C"
            Case ElementTypes.MetadataIndicator : Return "MI"
            Case ElementTypes.MetadataArea : Return "MA"
            Case Else : Return "MS"
        End Select
    End Function

    ''' <summary>Creates the Icons table of the dataset when it has none.</summary>
    Public Shared Sub CreateIconsTblsForAllLngs(ByVal oDBConnection As DI5_DB.DataBase, ByVal oDA_Queries As DI5_DAQuery.Queries, Optional ByVal bOnline As Boolean = False)
        Dim sTable As String = oDA_Queries.TablePrefix & "Icons"
        Try
            oDBConnection.ExecuteScalar("SELECT COUNT(*) FROM " & sTable)
        Catch ex As Exception
            oDBConnection.ExecuteNonQuery(oDA_Queries.CreateIconsTbl(sTable, bOnline, oDBConnection.ServerType))
        End Try
    End Sub

    ''' <summary>
    ''' Copies the icons of element iSrcNId of the source database to element iTrgNId of the target
    ''' (replacing the target's icons of that element). Returns the renaming of the icon files,
    ''' "old Icon_NId.Icon_Type" to "new Icon_NId.Icon_Type".
    ''' </summary>
    Public Shared Function ImportElement(ByVal iSrcNId As Integer, ByVal iTrgNId As Integer, ByVal eElementType As ElementTypes, _
                                         ByVal oSrcQueries As DI5_DAQuery.Queries, ByVal oSrcDB As DI5_DB.DataBase, _
                                         ByVal oTrgQueries As DI5_DAQuery.Queries, ByVal oTrgDB As DI5_DB.DataBase) As Dictionary(Of String, String)
        Dim dicRenamed As New Dictionary(Of String, String)
        Dim sCode As String = ElementTypeCode(eElementType)
        Dim dtIcons As DataTable
        Dim oRow As DataRow
        Try
            dtIcons = oSrcDB.ExecuteDataset(oSrcQueries.FetchAndUpdateIcons(0, "Icons", , , , sCode, iSrcNId.ToString)).Tables(0)
            If dtIcons.Rows.Count = 0 Then Return dicRenamed
            oTrgDB.ExecuteNonQuery(oTrgQueries.FetchAndUpdateIcons(3, "Icons", , , , sCode, iTrgNId.ToString))
            For Each oRow In dtIcons.Rows
                Using oCmd As DbCommand = CType(oTrgDB.GetConnection, DbConnection).CreateCommand()
                    oCmd.CommandText = oTrgQueries.FetchAndUpdateIcons(1, "Icons", oRow("Icon_Type").ToString, CInt(oRow("Icon_Dim_W")), CInt(oRow("Icon_Dim_H")), sCode, iTrgNId.ToString)
                    Dim oParam As DbParameter = oCmd.CreateParameter()
                    oParam.ParameterName = "@Element_Icon"
                    oParam.DbType = DbType.Binary
                    oParam.Value = oRow("Element_Icon")
                    oCmd.Parameters.Add(oParam)
                    oCmd.ExecuteNonQuery()
                End Using
                Dim sNewNId As String = oTrgDB.ExecuteScalar("SELECT MAX(Icon_NId) FROM " & oTrgQueries.TablePrefix & "Icons").ToString
                dicRenamed(oRow("Icon_NId").ToString & "." & oRow("Icon_Type").ToString) = sNewNId & "." & oRow("Icon_Type").ToString
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
        Return dicRenamed
    End Function

    ''' <summary>
    ''' Gives sText with each whole icon name ("Icon_NId.Icon_Type") that ImportElement renamed replaced
    ''' by its new name, once: "12.gif" mapped to "45.gif" turns "__DIIMG__12.gif" into "__DIIMG__45.gif"
    ''' and leaves "112.gif" alone.
    ''' </summary>
    Public Shared Function RenameIcons(ByVal sText As String, ByVal dicRenamed As Dictionary(Of String, String)) As String
        Return System.Text.RegularExpressions.Regex.Replace(sText, "(?<!\d)\d+\.\w+", Function(m) If(dicRenamed.ContainsKey(m.Value), dicRenamed(m.Value), m.Value))
    End Function
End Class

End Namespace
