Partial Public Class Queries
    ' Editing a template: IUS, their min/max values, icons, and the clean-up on save.

    Public Function Insert_IUSInfo_Ids(ByVal iIndicatorNId As Integer, ByVal iUnitNId As Integer, ByVal iSubgroupValNId As Integer) As String
        Return "INSERT INTO " & Tbl("Indicator_Unit_Subgroup", False) & " (Indicator_NId, Unit_NId, Subgroup_Val_NId) VALUES (" & N(iIndicatorNId) & ", " & _
               N(iUnitNId) & ", " & N(iSubgroupValNId) & ")"
    End Function

    ''' <summary>The IUS of these three NIds other than iExceptIUSNId (0 for none).</summary>
    Public Function Get_OnlyIUS_Ids(ByVal iExceptIUSNId As Integer, ByVal iIndicatorNId As Integer, ByVal iUnitNId As Integer, ByVal iSubgroupValNId As Integer) As String
        Return "SELECT IUSNId FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE Indicator_NId = " & N(iIndicatorNId) & " AND Unit_NId = " & N(iUnitNId) & _
               " AND Subgroup_Val_NId = " & N(iSubgroupValNId) & " AND IUSNId <> " & N(iExceptIUSNId)
    End Function

    ''' <summary>The IUS of an indicator, unit and subgroup value given by names, or by GIds.</summary>
    Public Function Get_OnlyIUS_Names(ByVal sIndicator As String, ByVal sUnit As String, ByVal sSubgroupVal As String, ByVal eIDType As IDType) As String
        If eIDType = IDType.GId Then
            Return "SELECT IUS.IUSNId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val FROM " & IUSJoin() & " WHERE I.Indicator_GId = " & Q(sIndicator) & _
                   " AND U.Unit_GId = " & Q(sUnit) & " AND S.Subgroup_Val_GId = " & Q(sSubgroupVal)
        End If
        Return "SELECT IUS.IUSNId, I.Indicator_Name, U.Unit_Name, S.Subgroup_Val FROM " & IUSJoin() & " WHERE I.Indicator_Name = " & Q(sIndicator) & _
               " AND U.Unit_Name = " & Q(sUnit) & " AND S.Subgroup_Val = " & Q(sSubgroupVal)
    End Function

    ''' <summary>The units and subgroup values of an indicator's IUS (UNIT_NID, SUBGROUP_VAL_NID).</summary>
    Public Function Check_Unit_Subgroup_NID(ByVal iIndicatorNId As Integer) As String
        Return "SELECT Unit_NId AS UNIT_NID, Subgroup_Val_NId AS SUBGROUP_VAL_NID FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE Indicator_NId = " & N(iIndicatorNId)
    End Function

    Public Function Update_MaxMin_Values(ByVal sIUSNId As String, ByVal sMax As String, ByVal sMin As String) As String
        Return "UPDATE " & Tbl("Indicator_Unit_Subgroup", False) & " SET Max_Value = " & If(sMax = "", "NULL", Q(sMax)) & ", Min_Value = " & _
               If(sMin = "", "NULL", Q(sMin)) & " WHERE IUSNId = " & N(sIUSNId)
    End Function

    ' While IUS are edited, the old rows of the IUS being replaced are kept in TEMP_IUS and their
    ' classification links in TEMP_IC_IUS, and the links are carried over to the new IUS.

    Public Function Create_TempTBL_IUS(ByVal sIUSNIds As String) As String
        Return "SELECT * INTO TEMP_IUS FROM " & Tbl("Indicator_Unit_Subgroup", False) & " WHERE IUSNId IN (" & sIUSNIds & ")"
    End Function

    Public Function Create_TempTBL_Indicator_Classification_IUS(ByVal sIUSNIds As String) As String
        Return "SELECT * INTO TEMP_IC_IUS FROM " & Tbl("Indicator_Classifications_IUS", False) & " WHERE IUSNId IN (" & sIUSNIds & ")"
    End Function

    ''' <summary>The old and the new IUSNId of each kept IUS (same three NIds).</summary>
    Public Function Get_Match_IUSNID_frmTemp() As String
        Return "SELECT T.IUSNId AS Old_IUSNId, IUS.IUSNId FROM TEMP_IUS T INNER JOIN " & Tbl("Indicator_Unit_Subgroup", False) & " IUS ON (T.Indicator_NId = IUS.Indicator_NId" & _
               " AND T.Unit_NId = IUS.Unit_NId AND T.Subgroup_Val_NId = IUS.Subgroup_Val_NId)"
    End Function

    Public Function Get_ICNID_FrmTemp(ByVal sOldIUSNId As String) As String
        Return "SELECT IC_NId FROM TEMP_IC_IUS WHERE IUSNId = " & N(sOldIUSNId)
    End Function

    Public Function update_ICNIDAndIUSNid(ByVal sIUSNId As String, ByVal sICNId As String) As String
        Return "INSERT INTO " & Tbl("Indicator_Classifications_IUS", False) & " (IC_NId, IUSNId) VALUES (" & N(sICNId) & ", " & N(sIUSNId) & ")"
    End Function

    Public Function dropTempIUS() As String
        Return "DROP TABLE TEMP_IUS"
    End Function

    Public Function dropTempIC_IUS() As String
        Return "DROP TABLE TEMP_IC_IUS"
    End Function

    ''' <summary>Sets, in _IUSUM, the target NId of the indicator (0), unit (1) or subgroup value (2) named sName.</summary>
    Public Function UpdateIUS(ByVal sName As String, ByVal iNId As Integer, ByVal iElement As Integer) As String
        Return UpdateIUSUM(sName, iNId, iElement, True, True)
    End Function

    ''' <summary>The icons of elements (TablePrefix_Icons: Icon_NId, Element_Type, Element_NId,
    ''' Icon_Type, Icon_Dim_W, Icon_Dim_H, Element_Icon). iAction 1 adds one and 2 replaces it,
    ''' both taking the image as the one parameter (?); 3 deletes, 4 reads and 5 counts them.</summary>
    Public Function FetchAndUpdateIcons(ByVal iAction As Integer, ByVal sTable As String, Optional ByVal sType As String = "", Optional ByVal iWidth As Integer = 0, _
                                        Optional ByVal iHeight As Integer = 0, Optional ByVal sElementType As String = "", Optional ByVal sElementNId As String = "") As String
        Dim sIcons As String = Tbl(sTable, False)
        Dim sKey As String = " WHERE Element_Type = " & Q(sElementType) & " AND Element_NId = " & N(sElementNId)
        Select Case iAction
            Case 1
                Return "INSERT INTO " & sIcons & " (Element_Type, Element_NId, Icon_Type, Icon_Dim_W, Icon_Dim_H, Element_Icon) VALUES (" & Q(sElementType) & ", " & _
                       N(sElementNId) & ", " & Q(sType) & ", " & N(iWidth) & ", " & N(iHeight) & ", ?)"
            Case 2
                Return "UPDATE " & sIcons & " SET Icon_Type = " & Q(sType) & ", Icon_Dim_W = " & N(iWidth) & ", Icon_Dim_H = " & N(iHeight) & ", Element_Icon = ?" & sKey
            Case 3
                Return "DELETE FROM " & sIcons & sKey
            Case 5
                Return "SELECT COUNT(*) FROM " & sIcons & sKey
            Case Else
                Return "SELECT Element_Icon, Icon_NId, Icon_Type, Element_NId, Icon_Dim_W, Icon_Dim_H, Element_Type FROM " & sIcons & sKey
        End Select
    End Function

    ''' <summary>The Icons table sTable, for the online database of server type iServerType, else for MS Access.</summary>
    Public Function CreateIconsTbl(ByVal sTable As String, ByVal bOnline As Boolean, ByVal iServerType As Integer) As String
        Return "CREATE TABLE " & sTable & " (Icon_NId " & AutoKey(bOnline, iServerType) & ", Icon_Type " & TextType(bOnline, iServerType, 10) & _
               ", Icon_Dim_W INT, Icon_Dim_H INT, Element_Type " & TextType(bOnline, iServerType, 2) & ", Element_NId INT, Element_Icon " & BinaryType(bOnline, iServerType) & ")"
    End Function

    ' Saving a template drops the values (and footnotes) that no longer match its elements.

    Public Function DT_GetDataNidForUnmatchedArea(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix)
        Return "SELECT Data_NId FROM " & p & "Data WHERE Area_NId NOT IN (SELECT Area_NId FROM " & p & "Area" & Lng(sLanguage) & ")"
    End Function

    Public Function DT_GetDataNidForUnmatchedIUS(ByVal sPrefix As String) As String
        Dim p As String = Pre(sPrefix)
        Return "SELECT Data_NId FROM " & p & "Data WHERE IUSNId NOT IN (SELECT IUSNId FROM " & p & "Indicator_Unit_Subgroup)"
    End Function

    Public Function DT_GetUnmatchedFootnoteNidFormData(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Dim p As String = Pre(sPrefix)
        Return "SELECT DISTINCT FootNote_NId FROM " & p & "FootNote" & Lng(sLanguage) & " WHERE FootNote_NId NOT IN (SELECT FootNote_NId FROM " & p & "Data" & _
               " WHERE FootNote_NId IS NOT NULL)"
    End Function

    Public Function DT_DeleteFromData(ByVal sPrefix As String, ByVal sDataNIds As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Data WHERE Data_NId IN (" & sDataNIds.Trim(","c) & ")"
    End Function

    Public Function DT_DeleteFootnote(ByVal sPrefix As String, ByVal sLanguage As String, ByVal sFootnoteNIds As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "FootNote" & Lng(sLanguage) & " WHERE FootNote_NId IN (" & sFootnoteNIds.Trim(","c) & ")"
    End Function

    ' Notes of changed values: the notes that no value uses any more go, with the classifications
    ' and profiles that only they used (sPrefix "UT_", sLanguage "_en").

    Public Function GetDistinctNotesNidFromNotesData(ByVal sDataNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT DISTINCT Notes_NId FROM " & Pre(sPrefix) & "Notes_Data WHERE Data_NId IN (" & sDataNIds.Trim(","c) & ")"
    End Function

    Public Function DeleteNotesFromNotesData(ByVal sDataNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes_Data WHERE Data_NId IN (" & sDataNIds.Trim(","c) & ")"
    End Function

    ''' <summary>How many values each of the notes is still on (Notes_NId, Records).</summary>
    Public Function GetNotesNidWCountFromNotesData(ByVal sNotesNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT Notes_NId, COUNT(*) AS Records FROM " & Pre(sPrefix) & "Notes_Data WHERE Notes_NId IN (" & sNotesNIds.Trim(","c) & ") GROUP BY Notes_NId"
    End Function

    ''' <summary>Each note with its classification and profile (Notes_NId, Classification_Nid, Profile_Nid).</summary>
    Public Function GetNidsFromNotes(ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "SELECT Notes_NId, Classification_NId AS Classification_Nid, Profile_NId AS Profile_Nid FROM " & Pre(sPrefix) & "Notes" & Lng(sLanguage)
    End Function

    Public Function DeleteNotesFromNotes(ByVal sNotesNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes" & Lng(sLanguage) & " WHERE Notes_NId IN (" & sNotesNIds.Trim(","c) & ")"
    End Function

    Public Function DeleteClassification(ByVal sClassificationNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes_Classification" & Lng(sLanguage) & " WHERE Classification_NId IN (" & sClassificationNIds.Trim(","c) & ")"
    End Function

    Public Function DeleteProfile(ByVal sProfileNIds As String, ByVal sPrefix As String, ByVal sLanguage As String) As String
        Return "DELETE FROM " & Pre(sPrefix) & "Notes_Profile WHERE Profile_NId IN (" & sProfileNIds.Trim(","c) & ")"
    End Function
End Class
