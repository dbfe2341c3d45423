' Builds a temporary database for an import and returns its path. It copies a blank template to a
' timestamped file and links the source database's tables into it as LNK_* tables. It then copies
' their rows into the template's prefixed, language-suffixed tables, turning source GIds into the
' new NIds through joins. It also rebuilds the area and classification hierarchies and rewrites
' GId text. The steps must run in order: link tables, then indicators, units and subgroups, then
' IUS, areas and classifications, and the GId rewrites last. The status bar progress value moves
' up by 5 after most stages.
#Region "Imports"

Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports DI5_DB
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UtilityLibrary
#End Region

Partial Public Class frmDT_Import
    Inherits RTLForm


#Region "Create Temp DB40"

    ''' <summary>
    ''' Takes the path of the source database and returns the path of the filled temporary file. If
    ''' any step throws, the error is shown and the function ends without reaching its Return, so a
    ''' VB Function returns Nothing here. Callers must check for Nothing before using the result.
    ''' </summary>
    Private Function CreateTempDB_40(ByVal sDI4DB As String) As String
        ' The name ends in a timestamp, so separate runs get separate files. A second run inside
        ' the same stamp resolves to the same name and is handled by the delete below.
        Dim sTempDBFlName As String = AppGeneral.gsFldrTemp & "/Import_DI4DB" & ExportData.GetDateTimeStamp() & ".tpl"
        ' This suffix is added to every language-specific table name, both source and target. For
        ' example, with language code "en" the target indicator table becomes sPrefix &
        ' "Indicator_en".
        Dim sLng As String = "_" & AppGeneral.gsAppLngCode
        Dim oDBDI5 As DataBase
        ' Holds the row count read back after each link table is created. The wait loops below
        ' test it.
        Dim iCounter As Integer = 0
        ' Running progress value. It grows by 5 at each of the 39 steps below and ends at 195, out
        ' of the range of 0 to 300 set at the start.
        Dim iProgressBar As Integer = 0
        Dim oDAQuery As DI5_DAQuery.Queries


        ' All work happens inside this Try, so the Finally below always disposes the database and
        ' hides the progress bar, on success and on failure.
        Try
            ' Sets the progress range before anything writes to progressBar.Value.
            AppGeneral.SetProgressbar(0, 300)

            ' File.Copy throws when its destination exists and no overwrite flag is passed, so any
            ' leftover file with the same name is removed first.
            If System.IO.File.Exists(sTempDBFlName) Then
                System.IO.File.Delete(sTempDBFlName)
            End If
            ' The copy of "New Template.tpl" supplies the empty target tables that every INSERT
            ' below writes into.
            System.IO.File.Copy(AppGeneral.gsFldrTemplates & "/New Template.tpl", sTempDBFlName)
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar
            ' Opens the copied file as an Access database. Every query below runs through this one
            ' object, which is disposed in Finally.
            oDBDI5 = New DataBase(DBServerType.MsAccess, sTempDBFlName, "<DB_PASSWORD>", "", "")

            oDAQuery = New DI5_DAQuery.Queries

            ' Called with "en" and the application language before the table prefix is read. The
            ' suffixed target table names used below therefore carry gsAppLngCode.
            AppGeneral.TransformTemplateTables(oDBDI5, "en", AppGeneral.gsAppLngCode)
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            oDAQuery.Language = AppGeneral.gsAppLngCode
            ' The prefix is read from the template itself and copied to sPrefix. Every target
            ' table name below is built as sPrefix & name, plus sLng where the table is
            ' language-specific.
            oDAQuery.TablePrefix = oDBDI5.ExecuteScalar(oDAQuery.Import_Prefix)

            Dim sPrefix As String = oDAQuery.TablePrefix
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Adds a second step of 5 right after the previous one, with no work in between.
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar


            'Indicator
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_Ind", "Indicator" & sLng, oDBDI5)
            iCounter = 0
' CreateLinkTable returns once the link has been read, and the count throws if it cannot be
' read, so the count only repeats on a value below zero. An empty source table (count 0) goes
' on like one with rows, here and in the same loops for Unit, Subpop, IUS, Area and sectors.
wait_Ind:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM [LNK_Ind]")
            If iCounter < 0 Then GoTo wait_Ind
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar
            'Unit
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_Unit", "Unit" & sLng, oDBDI5)
            iCounter = 0
wait_Unit:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_Unit")
            If iCounter < 0 Then GoTo wait_Unit
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar
            'Subpop
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_SP", "Subpop" & sLng, oDBDI5)
            iCounter = 0
wait_SP:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_SP")
            If iCounter < 0 Then GoTo wait_SP
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar
            'IUS
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_IUS", "Indicator_Unit_Subpop", oDBDI5)
            iCounter = 0
wait_IUS:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_IUS")
            If iCounter < 0 Then GoTo wait_IUS
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar
            'Area
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_Area", "Area" & sLng, oDBDI5)
            iCounter = 0
wait_area:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_Area")
            If iCounter < 0 Then GoTo wait_area
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar


            ' The two sector label tables carry the language suffix. The Sector and
            ' Indicator_Sector tables below do not, like Indicator_Unit_Subpop above.
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_S1", "SectorLabel1" & sLng, oDBDI5)
            iCounter = 0
wait_s1:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_S1")
            If iCounter < 0 Then GoTo wait_s1
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_S2", "SectorLabel2" & sLng, oDBDI5)
            iCounter = 0
wait_s2:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_S2")
            If iCounter < 0 Then GoTo wait_s2
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_S", "Sector", oDBDI5)
            iCounter = 0
wait_s:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_S")
            If iCounter < 0 Then GoTo wait_s
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_IS", "Indicator_Sector", oDBDI5)
            iCounter = 0
wait_IS:
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_IS")
            If iCounter < 0 Then GoTo wait_IS
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar


            ' From here on, each link table's count is read once with no wait loop. iCounter is
            ' simply overwritten by each new count.
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_G1", "GoalLabel1" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_G1")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_G2", "GoalLabel2" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_G2")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_G3", "GoalLabel3" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_G3")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_G", "Goal", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_G")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_IG", "Indicator_Goal", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_IG")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Themes have a single label table. There are no ThemeLabel2 or ThemeLabel3 links, and
            ' the theme hierarchy built later has one level.
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_T", "Theme" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_T")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_IT", "Indicator_Theme", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_IT")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Institutions use two label levels, while goals and conventions further down use
            ' three.
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_INST1", "InstitutionLabel1" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_INST1")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_INST2", "InstitutionLabel2" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_INST2")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_INST", "Institution", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_INST")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_II", "Indicator_Institution", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_II")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Convention label tables 1 to 3 follow the same pattern as the goal labels. The
            ' Convention and Indicator_Convention tables that tie them together are not suffixed.
            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_CONV1", "ConventionLabel1" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_CONV1")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_CONV2", "ConventionLabel2" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_CONV2")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_CONV3", "ConventionLabel3" & sLng, oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_CONV3")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_CONV", "Convention", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_CONV")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            AppGeneral2.CreateLinkTable(sTempDBFlName, sDI4DB, "LNK_IC", "Indicator_Convention", oDBDI5)
            iCounter = oDBDI5.ExecuteScalar("SELECT count(*) FROM LNK_IC")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Only the name and GId are given. Indicator_NId is left to the target table, so later
            ' joins must look NIds up by Indicator_GId.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator" & sLng & " (Indicator_Name, Indicator_GId)  SELECT Indicator, IndicatorGId FROM LNK_Ind")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator" & sLng & "")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Same pattern as indicators: later statements find Unit_NId through Unit_GId.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Unit" & sLng & " (Unit_Name, Unit_GId)  SELECT Unit, UnitGId FROM LNK_Unit")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Unit" & sLng & "")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Subpop rows from the source go into the Subgroup_Vals table. Source column names
            ' differ from target names here (Subpop to Subgroup_Val).
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Subgroup_Vals" & sLng & " (Subgroup_Val, Subgroup_Val_GId)  SELECT Subpop, SubpopGId FROM LNK_SP")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Subgroup_Vals" & sLng & "")

            ' Each LNK_IUS row carries three GIds. The joins swap each GId for the NId just
            ' created in its table. A row whose indicator, unit or subpop GId found no match is
            ' dropped by the inner joins. This must run after the three inserts above.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Unit_SUbgroup (Indicator_NId, Unit_NId, Subgroup_Val_NId)  SELECT I.Indicator_NId, U.Unit_NId, SG.Subgroup_Val_NId " & _
                                                            " FROM ((LNK_IUS AS lIUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I  ON lIUS.IndicatorGId = I.Indicator_GId) INNER JOIN " & sPrefix & "Unit" & sLng & " AS U ON  lIUS.UnitGId = U.Unit_GId) INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON  lIUS.SubpopGId = SG.Subgroup_Val_GId")

            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Unit_SUbgroup")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar


            ' Area_ID, name, GId and level are copied as they are. Parent links are filled in by
            ' the statements that follow.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Area" & sLng & " (Area_ID, Area_Name, Area_GId, Area_Level)  SELECT AreaId, AreaName, AreaGId, AreaLevel FROM LNK_Area")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Area" & sLng & "")
            ' Areas whose ID is exactly 3 characters are treated as top level and get parent -1.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Area" & sLng & " set Area_Parent_NId=-1 WHERE len(Area_Id)=3")
            Dim iMaxLevel As Integer
            ' The deepest level sets how many passes the loop below makes.
            iMaxLevel = oDBDI5.ExecuteScalar("SELECT MAX(Area_Level) FROM " & sPrefix & "Area" & sLng & "")

            Dim i As Integer
            ' Starts at 2 because level 1 was handled by the len(Area_Id)=3 update. If the highest
            ' level is 1 or lower, the loop does nothing.
            For i = 2 To iMaxLevel
                ' A level-i area's parent is the area whose whole ID equals the first 3*(i-1)
                ' characters of the child's ID. For example, at i=3 a 9-character ID is matched on
                ' its first 6 characters against a level-2 ID. The SQL is sent through
                ' ExecuteDataset, not ExecuteNonQuery.
                oDBDI5.ExecuteDataset("UPDATE " & sPrefix & "Area" & sLng & " AS UA INNER JOIN " & sPrefix & "Area" & sLng & " AS A1 ON mid(UA.Area_ID,1," & (3 * (i - 1)) & ") = A1.Area_ID " & " SET UA.Area_Parent_NId=A1.Area_NId WHERE UA.Area_Level=" & i)
            Next


            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Adds level-1 sector labels, but only those used by at least one LNK_S row. DISTINCT
            ' keeps one row per label when many sectors share it. The parent is set to -1, and
            ' that stays as the top-level mark.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                            " SELECT  DISTINCT -1 as PNId, S1.SectorLabel1GId, S1.SectorLabel1, 'SC' as SType " & _
                            " FROM LNK_S AS S INNER JOIN LNK_S1 AS S1 ON S.SectorLabel1GId = S1.SectorLabel1GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            ' Level-2 sector labels get parent -2 for now. The UPDATE below replaces it with the
            ' real level-1 NId for each label that LNK_S pairs with a level-1 label; a label with
            ' no such pair keeps -2.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                            " SELECT  DISTINCT -2 as PNId, S2.SectorLabel2GId, S2.SectorLabel2, 'SC' as SType " & _
                            " FROM LNK_S AS S INNER JOIN LNK_S2 AS S2 ON S.SectorLabel2GId = S2.SectorLabel2GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            ' Self-join on the classification table: IC_2 is the level-1 row and IC_1 the level-2
            ' row paired with it in LNK_S, so IC_1 takes IC_2's NId as its parent. Both inserts
            ' must run first so both rows exist.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                    " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                        " INNER JOIN LNK_S ON IC_2.IC_GId = LNK_S.SectorLabel1GId)" & _
                    " ON IC_1.IC_GId = LNK_S.SectorLabel2GId " & _
                    " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            ' Links IUS rows to level-2 sectors. LNK_IS is matched on IndicatorGId only, so every
            ' IUS of a sector's indicator is linked, whatever its unit and subgroup. The IUS NId
            ' is found by rebuilding the three NIds from GIds and matching them to
            ' Indicator_Unit_Subgroup.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                          " SELECT DISTINCT IC.IC_NId, IUS.IUSNId " & _
                          " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC" & _
                                    " INNER JOIN (((LNK_IS " & _
                                    " INNER JOIN LNK_S ON LNK_IS.SectorLabel2GId = LNK_S.SectorLabel2GId)" & _
                                    " INNER JOIN (((LNK_IUS INNER JOIN " & _
                                            " " & sPrefix & "Indicator" & sLng & " AS I ON LNK_IUS.IndicatorGId = I.Indicator_GId) " & _
                                            " INNER JOIN " & sPrefix & "Unit" & sLng & " AS U ON  LNK_IUS.UnitGId = U.Unit_GId)" & _
                                            " INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG  ON LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) " & _
                                                " ON lnk_IS.IndicatorGId = LNK_IUS.IndicatorGId)" & _
                                                " INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup" & _
                                                " AS IUS  ON (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                                " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                                " (I.Indicator_NId = IUS.Indicator_NId)) ON IC.IC_GId = LNK_S.SectorLabel2GId")

            ' Uses the same joins as the statement above but outputs IC_Parent_NId, so each IUS is
            ' also filed under its level-1 sector. This relies on the parent UPDATE above having
            ' run; before it, every level-2 row still held -2.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                                      " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC" & _
                                                " INNER JOIN (((LNK_IS " & _
                                                " INNER JOIN LNK_S ON LNK_IS.SectorLabel2GId = LNK_S.SectorLabel2GId)" & _
                                                " INNER JOIN (((LNK_IUS INNER JOIN " & _
                                                        " " & sPrefix & "Indicator" & sLng & " AS I ON LNK_IUS.IndicatorGId = I.Indicator_GId) " & _
                                                        " INNER JOIN " & sPrefix & "Unit" & sLng & " AS U ON  LNK_IUS.UnitGId = U.Unit_GId)" & _
                                                        " INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG  ON LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) " & _
                                                            " ON lnk_IS.IndicatorGId = LNK_IUS.IndicatorGId)" & _
                                                            " INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup" & _
                                                            " AS IUS  ON (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                                            " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                                            " (I.Indicator_NId = IUS.Indicator_NId)) ON IC.IC_GId = LNK_S.SectorLabel2GId")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Goals follow the sector pattern with type 'GL' and three levels, marked with parents
            ' -1, -2 and -3 before the updates link them.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                            " SELECT  DISTINCT -1 as PNId, G1.GoalLabel1GId, G1.GoalLabel1, 'GL' as SType " & _
                            " FROM LNK_G AS G INNER JOIN LNK_G1 AS G1 ON G.GoalLabel1GId = G1.GoalLabel1GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                                " SELECT  DISTINCT -2 as PNId, G2.GoalLabel2GId, G2.GoalLabel2, 'GL' as SType " & _
                                " FROM LNK_G AS G INNER JOIN LNK_G2 AS G2 ON G.GoalLabel2GId = G2.GoalLabel2GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")


            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                            " SELECT  DISTINCT -3 as PNId, G3.GoalLabel3GId, G3.GoalLabel3, 'GL' as SType " & _
                            " FROM LNK_G AS G INNER JOIN LNK_G3 AS G3 ON G.GoalLabel3GId = G3.GoalLabel3GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")


            ' Sets each level-2 goal's parent to its paired level-1 goal's NId, with pairs taken
            ' from LNK_G.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                            " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                                " INNER JOIN LNK_G ON IC_2.IC_GId = LNK_G.GoalLabel1GId)" & _
                            " ON IC_1.IC_GId = LNK_G.GoalLabel2GId " & _
                            " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            ' Does the same one level down: level-3 goals take their level-2 goal's NId. Each
            ' UPDATE reads IC_2.IC_NId and not a parent value, so the two updates can run in
            ' either order.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                             " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                                 " INNER JOIN LNK_G ON IC_2.IC_GId = LNK_G.GoalLabel2GId)" & _
                             " ON IC_1.IC_GId = LNK_G.GoalLabel3GId " & _
                             " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            ' Unlike sectors, goals are matched per IUS: LNK_IG.IUSNId is joined to
            ' LNK_IUS.IUSNId, and the goal side is matched on GoalLabel3GId. Each IUS is filed
            ' under the level-3 goal named for it.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_G INNER JOIN (LNK_IG INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IG.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_G.GoalLabel3GId = " & _
                                    " LNK_IG.GoalLabel3GId)" & _
                            " ON IC.IC_GId = LNK_G.GoalLabel3GId")

            ' Same match as above, but it outputs the level-3 row's IC_Parent_NId, which is the
            ' level-2 goal NId set by the second goal UPDATE.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_G INNER JOIN (LNK_IG INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IG.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_G.GoalLabel3GId = " & _
                                    " LNK_IG.GoalLabel3GId)" & _
                            " ON IC.IC_GId = LNK_G.GoalLabel3GId")

            ' Same IUS match through GoalLabel3GId, but the classification row is joined on
            ' GoalLabel2GId and its parent is output. This files the IUS under the level-1 goal,
            ' using the first goal UPDATE.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_G INNER JOIN (LNK_IG INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IG.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_G.GoalLabel3GId = " & _
                                    " LNK_IG.GoalLabel3GId)" & _
                            " ON IC.IC_GId = LNK_G.GoalLabel2GId")

            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Every LNK_T row becomes a top-level 'TH' classification with parent -1. Unlike the
            ' other kinds, no join limits which themes are taken.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                                    " SELECT  DISTINCT -1 as PNId, T.ThemeGId, T.ThemeLabel1, 'TH' as SType " & _
                                    " FROM LNK_T AS T")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            ' Files each IUS listed in LNK_IT under its theme, matched per IUS through
            ' LNK_IT.IUSNId and by ThemeGId.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN" & _
                            " (LNK_T INNER JOIN (LNK_IT INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId) INNER JOIN  " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN  " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND  (U.Unit_NId = IUS.Unit_NId) AND (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IT.IUSNId = LNK_IUS.IUSNId)  ON LNK_T.ThemeGId = LNK_IT.ThemeGId)" & _
                            " ON IC.IC_GId = LNK_T.ThemeGId")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' Institutions follow the two-level sector pattern with type 'IT': level-1 rows get
            ' -1, and level-2 rows get -2 until the UPDATE below.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                            " SELECT  DISTINCT -1 as PNId, I1.InstitutionLabel1GId, I1.InstitutionLabel1, 'IT' as SType " & _
                            " FROM LNK_INST AS I INNER JOIN LNK_INST1 AS I1 ON I.InstitutionLabel1GId = I1.InstitutionLabel1GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                                " SELECT  DISTINCT -2 as PNId, I2.InstitutionLabel2GId, I2.InstitutionLabel2, 'IT' as SType " & _
                                " FROM LNK_INST AS I INNER JOIN LNK_INST2 AS I2 ON I.InstitutionLabel2GId = I2.InstitutionLabel2GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            ' Replaces the -2 on level-2 institutions with the NId of the level-1 institution
            ' paired with it in LNK_INST.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                            " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                                " INNER JOIN LNK_INST ON IC_2.IC_GId = LNK_INST.InstitutionLabel1GId)" & _
                            " ON IC_1.IC_GId = LNK_INST.InstitutionLabel2GId " & _
                            " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            ' Files IUS rows, matched per IUS through LNK_II, under the level-2 institution named
            ' in LNK_II.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN" & _
                            " (LNK_INST INNER JOIN (LNK_II INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId) INNER JOIN  " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN  " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND  (U.Unit_NId = IUS.Unit_NId) AND (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_II.IUSNId = LNK_IUS.IUSNId)  ON LNK_INST.InstitutionLabel2GId = LNK_II.InstitutionLabel2GId)" & _
                            " ON IC.IC_GId = LNK_INST.InstitutionLabel2GId")

            ' Same joins as the statement above, but it outputs the level-2 row's parent so the
            ' IUS also appears under its level-1 institution.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                     " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                     " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN" & _
                           " (LNK_INST INNER JOIN (LNK_II INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId) INNER JOIN  " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN  " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND  (U.Unit_NId = IUS.Unit_NId) AND (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_II.IUSNId = LNK_IUS.IUSNId)  ON LNK_INST.InstitutionLabel2GId = LNK_II.InstitutionLabel2GId)" & _
                           " ON IC.IC_GId = LNK_INST.InstitutionLabel2GId")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar


            ' Conventions repeat the three-level goal pattern with type 'CV' and LNK_CONV as the
            ' pairing table.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                                    " SELECT  DISTINCT -1 as PNId, C1.ConventionLabel1GId, C1.ConventionLabel1, 'CV' as SType " & _
                                    " FROM LNK_CONV AS C INNER JOIN LNK_CONV1 AS C1 ON C.ConventionLabel1GId = C1.ConventionLabel1GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                                " SELECT  DISTINCT -2 as PNId, C2.ConventionLabel2GId, C2.ConventionLabel2, 'CV' as SType " & _
                                " FROM LNK_CONV AS C INNER JOIN LNK_CONV2 AS C2 ON C.ConventionLabel2GId = C2.ConventionLabel2GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications" & sLng & " (IC_Parent_NId, IC_GId, IC_Name, IC_Type) " & _
                           " SELECT  DISTINCT -3 as PNId, C3.ConventionLabel3GId, C3.ConventionLabel3, 'CV' as SType " & _
                           " FROM LNK_CONV AS C INNER JOIN LNK_CONV3 AS C3 ON C.ConventionLabel3GId = C3.ConventionLabel3GId")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")


            ' Links level-2 conventions to level 1, and the next UPDATE links level 3 to level 2.
            ' Both must run before the parent-based IUS inserts below.
            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                           " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                               " INNER JOIN LNK_CONV ON IC_2.IC_GId = LNK_CONV.ConventionLabel1GId)" & _
                           " ON IC_1.IC_GId = LNK_CONV.ConventionLabel2GId " & _
                           " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            oDBDI5.ExecuteNonQuery("UPDATE " & sPrefix & "Indicator_Classifications" & sLng & " AS IC_1 " & _
                                  " INNER JOIN (" & sPrefix & "Indicator_Classifications" & sLng & " AS IC_2 " & _
                                      " INNER JOIN LNK_CONV ON IC_2.IC_GId = LNK_CONV.ConventionLabel2GId)" & _
                                  " ON IC_1.IC_GId = LNK_CONV.ConventionLabel3GId " & _
                                  " SET IC_1.IC_Parent_NId=IC_2.IC_NId")

            ' Files each IUS listed in LNK_IC under its level-3 convention.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_CONV INNER JOIN (LNK_IC INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IC.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_CONV.ConventionLabel3GId = " & _
                                    " LNK_IC.ConventionLabel3GId)" & _
                            " ON IC.IC_GId = LNK_CONV.ConventionLabel3GId")

            ' Files the IUS under the level-2 convention, through the level-3 row's parent.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_CONV INNER JOIN (LNK_IC INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IC.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_CONV.ConventionLabel3GId = " & _
                                    " LNK_IC.ConventionLabel3GId)" & _
                            " ON IC.IC_GId = LNK_CONV.ConventionLabel3GId")

            ' Joins the classification row on ConventionLabel2GId and outputs its parent, so the
            ' IUS also reaches the level-1 convention.
            oDBDI5.ExecuteNonQuery("INSERT INTO " & sPrefix & "Indicator_Classifications_IUS (IC_NId, IUSNId) " & _
                      " SELECT DISTINCT IC.IC_Parent_NId, IUS.IUSNId " & _
                      " FROM " & sPrefix & "Indicator_Classifications" & sLng & " AS IC INNER JOIN " & _
                            " (LNK_CONV INNER JOIN (LNK_IC INNER JOIN  ((((LNK_IUS INNER JOIN " & sPrefix & "Indicator" & sLng & " AS I " & _
                                    " ON LNK_IUS.IndicatorGId = I.Indicator_GId) INNER JOIN  " & sPrefix & "Unit" & sLng & " AS U ON LNK_IUS.UnitGId = U.Unit_GId)  INNER JOIN " & sPrefix & "Subgroup_Vals" & sLng & " AS SG ON " & _
                                    " LNK_IUS.SubpopGId = SG.Subgroup_Val_GId) INNER JOIN " & sPrefix & "Indicator_Unit_Subgroup AS IUS ON " & _
                                    " (SG.Subgroup_Val_NId = IUS.Subgroup_Val_NId) AND" & _
                                    " (U.Unit_NId = IUS.Unit_NId) AND " & _
                                    " (I.Indicator_NId = IUS.Indicator_NId)) ON LNK_IC.IUSNId = LNK_IUS.IUSNId)" & _
                                    " ON LNK_CONV.ConventionLabel3GId = " & _
                                    " LNK_IC.ConventionLabel3GId)" & _
                            " ON IC.IC_GId = LNK_CONV.ConventionLabel2GId")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' GId rewrites come after every join above because those joins compare the raw source
            ' GIds with LNK columns; moving them earlier would break the matches. A leading '-'
            ' marks the row global and is removed. For example, "-aXYZb" becomes "aXYZb".
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Indicator" & sLng & " set Indicator_Global=True, Indicator_Gid=mid(Indicator_GId,2) WHERE mid(Indicator_GId,1,1)='-'")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator" & sLng & "")

            ' Then every GId loses its first and last character: mid(x, 2, len-2). For example,
            ' "aXYZb" becomes "XYZ". A GId that once had a leading '-' has thus lost three
            ' characters in all.
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Indicator" & sLng & " set Indicator_Gid=mid(Indicator_GId, 2, len(Indicator_Gid)-2)")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator" & sLng & "")

            ' Units get the same two-step rewrite as indicators: first the '-' flag, then trimming
            ' both ends.
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Unit" & sLng & " set Unit_Global=True, Unit_Gid=mid(Unit_GId,2) WHERE mid(Unit_GId,1,1)='-'")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Unit" & sLng & "")

            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Unit" & sLng & " set Unit_Gid=mid(Unit_GId, 2, len(Unit_Gid)-2)")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Unit" & sLng & "")

            ' Subgroup values get the same flag-then-trim rewrite.
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Subgroup_Vals" & sLng & " set Subgroup_Val_Global=True, Subgroup_Val_GId=mid(Subgroup_Val_GId,2) WHERE mid(Subgroup_Val_GId,1,1)='-'")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Subgroup_Vals" & sLng & "")

            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Subgroup_Vals" & sLng & " set Subgroup_Val_GId=mid(Subgroup_Val_GId, 2, len(Subgroup_Val_GId)-2)")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Subgroup_Vals" & sLng & "")

            ' Areas get the same rewrite, after their parent links were already built from
            ' Area_ID. Area_ID is not touched here.
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Area" & sLng & " set Area_Global=True, Area_GId=mid(Area_GId,2) WHERE mid(Area_GId,1,1)='-'")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Area" & sLng & "")

            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Area" & sLng & " set Area_GId=mid(Area_GId, 2, len(Area_GId)-2)")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Area" & sLng & "")

            ' Classification GIds get the same rewrite, after all parent updates and IUS links
            ' that joined on IC_GId.
            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Indicator_Classifications" & sLng & " set IC_Global=True, IC_GId=mid(IC_GId,2) WHERE mid(IC_GId,1,1)='-'")
            oDBDI5.ExecuteNonQuery("SELECT count(*) FROM " & sPrefix & "Indicator_Classifications" & sLng & "")

            oDBDI5.ExecuteNonQuery("Update " & sPrefix & "Indicator_Classifications" & sLng & " set IC_GId=mid(IC_GId, 2, len(IC_GId)-2)")
            iProgressBar += 5 : AppGeneral.goStatusBar.progressBar.Value = iProgressBar

            ' The path is returned while the database object is still open; Finally disposes it
            ' before control reaches the caller.
            Return sTempDBFlName

        Catch ex As Exception
            ' The exception is shown and not rethrown, so execution falls out of the function and
            ' it returns Nothing.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            oDAQuery = Nothing
            ' oDBDI5 is Nothing when the failure happened before the DataBase was created, for
            ' example during the file copy, so it is checked first.
            If oDBDI5 IsNot Nothing Then oDBDI5.Dispose()
            AppGeneral2.GarbageCollector()
            ' Hides the progress bar whether the import finished or failed.
            AppGeneral.goStatusBar.progressBar.Visible = False
        End Try

    End Function

#End Region

End Class
