''' <summary>
''' Builds the SQL text of a DevInfo database. The tables of a dataset are named
''' TablePrefix_Name (e.g. UT_Data) and, for tables kept per language, TablePrefix_Name_Language
''' (e.g. UT_Indicator_en).
''' Values are written into the text as literals, with their single quotes doubled.
''' </summary>
Partial Public Class Queries

    Public Enum QueryType
        Insert = 0
        Update = 1
    End Enum

    ''' <summary>
    ''' How the ids handed to a query filter its rows. NId: a comma list of NIds (empty for all
    ''' rows); GId and Name: a comma list of quoted GIds or names; Search: text that the name
    ''' contains; All: every row (of the subgroup type given, for subgroups).
    ''' </summary>
    Public Enum IDType
        NId = 0
        GId = 1
        Name = 2
        Search = 3
        All = 4
        ''' <summary>Names containing the text, leaving out the NIds of a second list.</summary>
        SEARCH_NOTIN = 5
        ''' <summary>Every row but the NIds of the list.</summary>
        FILTER_NOTIN = 6
        ''' <summary>The children of the areas in the list.</summary>
        Parent_NId = 7
        ''' <summary>The areas on the level of the areas in the list.</summary>
        SameLevelAreas = 8
        ''' <summary>A comma list of quoted Area_IDs.</summary>
        Area_ID = 9
        ''' <summary>Map rows and layers of the areas in the list.</summary>
        Area = 10
        ''' <summary>Map rows and areas of the layers in the list.</summary>
        Layer = 11
        ''' <summary>Map rows of a feature type NId, for one area.</summary>
        MapFeature_NId = 12
        ''' <summary>Feature types by their quoted names.</summary>
        Feature_Type = 13
        ''' <summary>Layer information (and not the areas' own).</summary>
        MapLayer = 14
    End Enum

    ''' <summary>The map tables that DB_Delete_Area_Map_Layer deletes from: an area's map rows
    ''' (Area_Map), a layer (Area_Map_Layer) or a layer's metadata (Area_Map_Metadata).</summary>
    Public Enum TableType
        AREA_MAP = 0
        TABLE_LAYERS = 1
        MapMetaData = 2
    End Enum

    ''' <summary>Feature layers or the grid (area) layers of the map rows.</summary>
    Public Enum LayerType
        GridLayer = 0
        FeatureLayer = 1
    End Enum

    ''' <summary>Light: IUS NIds with the indicator, unit and subgroup names; Heavy: also their
    ''' GIds, Global flags and min/max values; Headings: the names of one IUS only.</summary>
    Public Enum LightHeavy
        Light = 0
        Heavy = 1
        Headings = 2
    End Enum

    ''' <summary>The kinds of indicator classification, stored in IC_Type as SC, GL, CF, TH, SR,
    ''' IT and CN.</summary>
    Public Enum ClassificationType
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
    End Enum

    Private msTablePrefix As String = ""
    Private msLanguage As String = "en"

    ''' <summary>The dataset's table prefix, read with its joining underscore ("UT_") and set
    ''' with or without it.</summary>
    Public Property TablePrefix() As String
        Get
            Return If(msTablePrefix = "", "", msTablePrefix & "_")
        End Get
        Set(ByVal value As String)
            msTablePrefix = Convert.ToString(value).TrimEnd("_"c)
        End Set
    End Property

    ''' <summary>The language code of the per-language tables, read with its joining underscore
    ''' ("_en") and set with or without it.</summary>
    Public Property Language() As String
        Get
            Return "_" & msLanguage
        End Get
        Set(ByVal value As String)
            msLanguage = Convert.ToString(value).TrimStart("_"c)
        End Set
    End Property

    ''' <summary>The name of a dataset table, with the language suffix when bLanguage.</summary>
    Private Function Tbl(ByVal sName As String, Optional ByVal bLanguage As Boolean = True) As String
        Return msTablePrefix & "_" & sName & If(bLanguage, "_" & msLanguage, "")
    End Function

    ''' <summary>A quoted SQL string literal.</summary>
    Private Shared Function Q(ByVal oValue As Object) As String
        Return "'" & Convert.ToString(oValue).Replace("'", "''") & "'"
    End Function

    ''' <summary>A SQL boolean literal.</summary>
    Private Shared Function B(ByVal oValue As Object) As String
        Return If(CBool(oValue), "True", "False")
    End Function

    ''' <summary>A SQL number literal.</summary>
    Private Shared Function N(ByVal oValue As Object) As String
        Return Convert.ToString(CLng(oValue))
    End Function

    ''' <summary>The IC_Type code of a classification type.</summary>
    Public Shared Function ICTypeCode(ByVal eType As ClassificationType) As String
        Select Case eType
            Case ClassificationType.Sector : Return "SC"
            Case ClassificationType.Goal : Return "GL"
            Case ClassificationType.CF : Return "CF"
            Case ClassificationType.Theme : Return "TH"
            Case ClassificationType.Source : Return "SR"
            Case ClassificationType.Institution : Return "IT"
            Case Else : Return "CN"
        End Select
    End Function

    ''' <summary>The prefix of the default dataset of the database.</summary>
    Public Function Import_Prefix() As String
        Return "SELECT AvlDB_Prefix FROM DB_Available_Databases WHERE AvlDB_Default = True"
    End Function

    ''' <summary>The datasets of the database (AvlDB_Name, AvlDB_Prefix, AvlDB_Default), the
    ''' default one first.</summary>
    Public Function DE_GetDatabase() As String
        Return "SELECT * FROM DB_Available_Databases ORDER BY ABS(AvlDB_Default) DESC, AvlDB_Name"
    End Function

    ''' <summary>The languages of a dataset (Language_NId, Language_Code, Language_Name, Language_Default).
    ''' sPrefix is the table prefix ("UT_" or "UT"), or empty for TablePrefix;
    ''' bDefaultFirst puts the default language first.</summary>
    Public Function GetDefaultLanguages(ByVal sPrefix As String, ByVal bDefaultFirst As Boolean) As String
        sPrefix = Pre(If(sPrefix = "", msTablePrefix, sPrefix))
        Return "SELECT Language_NId, Language_Code, Language_Name, Language_Default FROM " & sPrefix & "Language" & If(bDefaultFirst, " ORDER BY ABS(Language_Default) DESC, Language_Name", " ORDER BY Language_Name")
    End Function
End Class
