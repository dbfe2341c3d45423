Imports System.IO

''' <summary>
''' The saved pairings of the import wizard (Pi SP2): which unmatched indicator, unit, subgroup and
''' area of a source was linked to which element of the target. The match steps add a row on Apply
''' (Insert*), write the file when the user moves on (CreateIMPMappingXMLFile) and apply the saved
''' rows again on their next Load (CheckAndCreateImpMappedFile, then the mdtbMapped* tables against
''' the mdvAvail* views of still unlinked targets). The file is gsIMPMappingFile.
''' </summary>
Public Class clsImpMapping

    Public Shared mdvAvailIND As DataView
    Public Shared mdvAvailUnit As DataView
    Public Shared mdvAvailSubgroup As DataView
    Public Shared mdvAvailArea As DataView

    Public Shared mdtbMappedIND As DataTable
    Public Shared mdtbMappedUnit As DataTable
    Public Shared mdtbMappedSubgroup As DataTable
    Public Shared mdtbMappedArea As DataTable

    ''' <summary>Loads the saved mappings from sFile, or writes an empty mapping file there if there is none.</summary>
    Public Shared Sub CheckAndCreateImpMappedFile(ByVal sFile As String)
        Dim dsMapping As DataSet = NewMappingSet()
        If File.Exists(sFile) Then
            dsMapping.ReadXml(sFile, XmlReadMode.IgnoreSchema)
        Else
            dsMapping.WriteXml(sFile, XmlWriteMode.WriteSchema)
        End If
        mdtbMappedIND = dsMapping.Tables("IND")
        mdtbMappedUnit = dsMapping.Tables("UNIT")
        mdtbMappedSubgroup = dsMapping.Tables("SUBGROUP")
        mdtbMappedArea = dsMapping.Tables("AREA")
    End Sub

    ''' <summary>Writes the mappings held now to sFile.</summary>
    Public Shared Sub CreateIMPMappingXMLFile(ByVal sFile As String)
        Dim dsMapping As DataSet = NewMappingSet()
        For Each dtMapped As DataTable In New DataTable() {mdtbMappedIND, mdtbMappedUnit, mdtbMappedSubgroup, mdtbMappedArea}
            If dtMapped IsNot Nothing Then dsMapping.Tables(dtMapped.TableName).Merge(dtMapped)
        Next
        dsMapping.WriteXml(sFile, XmlWriteMode.WriteSchema)
    End Sub

    Public Shared Sub InsertRecordInINDMapping(ByVal sIndicator As String, ByVal sIndicatorGId As String, ByVal sUnmatchedIndicatorGId As String, ByVal sUnmatchedIndicator As String)
        mdtbMappedIND = AddMapping(mdtbMappedIND, "IND", sIndicator, sIndicatorGId, sUnmatchedIndicatorGId, sUnmatchedIndicator)
    End Sub

    Public Shared Sub InsertUNIT_Mapping(ByVal sUnit As String, ByVal sUnitGId As String, ByVal sUnmatchedUnitGId As String, ByVal sUnmatchedUnit As String)
        mdtbMappedUnit = AddMapping(mdtbMappedUnit, "UNIT", sUnit, sUnitGId, sUnmatchedUnitGId, sUnmatchedUnit)
    End Sub

    Public Shared Sub InsertSubgroup_Mapping(ByVal sSubgroup As String, ByVal sSubgroupGId As String, ByVal sUnmatchedSubgroupGId As String, ByVal sUnmatchedSubgroup As String)
        mdtbMappedSubgroup = AddMapping(mdtbMappedSubgroup, "SUBGROUP", sSubgroup, sSubgroupGId, sUnmatchedSubgroupGId, sUnmatchedSubgroup)
    End Sub

    ''' <summary>The target area (name, Area_ID) for the unmatched area (Area_ID, name, and the GId its list keeps in the Tag).</summary>
    Public Shared Sub InsertArea_Mapping(ByVal sArea As String, ByVal sAreaID As String, ByVal sUnmatchedAreaID As String, ByVal sUnmatchedArea As String, ByVal sAreaGId As String)
        If mdtbMappedArea Is Nothing Then mdtbMappedArea = NewMappingSet.Tables("AREA")
        For Each drOld As DataRow In mdtbMappedArea.Select("Unmatched_Area_ID ='" & sUnmatchedAreaID.Replace("'", "''") & "'")
            mdtbMappedArea.Rows.Remove(drOld)
        Next
        mdtbMappedArea.Rows.Add(sArea, sAreaID, sUnmatchedAreaID, sUnmatchedArea, sAreaGId)
    End Sub

    ''' <summary>Replaces the saved row of the unmatched element (by name) with the new pairing.</summary>
    Private Shared Function AddMapping(ByVal dtMapped As DataTable, ByVal sTable As String, ByVal sName As String, ByVal sGId As String, ByVal sUnmatchedGId As String, ByVal sUnmatchedName As String) As DataTable
        If dtMapped Is Nothing Then dtMapped = NewMappingSet.Tables(sTable)
        For Each drOld As DataRow In dtMapped.Select(dtMapped.Columns(3).ColumnName & " ='" & sUnmatchedName.Replace("'", "''") & "'")
            dtMapped.Rows.Remove(drOld)
        Next
        dtMapped.Rows.Add(sName, sGId, sUnmatchedGId, sUnmatchedName)
        Return dtMapped
    End Function

    Private Shared Function NewMappingSet() As DataSet
        Dim dsMapping As New DataSet("IMP_Mapping")
        dsMapping.Tables.Add(NewMappingTable("IND", "Indicator", "Indicator_GID", "Unmatched_Indicator_GID", "Unmatched_Indicator"))
        dsMapping.Tables.Add(NewMappingTable("UNIT", "Unit", "Unit_GID", "Unmatched_Unit_GID", "Unmatched_Unit"))
        dsMapping.Tables.Add(NewMappingTable("SUBGROUP", "Subgroup", "Subgroup_GID", "Unmatched_Subgroup_GID", "Unmatched_Subgroup"))
        dsMapping.Tables.Add(NewMappingTable("AREA", "Area", "Area_ID", "Unmatched_Area_ID", "Unmatched_Area", "Area_GID"))
        Return dsMapping
    End Function

    Private Shared Function NewMappingTable(ByVal sTable As String, ByVal ParamArray sColumns() As String) As DataTable
        Dim dtMapping As New DataTable(sTable)
        For Each sColumn As String In sColumns
            dtMapping.Columns.Add(sColumn, GetType(String))
        Next
        Return dtMapping
    End Function

End Class
