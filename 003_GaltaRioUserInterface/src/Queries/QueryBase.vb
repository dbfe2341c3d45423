Imports System.Data.Common

Namespace Queries

    ''' <summary>
    ''' The query object that DE_Module.ExecuteMethod* calls by method name for a module's
    ''' UserSelections. It opens the selected database (ServerType, DbName, Password, DBSource,
    ''' UserName), reads the dataset's tables (DataPrefix "UT_", DefaultLanguage "_en") and keeps
    ''' the paging figures of the last query. Each query method returns a DataView; a name that is
    ''' not here makes ExecuteMethod return Nothing, as its callers expect on failure.
    ''' </summary>
    Public Class QueryBase
        Implements IDisposable

        Public UserSelections As UserSelections
        Public PagingRequired As Boolean
        Public Records As Integer
        Public Pages As Integer
        Public TreeLevels As Integer

        Private moDB As DI5_DB.DataBase

        Public Sub New(ByVal oUserSelections As UserSelections)
            UserSelections = oUserSelections
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If moDB IsNot Nothing Then moDB.Dispose()
            moDB = Nothing
            UserSelections = Nothing
        End Sub

#Region "Languages"
        ''' <summary>The dataset's languages (Language_Name, Language_Code, Language_Default); only the default one with bDefaultOnly.</summary>
        Public Function GetLanguageName(ByVal bDefaultOnly As Boolean) As DataView
            Dim sSql As String = "SELECT Language_Name, Language_Code, Language_Default FROM " & Tbl("Language", False)
            If bDefaultOnly Then Return Query(sSql & " WHERE Language_Default = {0}", True)
            Return Query(sSql)
        End Function
#End Region

#Region "Indicators"
        ''' <summary>The classifications of a type below a parent (-1: the top ones): IC_NId, IC_Name, IC_Global.</summary>
        Public Function Indicator_GetTreeNodes(ByVal eType As Object, ByVal iParentNId As Integer) As DataView
            Return Query("SELECT IC_NId, IC_Name, IC_Global FROM " & Tbl("Indicator_Classifications") & _
                         " WHERE IC_Type = {0} AND IC_Parent_NId = {1} ORDER BY IC_Name", TypeCode(eType), iParentNId)
        End Function

        ''' <summary>The CF classifications with their flow charts.</summary>
        Public Function Get_IC_CF() As DataView
            Return Query("SELECT IC_NId, IC_Name, IC_Info AS CF_FlowChart FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = {0}", "CF")
        End Function

        ''' <summary>
        ''' The indicators (or, with ShowIUS, the IUS) of a classification's IUS links; all of them
        ''' when iICNId is -1.
        ''' </summary>
        Public Function Indicator_GetAvailable(ByVal iICNId As Integer, ByVal bSupressPaging As Boolean, ByVal iClassification As Integer) As DataView
            If iICNId = -1 Then Return IUSQuery("", New Object() {})
            Return IUSQuery(" WHERE IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IC_NId = {0})", New Object() {iICNId})
        End Function

        ''' <summary>The selected indicators (or IUS) by their comma list of NIds.</summary>
        Public Function Indicator_GetSelections(ByVal sNIds As String, ByVal bSorted As Boolean) As DataView
            Return IUSQuery(" WHERE " & If(UserSelections.ShowIUS, "IUS.IUSNId", "I.Indicator_NId") & InList(sNIds, 0), SplitIds(sNIds))
        End Function

        ''' <summary>The indicators (or IUS) whose name contains the text.</summary>
        Public Function Indicator_GetKeySearch(ByVal sSearch As String, ByVal bSorted As Boolean) As DataView
            Return IUSQuery(" WHERE I.Indicator_Name LIKE {0}", New Object() {"%" & sSearch & "%"})
        End Function

        ''' <summary>The indicators (or IUS) below a classification (-1: any) that have data for the selected time periods and areas, with bTime and bArea.</summary>
        Public Function Indicator_GetAutoSelect(ByVal iICNId As Integer, ByVal bTime As Boolean, ByVal bArea As Boolean, ByVal sSearch As String) As DataView
            Dim sWhere As String = " WHERE IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Data", False) & " WHERE 1 = 1"
            Dim oValues As New List(Of Object)
            If bTime Then sWhere &= AndIn("TimePeriod_NId", UserSelections.Time, oValues)
            If bArea Then sWhere &= AndIn("Area_NId", UserSelections.Areas, oValues)
            sWhere &= ")"
            If iICNId <> -1 Then sWhere &= " AND IUS.IUSNId IN (SELECT IUSNId FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IC_NId = {" & oValues.Count & "})" : oValues.Add(iICNId)
            If sSearch <> "" Then sWhere &= " AND I.Indicator_Name LIKE {" & oValues.Count & "}" : oValues.Add("%" & sSearch & "%")
            Return IUSQuery(sWhere, oValues.ToArray)
        End Function

        Private Function IUSQuery(ByVal sWhere As String, ByVal oValues() As Object) As DataView
            Dim sFrom As String = " FROM ((" & Tbl("Indicator_Unit_Subgroup", False) & " IUS INNER JOIN " & Tbl("Indicator") & " I ON IUS.Indicator_NId = I.Indicator_NId)" & _
                " INNER JOIN " & Tbl("Unit") & " U ON IUS.Unit_NId = U.Unit_NId) INNER JOIN " & Tbl("Subgroup_Vals") & " S ON IUS.Subgroup_Val_NId = S.Subgroup_Val_NId"
            If UserSelections.ShowIUS Then
                Return Query("SELECT IUS.IUSNId AS IUSNID, I.Indicator_NId, I.Indicator_Name, I.Indicator_Global, U.Unit_Name, U.Unit_Global, S.Subgroup_Val, S.Subgroup_Val_Global" & _
                             sFrom & sWhere & " ORDER BY I.Indicator_Name, U.Unit_Name, S.Subgroup_Val", oValues)
            End If
            Return Query("SELECT DISTINCT I.Indicator_NId, I.Indicator_Name, I.Indicator_Global" & sFrom & sWhere & " ORDER BY I.Indicator_Name", oValues)
        End Function
#End Region

#Region "Time periods"
        Public Function Time_GetSelections(ByVal sNIds As String) As DataView
            Return Query("SELECT TimePeriod_NId AS TimePeriod_NID, TimePeriod FROM " & Tbl("TimePeriod", False) & " WHERE TimePeriod_NId" & InList(sNIds, 0) & " ORDER BY TimePeriod", SplitIds(sNIds))
        End Function

        ''' <summary>The time periods that have data for the selected indicators (bIndicator) and areas (bArea).</summary>
        Public Function Time_GetAutoSelect(ByVal bIndicator As Boolean, ByVal bArea As Boolean) As DataView
            Dim sWhere As String = ""
            Dim oValues As New List(Of Object)
            If bIndicator Then sWhere &= AndInSelectedIUS("D.IUSNId", oValues)
            If bArea Then sWhere &= AndIn("D.Area_NId", UserSelections.Areas, oValues)
            Return Query("SELECT DISTINCT T.TimePeriod_NId AS TimePeriod_NID, T.TimePeriod FROM " & Tbl("TimePeriod", False) & " T INNER JOIN " & Tbl("Data", False) & _
                         " D ON T.TimePeriod_NId = D.TimePeriod_NId WHERE 1 = 1" & sWhere & " ORDER BY T.TimePeriod", oValues.ToArray)
        End Function
