''' <summary>
''' Reads and writes the programs' settings files (pref.xml, da.xml, DX_Pref.xml), which keep
''' INI sections in XML:
''' <code>&lt;settings&gt;&lt;section name="locations"&gt;&lt;item key="language" value="Language"/&gt;&lt;/section&gt;&lt;/settings&gt;</code>
''' Section names and keys are matched without regard to case, as in an INI file. Changes stay in
''' memory until Save writes them to OutputFilename.
''' </summary>
Public Class DI5_IniFileReader

    Private Const SECTION_TAG As String = "section"
    Private Const ITEM_TAG As String = "item"
    Private Const ROOT_TAG As String = "settings"

    Private moDoc As New XmlDocument
    Private msOutputFilename As String

    ''' <summary>
    ''' Loads sFileName; a file that does not exist yet starts an empty settings document, which
    ''' Save creates. bFlag is taken as the callers pass it and does not change the reading.
    ''' </summary>
    Public Sub New(ByVal sFileName As String, Optional ByVal bFlag As Boolean = False)
        msOutputFilename = sFileName
        If IO.File.Exists(sFileName) Then
            moDoc.Load(sFileName)
        Else
            moDoc.AppendChild(moDoc.CreateElement(ROOT_TAG))
        End If
    End Sub

    ''' <summary>
    ''' File that Save writes; starts as the file that was read.
    ''' </summary>
    Public Property OutputFilename() As String
        Get
            Return msOutputFilename
        End Get
        Set(ByVal Value As String)
            msOutputFilename = Value
        End Set
    End Property

    ''' <summary>
    ''' Value of the key in the section, or "" when either is missing.
    ''' </summary>
    Public Function GetIniValue(ByVal sSection As String, ByVal sKey As String) As String
        Dim oItem As XmlElement = FindItem(FindSection(sSection), sKey)
        If oItem Is Nothing Then Return ""
        Return oItem.GetAttribute("value")
    End Function

    ''' <summary>
    ''' Sets the key's value, adding the section and the key when missing. An empty key only adds
    ''' the section.
    ''' </summary>
    Public Sub SetIniValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        Dim oSection As XmlElement = FindSection(sSection)
        If oSection Is Nothing Then
            oSection = moDoc.CreateElement(SECTION_TAG)
            oSection.SetAttribute("name", sSection)
            moDoc.DocumentElement.AppendChild(oSection)
        End If
        If sKey Is Nothing OrElse sKey.Length = 0 Then Exit Sub
        Dim oItem As XmlElement = FindItem(oSection, sKey)
        If oItem Is Nothing Then
            oItem = moDoc.CreateElement(ITEM_TAG)
            oItem.SetAttribute("key", sKey)
            oSection.AppendChild(oItem)
        End If
        oItem.SetAttribute("value", If(sValue, ""))
    End Sub

    ''' <summary>
    ''' The section's keys in file order, or Nothing when the section is missing.
    ''' </summary>
    Public Function AllKeysInSection(ByVal sSection As String) As StringCollection
        Dim oSection As XmlElement = FindSection(sSection)
        If oSection Is Nothing Then Return Nothing
        Dim oKeys As New StringCollection
        For Each oNode As XmlNode In oSection.ChildNodes
            If TypeOf oNode Is XmlElement AndAlso oNode.Name = ITEM_TAG Then
                oKeys.Add(CType(oNode, XmlElement).GetAttribute("key"))
            End If
        Next
        Return oKeys
    End Function

    ''' <summary>
    ''' Writes the settings to OutputFilename.
    ''' </summary>
    Public Sub Save()
        moDoc.Save(msOutputFilename)
    End Sub

    Private Function FindSection(ByVal sSection As String) As XmlElement
        For Each oNode As XmlNode In moDoc.GetElementsByTagName(SECTION_TAG)
            If String.Equals(CType(oNode, XmlElement).GetAttribute("name"), sSection, StringComparison.OrdinalIgnoreCase) Then
                Return CType(oNode, XmlElement)
            End If
        Next
        Return Nothing
    End Function

    Private Function FindItem(ByVal oSection As XmlElement, ByVal sKey As String) As XmlElement
        If oSection Is Nothing Then Return Nothing
        For Each oNode As XmlNode In oSection.ChildNodes
            If TypeOf oNode Is XmlElement AndAlso oNode.Name = ITEM_TAG AndAlso _
               String.Equals(CType(oNode, XmlElement).GetAttribute("key"), sKey, StringComparison.OrdinalIgnoreCase) Then
                Return CType(oNode, XmlElement)
            End If
        Next
        Return Nothing
    End Function

End Class
