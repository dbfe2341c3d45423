''' <summary>
''' SQL text for the indicator, unit and subgroup lookups of the DevInfo database chosen in step 2
''' (frmSelect). Tables are named with the database's prefix and language suffix, for example
''' UT_Indicator_en. NIds are written as numbers; a GId is written as a quoted literal, because
''' Database runs the text without parameters.
''' </summary>
Public Class Query

    Public Enum eCategory
        Indicator
        Unit
        Subgroup
    End Enum

    Private msPrefix As String
    Private msLanguage As String

    ''' <summary>sPrefix such as "UT_", sLanguage such as "_en".</summary>
    Public Sub New(ByVal sPrefix As String, ByVal sLanguage As String)
        msPrefix = sPrefix
        msLanguage = sLanguage
    End Sub

    Private Function TableOf(ByVal eCat As eCategory) As String
        Select Case eCat
            Case eCategory.Indicator
                Return msPrefix & "Indicator" & msLanguage
            Case eCategory.Unit
                Return msPrefix & "Unit" & msLanguage
            Case Else
                Return msPrefix & "Subgroup_Vals" & msLanguage
        End Select
    End Function

    ''' <summary>Column stem: Indicator, Unit or Subgroup_Val (Indicator_NId, Unit_GId ...).</summary>
    Private Function ColumnOf(ByVal eCat As eCategory) As String
        Select Case eCat
            Case eCategory.Indicator
                Return "Indicator"
            Case eCategory.Unit
                Return "Unit"
            Case Else
                Return "Subgroup_Val"
        End Select
    End Function

    Private Function NameColumnOf(ByVal eCat As eCategory) As String
        If eCat = eCategory.Subgroup Then Return "Subgroup_Val"
        Return ColumnOf(eCat) & "_Name"
    End Function

    ''' <summary>The name of the element whose GId is given (the text the combos show).</summary>
    Public Function getNId(ByVal eCat As eCategory, ByVal sGId As Object) As String
        Return "SELECT " & NameColumnOf(eCat) & " FROM " & TableOf(eCat) & " WHERE " & ColumnOf(eCat) & "_GId = '" & _
            Convert.ToString(sGId).Replace("'", "''") & "'"
    End Function

    ''' <summary>The GId of the element whose NId is given.</summary>
    Public Function getGUId(ByVal eCat As eCategory, ByVal nNId As Object) As String
        Return "SELECT " & ColumnOf(eCat) & "_GId FROM " & TableOf(eCat) & " WHERE " & ColumnOf(eCat) & "_NId = " & CInt(nNId)
    End Function

    ''' <summary>
    ''' Indicator: every indicator with an IUS (Indicator_NId, Indicator_Name). Unit: the units of
    ''' the indicator (Unit_NId, Unit_Name). Subgroup: the subgroups of the indicator and unit
    ''' (Subgroup_Val_NId, Subgroup_Val).
    ''' </summary>
    Public Function getIUSTable(ByVal eCat As eCategory, ByVal nIndicatorNId As Object, ByVal nUnitNId As Object) As String
        Dim sIUS As String = msPrefix & "Indicator_Unit_Subgroup"
        Dim sCol As String = ColumnOf(eCat)
        Dim sSql As String = "SELECT DISTINCT T." & sCol & "_NId, T." & NameColumnOf(eCat) & " FROM " & TableOf(eCat) & " T INNER JOIN " & _
            sIUS & " IUS ON T." & sCol & "_NId = IUS." & sCol & "_NId"
        Select Case eCat
            Case eCategory.Unit
                sSql &= " WHERE IUS.Indicator_NId = " & CInt(nIndicatorNId)
            Case eCategory.Subgroup
                sSql &= " WHERE IUS.Indicator_NId = " & CInt(nIndicatorNId) & " AND IUS.Unit_NId = " & CInt(nUnitNId)
        End Select
        Return sSql
    End Function

    ''' <summary>Min_Value and Max_Value of one IUS.</summary>
    Public Function getMinMaxFromIUS(ByVal nIndicatorNId As Integer, ByVal nUnitNId As Integer, ByVal nSubgroupNId As Integer) As String
        Return "SELECT Min_Value, Max_Value FROM " & msPrefix & "Indicator_Unit_Subgroup WHERE Indicator_NId = " & nIndicatorNId & _
            " AND Unit_NId = " & nUnitNId & " AND Subgroup_Val_NId = " & nSubgroupNId
    End Function

    ''' <summary>The prefix of the default dataset (DB_Available_Databases).</summary>
    Public Shared Function getDefaultPrefix() As String
        Return "SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Default = True"
    End Function

    ''' <summary>The code of the default language of a dataset (Language_Code, e.g. "en").</summary>
    Public Shared Function getDefaultLanguage(ByVal sPrefix As String) As String
        Return "SELECT Language_Code FROM " & sPrefix & "Language WHERE Language_Default = True"
    End Function
End Class