#End Region

#Region "Areas"
        Private Const AREA_COLUMNS As String = "Area_NId, Area_Parent_NId, Area_ID, Area_Name, Area_Level, Area_Global"

        Public Function Area_GetMaxLevel() As DataView
            Return Query("SELECT MAX(Area_Level) FROM " & Tbl("Area"))
        End Function

        ''' <summary>The children of an area (-1: the top areas).</summary>
        Public Function Area_GetTreeNodes(ByVal iParentNId As Integer) As DataView
            Return Query("SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & " WHERE Area_Parent_NId = {0} ORDER BY Area_Name", iParentNId)
        End Function

        Public Function Area_GetAvailable(ByVal iParentNId As Integer) As DataView
            Return Area_GetTreeNodes(iParentNId)
        End Function

        Public Function Area_GetSelections(ByVal sNIds As String) As DataView
            Return Query("SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & " WHERE Area_NId" & InList(sNIds, 0) & " ORDER BY Area_Name", SplitIds(sNIds))
        End Function

        Public Function Area_GetByAreaId(ByVal sAreaID As String) As DataView
            Return Query("SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & " WHERE Area_ID = {0}", sAreaID)
        End Function

        Public Function Area_GetKeySearch(ByVal sSearch As String) As DataView
            Return Query("SELECT " & AREA_COLUMNS & " FROM " & Tbl("Area") & " WHERE Area_Name LIKE {0} ORDER BY Area_Name", "%" & sSearch & "%")
        End Function
#End Region

#Region "Sources"
        ''' <summary>Every source (a source classification below a publisher).</summary>
        Public Function SelectAllSource() As DataView
            Return Query("SELECT IC_NId, IC_Name FROM " & Tbl("Indicator_Classifications") & " WHERE IC_Type = {0} AND IC_Parent_NId <> -1 ORDER BY IC_Name", "SR")
        End Function

        Public Function Source_GetSelection(ByVal sNIds As String) As DataView
            Return Query("SELECT IC_NId AS IC_NID, IC_Name FROM " & Tbl("Indicator_Classifications") & " WHERE IC_NId" & InList(sNIds, 0) & " ORDER BY IC_Name", SplitIds(sNIds))
        End Function
#End Region

