' Converts a database whose tables share the msPrefix prefix into one XML exchange document, and
' keeps an area-to-geocode mapping table in step with it. Convert writes the document one element
' per line through WriteToFile into a temp text file, passing section labels to ClientUpdate as it
' goes. It then reparses the whole text with XmlDocument and saves it to CrisXMLLocation.
' GetGeoCode builds the cached moGeoCodeDT once, and Convert reads country, level and geocode keys
' from it. UpdateGeoCodes writes that table back to the template mapping database, and Finish
' moves the file named by msCrisXml to a path the user picks.
Imports DI5_DB
Imports System.IO
Imports System.Web
Imports System.Xml

Class DevInfo2Cris
    Inherits DXCris

    ''' <summary>
    ''' Shared by Convert, which recreates it empty at the start of each run, and WriteToFile, which
    ''' appends to it; its folder must exist before the first append.
    ''' </summary>
    Private msTempFile As String = Application.StartupPath & "/bin/temp/Cris.txt" 'buffer xml file for writing / openning etc

    Sub New()
        ' Sets the inherited mbDevInfo2Cris flag for this converter.
        mbDevInfo2Cris = True
    End Sub

    ''' <summary>
    ''' Opens the temp file, appends one line and closes it again on every call, so the file is
    ''' never held open between calls and each element is on disk at once. sGroup is only a label
    ''' for ClientUpdate; most callers pass an empty string, and section starts and ends pass a
    ''' progress text.
    ''' </summary>
    Private Sub WriteToFile(ByVal sText As String, ByVal sGroup As String)
        Dim sW As StreamWriter
        ' File.AppendText creates the file if it is missing, but not its folder.
        sW = File.AppendText(msTempFile)
        sW.WriteLine(sText)
        sW.Flush()
        sW.Close()
        sW = Nothing


        ' ClientUpdate receives decoded text, for example "&amp;" becomes "&". The file keeps the
        ' encoded form.
        ClientUpdate(HttpUtility.HtmlDecode(sText), sGroup)

        sText = Nothing

    End Sub

    ''' <summary>
    ''' Returns the IC_GID of a classification row joined to the data rows of one area, read from
    ''' the classification table of the given language. With several matching data rows the scalar
    ''' takes the first row's value. Any exception returns an empty string; if the query yields
    ''' Nothing, ToString throws and the Catch turns that into an empty string as well.
    ''' </summary>
    Private Function GetSourceKey(ByVal sAreaNID As String, ByVal sLang As String) As String
        Try
            Return moConnection.ExecuteScalar("SELECT IC.IC_GID FROM " & msPrefix & "_Indicator_Classifications_" & sLang & " as IC," & msPrefix & "_Data as D WHERE IC.IC_Nid=D.Source_NId AND D.Area_NId=" & sAreaNID).ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the startDate/endDate attribute text for a period and also writes it back through the
    ''' ByRef parameter. Convert passes an expression (Item(...).ToString), so that write-back does
    ''' not reach any caller variable there.
    ''' </summary>
    Private Function GetTimeRange(ByRef sDate As String) As String
        Dim sDates() As String
        Dim sAttributes As String = ""

        ' Only the length is checked. For example, "2000-2005" splits into "2000" and "2005" and
        ' gives startDate="2000-01-01" endDate="2005-01-01". A single year such as "2005" has
        ' length 4, so the result is an empty string and Convert skips the extension element.
        Select Case sDate.Length
            Case 9 'YYYY-YYYY
                sDates = Split(sDate, "-")
                sAttributes = "startDate=" & Chr(34) & sDates(0) & "-01-01" & Chr(34) & " endDate=" & Chr(34) & sDates(1) & "-01-01" & Chr(34)
            Case Else

        End Select

        sDate = sAttributes

        Return sAttributes

    End Function


    ''' <summary>
    ''' Returns True only when the user confirms a path. In that case any file already at the path
    ''' is deleted, because File.Move fails when the target exists; the overwrite was already
    ''' confirmed through OverwritePrompt. Cancelling returns False and leaves msCrisXml where it
    ''' is.
    ''' </summary>
    Protected Friend Overrides Function Finish() As Boolean
        Dim oDialog As New SaveFileDialog

        With oDialog
            .Filter = "CRIS XML | *.CRIS"
            .InitialDirectory = gsDAAppPath
            .OverwritePrompt = True
            .AddExtension = True

            If (.ShowDialog() = DialogResult.OK) Then
                If System.IO.File.Exists(.FileName) Then
                    System.IO.File.Delete(.FileName)
                End If
                System.IO.File.Move(msCrisXml, .FileName)
                System.IO.File.Delete(msCrisXml)
                Return True
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Writes the document sections in a fixed order: header, timePeriods, sources, languages,
    ''' geoTypes, geoLevels, countries, geoCodes, dimensions, indicators, then the closing tag.
    ''' Every element is a raw text line, so each opening tag must be closed in sequence, or the
    ''' final LoadXml fails. Needs moConnection and msPrefix set, and msSelectedSource present in
    ''' moOrgSources.
    ''' </summary>
    Protected Friend Overrides Sub Convert()
        Dim sLang() As String
        Dim sLanguageCode As String = ""
        Dim iC As Integer
        Dim iD As Integer

        Dim dsMain As DataSet
        Dim dsTemp As DataSet
        Dim sT As String

        Dim xmlDoc As XmlDocument
        Dim drGeoCode As DataRow

        Dim drReader As IDataReader
        Dim drSource As DataRow
        Dim drArea As DataRow

        Dim drIndicator As DataRow
        Dim drData As IDataReader
        Dim sTemp As String
        Dim sTimeRange As String

        ' drGeoCode is a local that has not been assigned yet, so this test is always true and
        ' GetGeoCode always runs here. GetGeoCode itself only loads the table while moGeoCodeDT is
        ' still Nothing.
        If IsNothing(drGeoCode) Then
            'GEO Code table has not been loaded. so we need to manually load it....
            GetGeoCode()
        End If

        ' The temp folder must exist before File.Create and File.AppendText can use it.
        If Directory.Exists(Application.StartupPath & "/bin/temp") = False Then
            Directory.CreateDirectory(Application.StartupPath & "/bin/temp")
        End If

        If File.Exists(msTempFile) = True Then
            File.Delete(msTempFile)
        End If
        ' Close releases the handle at once so that WriteToFile can reopen the now empty file.
        File.Create(msTempFile).Close()

        msCrisXml = msTempFile

        WriteToFile("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-16" & Chr(34) & " ?>", "")
        WriteToFile("<aidsSchema xmlns:xsi = " & Chr(34) & "http://www.w3.org/2001/xmlschema-instance" & Chr(34) & " xmlns = " & Chr(34) & "http://www.unaids.org/ns/indicators" & Chr(34) & " xmlns:di = " & Chr(34) & "http://www.devinfo.org/dataexchange/xmlns" & Chr(34) & " schemaVersion=" & Chr(34) & "2.0" & Chr(34) & "> ", "")

        ' Collects every language code in reading order. The flagged default language becomes
        ' sLanguageCode, for example "_en", which is the table suffix for the single-language
        ' queries below. If no row is flagged, that suffix stays empty. At least one language row
        ' is needed, because the later loops read sLang.Length.
        drReader = moConnection.ExecuteReader("SELECT * FROM " & msPrefix & "_Language", CommandBehavior.Default)
        While drReader.Read
            If IsNothing(sLang) Then
                ReDim sLang(0)
            Else
                ' Grows the array by one: with length n it becomes n+1, and the new last slot at
                ' index n receives the code.
                ReDim Preserve sLang(sLang.Length)
            End If
            sLang(sLang.Length - 1) = drReader.Item("Language_Code").ToString

            ' If several rows are flagged as default, the last one read wins.
            If CBool(drReader.Item("Language_Default")) = True Then
                sLanguageCode = "_" & drReader.Item("Language_Code").ToString
            End If
        End While
        drReader.Close()
        drReader = Nothing

        'WRITE HEADER INFO
        WriteToFile("<timePeriods>", "Time Periods...")

        ' Every time period is written as periodicity Year, keyed by timeperiod_nid; the data
        ' elements later refer to it through timePeriod-key.
        drReader = moConnection.ExecuteReader("SELECT * FROM " & msPrefix & "_timeperiod", CommandBehavior.Default)
        While drReader.Read
            WriteToFile("<timePeriod key=" & Chr(34) & HttpUtility.HtmlEncode(drReader.Item("timeperiod_nid").ToString) & Chr(34) & " periodicity=" & Chr(34) & "Year" & Chr(34) & ">" & drReader.Item("timeperiod").ToString & "</timePeriod>", "")
        End While
        drReader.Close()
        drReader = Nothing
        WriteToFile("</timePeriods>", "Exchanged Time Periods")

        WriteToFile("<sources>", "Sources...")

        ' The first source element is the selected organisation, keyed by its entry in
        ' moOrgSources, with the same name repeated under each language code.
        WriteToFile("<source key=" & Chr(34) & moOrgSources.Item(msSelectedSource).ToString & Chr(34) & ">", "")
        For iC = 0 To sLang.Length - 1
            WriteToFile("<org lang=" & Chr(34) & sLang(iC) & Chr(34) & ">" & HttpUtility.HtmlEncode(msSelectedSource) & "</org>", "")
        Next
        WriteToFile("<di:source-ext scope=" & Chr(34) & "local" & Chr(34) & "/>", "")
        WriteToFile("</source>", "")

        dsMain = New DataSet
        'get source from db
        For iC = 0 To sLang.Length - 1
            With moConnection
                'to hanle mulitiple languages - create a loop and load each in to this dataset
                dsTemp = .ExecuteDataset("SELECT IC_GId,IC_Name,IC_Global FROM " & msPrefix & "_Indicator_Classifications_" & sLang(iC) & " WHERE IC_Type='SR'")
                dsMain.Tables.Add(dsTemp.Tables(0).Copy)
                dsMain.Tables(iC).TableName = "Source" & iC
                dsTemp.Dispose()
                dsTemp = Nothing
            End With
        Next

        For Each drSource In dsMain.Tables(0).Rows
            WriteToFile("<source key=" & Chr(34) & drSource.Item("IC_GId").ToString & Chr(34) & ">", "")

            For iC = 0 To sLang.Length - 1
                Try
                    ' DataSet table names are looked up case-insensitively, so "source0" finds
                    ' "Source0". When a language lacks this IC_GId, Select returns an empty array,
                    ' (0) throws, and the Catch writes an empty org element instead.
                    WriteToFile("<org lang=" & Chr(34) & sLang(iC) & Chr(34) & ">" & HttpUtility.HtmlEncode(dsMain.Tables("source" & iC).Select("IC_GID='" & drSource.Item("IC_GId").ToString & "'")(0).Item("IC_Name").ToString) & "</org>", "")
                Catch ex As Exception
                    WriteToFile("<org lang=" & Chr(34) & sLang(iC) & Chr(34) & "></org>", "")
                End Try

            Next
            If CBool(drSource.Item("IC_Global")) = True Then
                WriteToFile("<di:source-ext scope=" & Chr(34) & "global" & Chr(34) & "/>", "")
            Else
                WriteToFile("<di:source-ext scope=" & Chr(34) & "local" & Chr(34) & "/>", "")
            End If

            WriteToFile("</source>", "")
        Next

        WriteToFile("</sources>", "Exchanged Sources")


        'LANGUAGES
        'foreach different language... create the xml
        WriteToFile("<languages>", "Languages...")
        ' Each language element lists every language code as its name, one per language. For
        ' example, "en" and "fr" give two language elements with two name lines each, four in all.
        For iC = 0 To sLang.Length - 1
            WriteToFile("<language key=" & Chr(34) & sLang(iC) & Chr(34) & ">", "")
            For iD = 0 To sLang.Length - 1
                WriteToFile("<name lang=" & Chr(34) & sLang(iD) & Chr(34) & ">" & sLang(iC) & "</name>", "")
            Next
            WriteToFile("</language>", "")
        Next
        WriteToFile("</languages>", "Exchanged Languages")

        dsMain.Dispose()

        'GEOCODETYPES 
        'SINCE nthing parent child defined in db then simply have all geocodes of same type
        WriteToFile("<geoTypes>", "GeoTypes...")
        ' A single geoType with key 1 is written, and every geoLevel and geoCode below refers to
        ' that key.
        WriteToFile("<geoType key=" & Chr(34) & "1" & Chr(34) & "><name lang=" & Chr(34) & "en" & Chr(34) & ">Administrative Unit</name></geoType>", "")
        WriteToFile("</geoTypes>", "Exchanged Geo Types")

        WriteToFile("<geoLevels>", "GeoLevels...")
        'gets the level from the db 
        drReader = moConnection.ExecuteReader("SELECT * FROM " & msPrefix & "_Area_Level" & sLanguageCode, CommandBehavior.Default)
        While drReader.Read
            ' Reset on every row so that a failed lookup cannot reuse the previous row's match.
            drGeoCode = Nothing
            Try
                ' When no moGeoCodeDT row has this Area_ID, (0) throws; the empty Catch leaves
                ' drGeoCode as Nothing, and the level is written with country-key UNKNOWN.
                drGeoCode = moGeoCodeDT.Select("Area_ID=" & Chr(39) & drReader.Item("Area_ID").ToString & Chr(39))(0)
            Catch ex As Exception

            End Try

            If IsNothing(drGeoCode) Then
                WriteToFile("<geoLevel key=" & Chr(34) & drReader.Item("Level_NId").ToString & Chr(34) & " country-key=" & Chr(34) & "UNKNOWN" & Chr(34) & " geoType-key=" & Chr(34) & "1" & Chr(34) & ">", "")
            Else
                WriteToFile("<geoLevel key=" & Chr(34) & drReader.Item("Level_NId").ToString & Chr(34) & " country-key=" & Chr(34) & drGeoCode.Item("ISO_Ctry_Code").ToString & Chr(34) & " geoType-key=" & Chr(34) & "1" & Chr(34) & ">", "")
            End If
            WriteToFile("<name lang=" & Chr(34) & "en" & Chr(34) & ">" & drReader.Item("Area_Level").ToString & "</name>", "")
            WriteToFile("</geoLevel>", "")
        End While
        drReader.Close()
        drReader = Nothing
        WriteToFile("</geoLevels>", "Exchanged GeoLevels")


        'countries...
        WriteToFile("<countries>", "Countries...")
        ' Countries are the areas with Area_Level=2, loaded as one table per language, named
        ' Area0, Area1 and so on. Table 0 drives the loop.
        dsMain = New DataSet
        For iC = 0 To sLang.Length - 1
            With moConnection
                'to hanle mulitiple languages - create a loop and load each in to this dataset
                dsTemp = .ExecuteDataset("SELECT Area_Nid,Area_Gid,Area_ID,Area_Name FROM " & msPrefix & "_Area_" & sLang(iC) & " WHERE Area_Level=2")
                dsMain.Tables.Add(dsTemp.Tables(0).Copy)
                dsMain.Tables(iC).TableName = "Area" & iC
                dsTemp.Dispose()
                dsTemp = Nothing
            End With
        Next

        For Each drArea In dsMain.Tables(0).Rows
            ' Reset for the same reason as in the geoLevel loop: an unmatched area must come out
            ' as UNKNOWN rather than take the previous country's code.
            drGeoCode = Nothing
            Try
                drGeoCode = moGeoCodeDT.Select("Area_ID=" & Chr(39) & drArea.Item("Area_ID").ToString & Chr(39))(0)
            Catch
            End Try
            If IsNothing(drGeoCode) Then
                WriteToFile("<country key=" & Chr(34) & "UNKNOWN" & Chr(34) & ">", "")
            Else
                WriteToFile("<country key=" & Chr(34) & drGeoCode.Item("ISO_Ctry_Code").ToString & Chr(34) & ">", "")
            End If

            For iC = 0 To sLang.Length - 1
                WriteToFile("<name lang=" & Chr(34) & sLang(iC) & Chr(34) & ">" & HttpUtility.HtmlEncode(drArea.Item("Area_Name").ToString) & "</name>", "")
            Next

            ' The extension element needs the mapping columns of drGeoCode, so it is written only
            ' when a geocode row matched.
            If Not IsNothing(drGeoCode) Then
                If CBool(drGeoCode.Item("Area_Global")) = True Then
                    sTemp = "global"
                Else
                    sTemp = "local"
                End If
                WriteToFile("<di:country-ext key=" & Chr(34) & drGeoCode.Item("ISO_Ctry_Code").ToString & Chr(34) & " nameIso=" & Chr(34) & HttpUtility.HtmlEncode(drArea.Item("Area_Name").ToString) & Chr(34) & " scope=" & Chr(34) & sTemp & Chr(34) & " name=" & Chr(34) & HttpUtility.HtmlEncode(drArea.Item("Area_Name").ToString) & Chr(34) & " number=" & Chr(34) & drArea.Item("Area_NID").ToString & Chr(34) & " levelNumber=" & Chr(34) & drGeoCode.Item("CRIS_GeoLevelKey").ToString & Chr(34) & " MapFile=" & Chr(34) & drGeoCode.Item("Area_Map").ToString & Chr(34) & " AreaID=" & Chr(34) & drArea.Item("Area_ID").ToString & Chr(34) & " />", "")
            End If

            WriteToFile("</country>", "")
        Next
        WriteToFile("</countries>", "Exchanged Countries")
        dsMain.Dispose()

        'geocodes
        WriteToFile("<geoCodes>", "GeoCodes...")
        ' One geoCode per moGeoCodeDT row, at any level. The key is CRIS_AreaGId, which is empty
        ' when GetGeoCode found no mapping row for the area.
        For Each drGeoCode In moGeoCodeDT.Rows
            WriteToFile("<geoCode key=" & Chr(34) & drGeoCode.Item("CRIS_AreaGId").ToString & Chr(34) & " keyNameSpace=" & Chr(34) & "http://www.devinfo.org/dataexchange/xmlns" & Chr(34) & "  keyType=" & Chr(34) & "polygon" & Chr(34) & " geoType-key=" & Chr(34) & "1" & Chr(34) & " geoLevel-key=" & Chr(34) & drGeoCode.Item("CRIS_GeoLevelKey").ToString & Chr(34) & ">", "")
            WriteToFile("<name lang=" & Chr(34) & "en" & Chr(34) & ">" & HttpUtility.HtmlEncode(drGeoCode.Item("Area_Name").ToString) & "</name>", "")

            WriteToFile("<timeRange />", "")

            If CBool(drGeoCode.Item("Area_Global")) = True Then
                sTemp = "global"
            Else
                sTemp = "local"
            End If

            Try
                ' Takes the parent area's ISO_Ctry_Code. If no row has that Area_Nid, (0) throws;
                ' if Area_Parent_NId is empty, the filter "Area_Nid=" is malformed and throws.
                ' Either way the parent key becomes an empty string.
                sT = moGeoCodeDT.Select("Area_Nid=" & drGeoCode.Item("Area_Parent_NId").ToString)(0).Item("ISO_Ctry_Code").ToString
            Catch ex As Exception
                sT = ""
            End Try

            ' Both timestamps are the current time as formatted by the current culture.
            ' GetSourceKey runs one database query per geoCode, always against the first
            ' language's classification table.
            WriteToFile("<di:geoCode-ext scope=" & Chr(34) & sTemp & Chr(34) & " country-key=" & Chr(34) & drGeoCode.Item("ISO_Ctry_Code").ToString & Chr(34) & "  AreaId=" & Chr(34) & drGeoCode.Item("Area_ID").ToString & Chr(34) & " parent-key=" & Chr(34) & sT & Chr(34) & "  timestampCreated=" & Chr(34) & Now & Chr(34) & "  timestampModified=" & Chr(34) & Now & Chr(34) & "  source-key=" & Chr(34) & GetSourceKey(drGeoCode.Item("Area_NId").ToString, sLang(0)) & Chr(34) & " geoCode-key=" & Chr(34) & sT & Chr(34) & " />", "")
            WriteToFile("</geoCode>", "")
        Next
        WriteToFile("</geoCodes>", "Exchanged GeoCodes")

        WriteToFile("<dimensions>", "Dimensions...")
        WriteToFile("<simpleDim name=" & Chr(34) & "Units" & Chr(34) & ">", "")
        WriteToFile("<name lang=" & Chr(34) & "en" & Chr(34) & ">Units</name>", "")
        ' Unit items come from the default-language table, sorted by name; each data element
        ' refers to one through its Unit_GId item-key.
        drReader = moConnection.ExecuteReader("SELECT * FROM " & msPrefix & "_Unit" & sLanguageCode & " ORDER BY UNIT_Name", CommandBehavior.Default)
        While drReader.Read
            If CBool(drReader.Item("Unit_Global")) = True Then
                sTemp = "global"
            Else
                sTemp = "local"
            End If

            WriteToFile("<item key=" & Chr(34) & drReader.Item("Unit_GID").ToString & Chr(34) & ">", "")
            WriteToFile("<value lang=" & Chr(34) & "en" & Chr(34) & ">" & HttpUtility.HtmlEncode(drReader.Item("Unit_Name").ToString) & "</value>", "")
            WriteToFile("<di:item-ext scope=" & Chr(34) & sTemp & Chr(34) & "/>", "")
            WriteToFile("</item>", "")
        End While
        drReader.Close()
        drReader = Nothing
        WriteToFile("</simpleDim>", "")

        WriteToFile("<simpleDim name=" & Chr(34) & "Subpops" & Chr(34) & ">", "")
        WriteToFile("<name lang=" & Chr(34) & "en" & Chr(34) & ">Subpops</name>", "")

        ' Created here but used only at the end, to parse and save the finished text.
        xmlDoc = New XmlDocument
        drReader = moConnection.ExecuteReader("SELECT * FROM " & msPrefix & "_Subgroup_Vals" & sLanguageCode & " ORDER BY Subgroup_Val", CommandBehavior.Default)
        While drReader.Read
            If CBool(drReader.Item("Subgroup_Val_Global")) = True Then
                sTemp = "global"
            Else
                sTemp = "local"
            End If

            WriteToFile("<item key=" & Chr(34) & drReader.Item("Subgroup_Val_GId").ToString & Chr(34) & ">", "")
            WriteToFile("<value lang=" & Chr(34) & "en" & Chr(34) & ">" & HttpUtility.HtmlEncode(drReader.Item("Subgroup_Val").ToString) & "</value>", "")
            WriteToFile("<di:item-ext scope=" & Chr(34) & sTemp & Chr(34) & "/>", "")
            WriteToFile("</item>", "")

        End While
        drReader.Close()
        drReader = Nothing
        WriteToFile("</simpleDim>", "")

        WriteToFile("</dimensions>", "Exchanged Units / Subpops")


        'iNdicators....
        WriteToFile("<indicators>", "Indicators...")

        ' Each row is a distinct indicator-unit pair that has at least one data row, through the
        ' IUS and _DATA joins. An indicator with two units therefore gives two indicator elements.
        ' One table is loaded per language, named INDICATOR0, INDICATOR1 and so on.
        dsMain = New DataSet
        'get source from db
        For iC = 0 To sLang.Length - 1
            With moConnection
                'to hanle mulitiple languages - create a loop and load each in to this dataset
                dsTemp = .ExecuteDataset("SELECT DISTINCT I.Indicator_NId,I.Indicator_Name,I.Indicator_GId,I.Indicator_Info,I.Indicator_Global, U.Unit_NId,U.Unit_Name,U.Unit_GId,U.Unit_Global FROM " & msPrefix & "_Unit_" & sLang(iC) & " as U," & msPrefix & "_Indicator_" & sLang(iC) & " as I," & msPrefix & "_Indicator_Unit_Subgroup as IUS," & msPrefix & "_DATA AS D WHERE I.Indicator_NId = IUS.Indicator_NId AND IUS.IUSNID=D.IUSNID AND U.Unit_NId = IUS.Unit_NId")
                dsMain.Tables.Add(dsTemp.Tables(0).Copy)
                dsMain.Tables(iC).TableName = "INDICATOR" & iC
                dsTemp.Dispose()
                dsTemp = Nothing
            End With
        Next

        ' The progress bar is sized to the pair count of the first language's table, and iD counts
        ' the finished pairs.
        goFrmMain.EnableProgressBar(True, dsMain.Tables(0).Rows.Count)
        iD = 0
        For Each drIndicator In dsMain.Tables(0).Rows

            WriteToFile("<indicator>", "Writing data for indicator: " & drIndicator.Item("Indicator_Name").ToString)
            WriteToFile("<definition key=" & Chr(34) & drIndicator.Item("Indicator_GID").ToString & Chr(34) & " keyNameSpace=" & Chr(34) & "http://www.devinfo.org/dataexchange/xmlns" & Chr(34) & ">", "")
            For iC = 0 To sLang.Length - 1
                ' Looks up the same Indicator_GId and Unit_GID pair in each language's table.
                ' There is no Try here, so every language table must hold the pair; a missing row
                ' makes (0) throw out of Convert.
                sT = dsMain.Tables("INDICATOR" & iC).Select("Indicator_GId=" & Chr(39) & drIndicator.Item("Indicator_Gid").ToString & Chr(39) & " AND Unit_GID=" & Chr(39) & drIndicator.Item("Unit_GId").ToString & Chr(39))(0).Item("Indicator_Name").ToString
                WriteToFile("<name lang=" & Chr(34) & sLang(iC) & Chr(34) & ">" & HttpUtility.HtmlEncode(sT) & "</name>", "")
            Next
            For iC = 0 To sLang.Length - 1
                sT = dsMain.Tables("INDICATOR" & iC).Select("Indicator_GId=" & Chr(39) & drIndicator.Item("Indicator_Gid").ToString & Chr(39) & " AND Unit_GID=" & Chr(39) & drIndicator.Item("Unit_GId").ToString & Chr(39))(0).Item("Indicator_Info").ToString
                WriteToFile("<description lang=" & Chr(34) & sLang(iC) & Chr(34) & ">" & HttpUtility.HtmlEncode(sT) & "</description>", "")
            Next
            ' The definition date is the day of the run in yyyy-MM-dd form, not a value stored in
            ' the database.
            WriteToFile("<definitionDate>" & Format(Date.Now, "yyyy-MM-dd") & "</definitionDate>", "")
            WriteToFile("<source-key>" & moOrgSources.Item(msSelectedSource).ToString & "</source-key>", "")

            WriteToFile("<type>" & HttpUtility.HtmlEncode(drIndicator.Item("Unit_Name").ToString) & "</type>", "")

            If CBool(drIndicator.Item("Indicator_Global")) = True Then
                sTemp = "global"
            Else
                sTemp = "local"
            End If

            WriteToFile("<di:indicator-definition-ext scope=" & Chr(34) & sTemp & Chr(34) & "/>", "")

            WriteToFile("</definition>", "")

            ' Reads every distinct data point of this indicator-unit pair, joined to its time
            ' period, its source classification and its subgroup in the default-language tables.
            drData = moConnection.ExecuteReader("SELECT DISTINCT D.Data_Value,D.TimePeriod_NId,T.Timeperiod,IC.IC_GId,D.Area_NId,S.Subgroup_Val_GId FROM " & msPrefix & "_Indicator_Classifications" & sLanguageCode & " as IC," & msPrefix & "_timeperiod as T," & msPrefix & "_Data as D," & msPrefix & "_Subgroup_Vals" & sLanguageCode & " as S," & msPrefix & "_Indicator_Unit_Subgroup as IUS WHERE D.IUSNId = IUS.IUSNId AND D.Timeperiod_nid=T.Timeperiod_Nid AND IUS.Subgroup_Val_NId = S.Subgroup_Val_NId AND IC.IC_NId = D.Source_NId AND IUS.Indicator_Nid=" & drIndicator.Item("Indicator_Nid").ToString & " AND IUS.Unit_Nid=" & drIndicator.Item("Unit_Nid").ToString, CommandBehavior.Default)
            ' Finally closes the reader even when a row throws, for example on a failed geocode
            ' lookup; the exception still leaves Convert.
            Try
            While drData.Read
                WriteToFile("<data>", "")
                WriteToFile("<value>" & drData.Item("Data_Value").ToString & "</value>", "")
                WriteToFile("<timePeriod-key>" & drData.Item("Timeperiod_Nid").ToString & "</timePeriod-key>", "")
                WriteToFile("<source-key>" & drData.Item("IC_GId").ToString & "</source-key>", "")

                sT = drData.Item("Area_Nid").ToString
                ' Maps the area's number to its CRIS_AreaGId. Every data area needs a moGeoCodeDT
                ' row, or (0) throws.
                sT = moGeoCodeDT.Select("Area_Nid=" & sT)(0).Item("CRIS_AreaGId").ToString
                WriteToFile("<geoCode-key keyNameSpace=" & Chr(34) & "http://www.devinfo.org/dataexchange/xmlns" & Chr(34) & ">" & sT & "</geoCode-key>", "")

                WriteToFile("<comment></comment>", "")

                WriteToFile("<simpleDim name=" & Chr(34) & "Units" & Chr(34) & " item-key=" & Chr(34) & drIndicator.Item("Unit_GId").ToString & Chr(34) & " />", "")
                WriteToFile("<simpleDim name=" & Chr(34) & "Subpops" & Chr(34) & " item-key=" & Chr(34) & drData.Item("Subgroup_Val_GId").ToString & Chr(34) & " />", "")

                ' Only a "YYYY-YYYY" period gives attribute text (see GetTimeRange); other periods
                ' write no extension element.
                sTimeRange = GetTimeRange(drData.Item("timeperiod").ToString)
                If sTimeRange.Length > 0 Then
                    WriteToFile("<di:indicator-data-ext " & sTimeRange & "/>", "")
                End If
                WriteToFile("</data>", "")

            End While
            Finally
                drData.Close()
            End Try
            drData = Nothing

            iD += 1
            ' Progress advances once per indicator-unit pair, after all of its data has been
            ' written.
            goFrmMain.ReportProgress = iD

            WriteToFile("</indicator>", "")
        Next
        goFrmMain.EnableProgressBar(False, 0)

        WriteToFile("</indicators>", "Exchanged Indicators")

        WriteToFile("</aidsSchema>", "End of File")

        ' The whole temp file is read into memory as one string for parsing.
        Dim stTotalXML As StreamReader = System.IO.File.OpenText(msTempFile)
        Try
            ' The whole file is parsed so that XmlDocument writes the saved output. A parse
            ' failure closes the reader, is shown and ends the conversion, leaving the temp file
            ' in place.
            xmlDoc.LoadXml(stTotalXML.ReadToEnd())
        Catch ex As Exception
            stTotalXML.Close()
            ShowErrorMessage(ex)
            Exit Sub
        End Try

        stTotalXML.Close()
        stTotalXML = Nothing

        ' The temp text is deleted once it has been parsed, because the output now lives in
        ' xmlDoc.
        File.Delete(msTempFile)

        ' Save writes the parsed tree to CrisXMLLocation rather than copying the temp text.
        xmlDoc.Save(CrisXMLLocation)
        xmlDoc = Nothing

        dsMain.Dispose()

        sLang = Nothing
        ' ConversionComplete runs before the success message and only when parsing has succeeded.
        ConversionComplete()

        ShowMsg(MessageStrings.Database_Transformed_Sucessfully, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
    End Sub

    ''' <summary>
    ''' Loads and caches moGeoCodeDT only while it is Nothing, so later calls return the same table
    ''' with any edits kept. Areas always come from the _Area_en table, whatever languages exist.
    ''' Five mapping columns are added and filled from CRIS_DI_AREAS in the template mapped.mdb,
    ''' matched on DI_AreaGId = Area_GID; unmatched areas keep DBNull in them. AcceptChanges makes
    ''' the filled values the rows' original state rather than pending edits.
    ''' </summary>
    Protected Friend Overrides Function GetGeoCode() As DataTable
        'ret the dtable w/ geo details
        Dim oAreaPKCol(0) As DataColumn
        Dim drw() As DataRow
        Dim dt As DataTable
        Dim drow As DataRow
        Dim ds As DataSet
        Dim colC As DataColumnCollection
        Dim db As DataBase
        Dim dsXLS As DataSet

        If IsNothing(moGeoCodeDT) = True Then
            ds = moConnection.ExecuteDataset("Select [Area_ID],[Area_Name],[Area_GID],[Area_NId],[Area_Global],[Area_Parent_NId],[Area_Map] FROM " & msPrefix & "_Area_en ORDER BY Area_ID")
            moGeoCodeDT = ds.Tables(0).Copy
            ds.Dispose()
            ds = Nothing

            ' The captions hold a line break so that they show as two-line headers wherever the
            ' table is displayed.
            moGeoCodeDT.Columns(0).Caption = "DevInfo" & vbCrLf & "Area Id"
            moGeoCodeDT.Columns(1).Caption = "DevInfo" & vbCrLf & "Area Name"
            moGeoCodeDT.Columns(2).Caption = "DevInfo" & vbCrLf & "Area GUID"

            'columns still in source db not yet present in Template
            oAreaPKCol(0) = moGeoCodeDT.Columns("Area_GID")
            ' Setting the key over rows already loaded fails if any Area_GID repeats, so GIDs must
            ' be unique.
            moGeoCodeDT.PrimaryKey = oAreaPKCol

            colC = moGeoCodeDT.Columns
            colC.Add("CRIS_AreaGId", GetType(String)).Caption = "CRIS" & vbCrLf & "GeoCodes"
            colC.Add("ISO_Ctry_Code", GetType(String)).Caption = "CRIS" & vbCrLf & "Ctry ISO"
            colC.Add("ISO_Sub_Nat_Code", GetType(String)).Caption = "CRIS" & vbCrLf & "Sub National"
            colC.Add("CRIS_GeoLevelKey", GetType(String)).Caption = "CRIS" & vbCrLf & "geoLevel-Key"
            colC.Add("CRIS_Area_LevelNumber", GetType(String)).Caption = "CRIS" & vbCrLf & "levelNumber"

            colC = Nothing

            db = New DataBase(DBServerType.MsAccess, gsAppTemplate & "/mapped.mdb", "", "", "")
            dsXLS = db.ExecuteDataset("SELECT * FROM CRIS_DI_AREAS ORDER BY DI_AreaID")
            dt = dsXLS.Tables(0).Copy
            dsXLS.Dispose()
            dsXLS = Nothing
            db.Dispose()
            db = Nothing

            For Each drow In moGeoCodeDT.Rows
                ' When several mapping rows share a GID, only the first one is used.
                drw = dt.Select("[DI_AreaGId]='" & drow.Item("Area_GID").ToString & "'")
                If drw.Length > 0 Then
                    'Area Found an Area_GID PK Col
                    drow.Item("CRIS_AreaGId") = drw(0).Item("CRIS_AreaGId")
                    drow.Item("ISO_Ctry_Code") = drw(0).Item("ISO_Ctry_Code")
                    drow.Item("ISO_Sub_Nat_Code") = drw(0).Item("ISO_Sub_Nat_Code")
                    drow.Item("CRIS_GeoLevelKey") = drw(0).Item("CRIS_GeoLevelKey")
                    drow.Item("CRIS_Area_LevelNumber") = drw(0).Item("CRIS_Area_LevelNumber")
                End If
            Next

            dt.Dispose()
            moGeoCodeDT.AcceptChanges()

        End If

        Return moGeoCodeDT

    End Function


    ''' <summary>
    ''' Steps above 2 need a chosen database: while msDevInfo is empty, the step falls back to 2
    ''' with a message. miCurrentStep records the step after that adjustment. Step 2's form is shown
    ''' without templates. A step outside 1 to 5 matches no Case, and the function returns Nothing.
    ''' </summary>
    Protected Friend Overrides Function GetFormByIndex(ByVal iStepNumber As Integer) As frmBase
        If iStepNumber > 2 Then
            If msDevInfo.Length <= 0 Then
                iStepNumber = 2
                ShowMsg(MessageStrings.Select_Database, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            End If
        End If

        miCurrentStep = iStepNumber

        Select Case iStepNumber
            Case 1
                Return gArrForms(0)
            Case 2
                CType(gArrForms(1), frmStep2).ShowTemplates = False
                Return gArrForms(1)
            Case 3
                Return gArrForms(2)
            Case 4
                Return gArrForms(3)
            Case 5
                Return gArrForms(4)
        End Select
    End Function
    ''' <summary>
    ''' Upserts every moGeoCodeDT row into CRIS_DI_AREAS: a scalar query checks DI_AreaId, and then
    ''' the row is inserted or updated. Rows are matched on DI_AreaId here, while GetGeoCode reads
    ''' them back by DI_AreaGId, so both columns are written. Single quotes are doubled so that
    ''' names such as "Cote d'Ivoire" stay inside the SQL literals. DBNull values become empty
    ''' strings through ToString.
    ''' </summary>
    Protected Friend Overrides Sub UpdateGeoCodes()
        Dim iC As Integer
        Dim oFoundId As Object
        Dim db As DataBase

        goFrmMain.EnableProgressBar(True, goProcess.GeoCodes.Rows.Count)

        db = New DataBase(DBServerType.MsAccess, gsAppTemplate & "/mapped.mdb", "", "", "")
        With db

            For iC = 0 To moGeoCodeDT.Rows.Count - 1
                oFoundId = .ExecuteScalar("SELECT [DI_AreaId] FROM CRIS_DI_AREAS WHERE DI_AreaId=" & Chr(39) & moGeoCodeDT.Rows(iC).Item("Area_ID").ToString.Replace("'", "''") & Chr(39))

                ' No row with this DI_AreaId means the area has not been mapped yet, so it is
                ' inserted.
                If IsNothing(oFoundId) Then
                    .ExecuteNonQuery("INSERT INTO CRIS_DI_AREAS (DI_AreaId,AreaName,DI_AreaGId,CRIS_AreaGId,ISO_Ctry_Code,ISO_Sub_Nat_Code,CRIS_GeoLevelKey,CRIS_Area_LevelNumber) VALUES ('" & moGeoCodeDT.Rows(iC).Item("Area_ID").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("Area_Name").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("Area_GID").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("CRIS_AreaGId").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("ISO_Ctry_Code").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("ISO_Sub_Nat_Code").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("CRIS_GeoLevelKey").ToString.Replace("'", "''") & "','" & moGeoCodeDT.Rows(iC).Item("CRIS_Area_LevelNumber").ToString.Replace("'", "''") & "')")
                Else
                    .ExecuteNonQuery("UPDATE CRIS_DI_AREAS SET AreaName='" & moGeoCodeDT.Rows(iC).Item("Area_Name").ToString.Replace("'", "''") & "', DI_AreaGId='" & moGeoCodeDT.Rows(iC).Item("Area_GID").ToString.Replace("'", "''") & "', CRIS_AreaGId='" & moGeoCodeDT.Rows(iC).Item("CRIS_AreaGId").ToString.Replace("'", "''") & "', ISO_Ctry_Code='" & moGeoCodeDT.Rows(iC).Item("ISO_Ctry_Code").ToString.Replace("'", "''") & "', ISO_Sub_Nat_Code='" & moGeoCodeDT.Rows(iC).Item("ISO_Sub_Nat_Code").ToString.Replace("'", "''") & "', CRIS_GeoLevelKey='" & moGeoCodeDT.Rows(iC).Item("CRIS_GeoLevelKey").ToString.Replace("'", "''") & "', CRIS_Area_LevelNumber='" & moGeoCodeDT.Rows(iC).Item("CRIS_Area_LevelNumber").ToString.Replace("'", "''") & "' WHERE DI_AreaId='" & moGeoCodeDT.Rows(iC).Item("Area_ID").ToString.Replace("'", "''") & "'")
                End If

                ' Reports rows done so far, counting from 1.
                goFrmMain.ReportProgress = iC + 1
            Next
        End With
        db.Dispose()
        db = Nothing

        goFrmMain.EnableProgressBar(False, 0)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
    End Sub
End Class