#Region "Running the queries"
        ''' <summary>A dataset table: DataPrefix & name, with DefaultLanguage when bLanguage.</summary>
        Private Function Tbl(ByVal sName As String, Optional ByVal bLanguage As Boolean = True) As String
            Return UserSelections.DataPrefix & sName & If(bLanguage, UserSelections.DefaultLanguage, "")
        End Function

        Private Shared Function TypeCode(ByVal eType As Object) As String
            Return DI5_DAQuery.Queries.ICTypeCode(CType(CInt(eType), DI5_DAQuery.Queries.ClassificationType))
        End Function

        Private Shared Function SplitIds(ByVal sNIds As String) As Object()
            Dim oIds As New List(Of Object)
            For Each sId As String In sNIds.Split(","c)
                If sId.Trim <> "" Then oIds.Add(CInt(sId))
            Next
            Return oIds.ToArray
        End Function

        ''' <summary>" IN ({i}, {i+1}, ...)" for the ids of a comma list (" IN (NULL)" when it is empty).</summary>
        Private Shared Function InList(ByVal sNIds As String, ByVal iFirst As Integer) As String
            Dim sMarks As New List(Of String)
            For i As Integer = 0 To SplitIds(sNIds).Length - 1
                sMarks.Add("{" & (iFirst + i) & "}")
            Next
            Return " IN (" & If(sMarks.Count = 0, "NULL", String.Join(", ", sMarks.ToArray)) & ")"
        End Function

        ''' <summary>" AND column IN (...)" for the ids of a comma list, which are added to oValues (after the values already there).</summary>
        Private Shared Function AndIn(ByVal sColumn As String, ByVal sNIds As String, ByVal oValues As List(Of Object)) As String
            Dim sAnd As String = " AND " & sColumn & InList(sNIds, oValues.Count)
            oValues.AddRange(SplitIds(sNIds))
            Return sAnd
        End Function

        ''' <summary>" AND column IN (SELECT IUSNId ...)": the IUS of the selected indicators (with ShowIUS, the selected IUS), their ids added to oValues.</summary>
        Private Function AndInSelectedIUS(ByVal sColumn As String, ByVal oValues As List(Of Object)) As String
            Dim sAnd As String = " AND " & sColumn & " IN (SELECT IUSNId FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE " & _
                If(UserSelections.ShowIUS, "IUSNId", "Indicator_NId") & InList(UserSelections.Indicators, oValues.Count) & ")"
            oValues.AddRange(SplitIds(UserSelections.Indicators))
            Return sAnd
        End Function

        ''' <summary>Runs sSql with the values as parameters in place of {0}, {1}... and sets the paging figures.</summary>
        Private Function Query(ByVal sSql As String, ByVal ParamArray oValues() As Object) As DataView
            Dim oTable As New DataTable
            If moDB Is Nothing Then
                With UserSelections
                    moDB = New DI5_DB.DataBase(.ServerType, .DbName, .Password, .DBSource, .UserName)
                End With
            End If
            Using oCmd As DbCommand = NewCommand(moDB, sSql, oValues)
                Using oReader As DbDataReader = oCmd.ExecuteReader()
                    ' Row by row: DataTable.Load would take the keys of the joined tables for its own
                    ' and merge the rows that repeat one, such as several values of one IUS.
                    For i As Integer = 0 To oReader.FieldCount - 1
                        oTable.Columns.Add(oReader.GetName(i), oReader.GetFieldType(i))
                    Next
                    While oReader.Read()
                        Dim oRow(oReader.FieldCount - 1) As Object
                        oReader.GetValues(oRow)
                        oTable.Rows.Add(oRow)
                    End While
                End Using
            End Using
            Records = oTable.Rows.Count
            PagingRequired = False
            Pages = 1
            Return oTable.DefaultView
        End Function

        ''' <summary>A command on the database with the values as parameters in place of {0}, {1}... (? marks for OleDb, @p names else).</summary>
        Public Shared Function NewCommand(ByVal oDB As DI5_DB.DataBase, ByVal sSql As String, ByVal ParamArray oValues() As Object) As DbCommand
            Dim oCmd As DbCommand = oDB.GetConnection.CreateCommand()
            Dim sMarks(oValues.Length - 1) As Object
            Dim oParam As DbParameter
            Dim bOleDb As Boolean = TypeOf oCmd Is OleDb.OleDbCommand
            For i As Integer = 0 To oValues.Length - 1
                oParam = oCmd.CreateParameter()
                oParam.ParameterName = "@p" & i
                oParam.Value = oValues(i)
                oCmd.Parameters.Add(oParam)
                sMarks(i) = If(bOleDb, "?", "@p" & i)
            Next
            oCmd.CommandText = String.Format(sSql, sMarks)
            If oCmd.Connection.State <> ConnectionState.Open Then oCmd.Connection.Open()
            Return oCmd
        End Function
#End Region
    End Class

End Namespace
