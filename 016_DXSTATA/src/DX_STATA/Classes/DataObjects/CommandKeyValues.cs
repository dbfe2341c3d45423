/*
 * Holds SQL command texts as user-scoped application settings, one string property per statement,
 * each with its own default text. Every property reads and writes the base-class settings indexer
 * under a key equal to its property name, so the key string and the property name must stay
 * identical. All callers reach one shared instance through Default. The texts are inserts,
 * name-to-NId lookups and deletes over the UT_ tables. Placeholders @1, @2 and so on mark where
 * values go: they are wrapped in single quotes where the column takes text and left bare where it
 * takes a number or flag.
 */
using System.Configuration;

namespace DX_STATA.Classes.DataObjects
{
    // NOTE: This generated class requires the System.Configuration assembly.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")]
    internal sealed class CommandKeyValues : global::System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Created once, on first use of the class. Synchronized wraps the instance so that access
        /// from several threads is serialized on the settings object. Casting the wrapper back to
        /// CommandKeyValues keeps the typed properties available to callers.
        /// </summary>
        private static CommandKeyValues defaultInstance = ((CommandKeyValues)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new CommandKeyValues())));

        /// <summary>
        /// Every caller that goes through Default shares one set of values, so a text changed
        /// through any setter is seen across the whole process. Changes are written to the user's
        /// configuration store only when Save is called on this instance.
        /// </summary>
        public static CommandKeyValues Default
        {
            get
            {
                return defaultInstance;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Indicator_en]  (Indicator_Name,Indicator_GId,Indicator_Global)\r" +
            "\nVALUES (\'@1\',\'@2\',@3);")]
        public string IndicatorInsert
        {
            get
            {
                return ((string)(this["IndicatorInsert"]));
            }
            set
            {
                this["IndicatorInsert"] = value;
            }
        }

        /// <summary>
        /// Follows the same shape as the indicator insert: name and GId are quoted and the global
        /// flag is bare. The default text ends with an extra line break.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Unit_en] (Unit_Name,Unit_GId,Unit_Global) \r\nVALUES (\'@1\',\'@2\',@3);" +
            "\r\n")]
        public string UnitInsert {
            get {
                return ((string)(this["UnitInsert"]));
            }
            set {
                this["UnitInsert"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Subgroup_en]  (Subgroup_Name,Subgroup_GId,Subgroup_Global,Subgroup_Ty" +
            "pe) \r\nVALUES  (\'@1\' , \'@2\' , @3 ,@4);\r\n")]
        public string SubgroupInsert {
            get {
                return ((string)(this["SubgroupInsert"]));
            }
            set {
                this["SubgroupInsert"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Subgroup_Vals_en]  (Subgroup_Val,Subgroup_Val_GId,Subgroup_Val_Glob" +
            "al,Subgroup_Val_Age,Subgroup_Val_Sex,Subgroup_Val_Location,Subgroup_Val_Others)" +
            " \r\nVALUES  (\'@1\' , \'@2\' , @3 , @4 , @5 ,@6,@7);\r\n")]
        public string SubgroupValInsert {
            get {
                return ((string)(this["SubgroupValInsert"]));
            }
            set {
                this["SubgroupValInsert"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO  [UT_Area_en]  (Area_Parent_NId,Area_ID,Area_Name,Area_GId,Area_Level" +
            ",Area_Global)  \r\nVALUES (@1, \'@2\' , \'@3\' , \'@4\' , @5 ,@6);")]
        public string AreaInsert {
            get {
                return ((string)(this["AreaInsert"]));
            }
            set {
                this["AreaInsert"] = value;
            }
        }
        
        /// <summary>
        /// Takes a single quoted value. TimeperiodDelete further down removes rows by the same
        /// text.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_TimePeriod]  (TimePeriod)\r\nVALUES  (\'@1\');")]
        public string TimeperiodInsert {
            get {
                return ((string)(this["TimeperiodInsert"]));
            }
            set {
                this["TimeperiodInsert"] = value;
            }
        }
        
        /// <summary>
        /// Both the footnote text and its GId are quoted. The lookup below reads the text back
        /// together with Footnote_Nid.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Footnote_en]  (Footnote,Footnote_Gid)\r\nVALUES  (\'@1\',\'@2\');")]
        public string FootnoteInsert {
            get {
                return ((string)(this["FootnoteInsert"]));
            }
            set {
                this["FootnoteInsert"] = value;
            }
        }
        
        /// <summary>
        /// Links one indicator, unit and subgroup value by their NIds and adds a minimum and a
        /// maximum value. All five values are bare, so they must be numeric. The IUSNId this row
        /// receives is what IUSLookup returns and what DataInsert and
        /// UT_Indicator_Classifications_IUS take as a key.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Indicator_Unit_Subgroup]  (Indicator_Nid,Unit_Nid,Subgroup_Val_Nid" +
            ",Min_Value,Max_Value)\r\nVALUES (@1,@2,@3,@4,@5);")]
        public string IndicatorUnitSubgroupInsert {
            get {
                return ((string)(this["IndicatorUnitSubgroupInsert"]));
            }
            set {
                this["IndicatorUnitSubgroupInsert"] = value;
            }
        }
        
        /// <summary>
        /// The level number goes in bare and the level name quoted. AreaLevelLookup reads the table
        /// back as Area_Level_Name with Level_Nid.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Area_Level_en]  (Area_level,Area_level_name)\r\nVALUES (@1,\'@2\');")]
        public string AreaLevelInsert {
            get {
                return ((string)(this["AreaLevelInsert"]));
            }
            set {
                this["AreaLevelInsert"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Indicator_Classifications_en] (IC_Parent_NId,IC_GId,IC_Name,IC_Glob" +
            "al,IC_Type) values(@1,\'@2\', \'@3\' , @4, \'@5\')")]
        public string IndicatorClassificationInsert {
            get {
                return ((string)(this["IndicatorClassificationInsert"]));
            }
            set {
                this["IndicatorClassificationInsert"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Delete ")]
        public string SubgroupVal_Delete {
            get {
                return ((string)(this["SubgroupVal_Delete"]));
            }
            set {
                this["SubgroupVal_Delete"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_DATA] (IUSNId,TimePeriod_NId,Area_NId,FootNote_NId,Source_NId,Data_" +
            "Value)\r\nVALUES(@1,@2,@3,@4,@5,\'@6\');")]
        public string DataInsert {
            get {
                return ((string)(this["DataInsert"]));
            }
            set {
                this["DataInsert"] = value;
            }
        }
        
        /// <summary>
        /// Like the other lookups below, this selects the display name first and the NId second,
        /// with no filter, so it returns every row of the table.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Indicator_Name,Indicator_Nid FROM [UT_Indicator_en] ;")]
        public string IndicatorLookup {
            get {
                return ((string)(this["IndicatorLookup"]));
            }
            set {
                this["IndicatorLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Unit_Name,Unit_Nid FROM [UT_Unit_en] ;")]
        public string UnitLookup {
            get {
                return ((string)(this["UnitLookup"]));
            }
            set {
                this["UnitLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Subgroup_Name,Subgroup_Nid FROM [UT_Subgroup_en] ;")]
        public string SubgroupLookup {
            get {
                return ((string)(this["SubgroupLookup"]));
            }
            set {
                this["SubgroupLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Subgroup_Val,Subgroup_Val_Nid FROM [UT_Subgroup_Vals_en] ;")]
        public string SubgroupValLookup {
            get {
                return ((string)(this["SubgroupValLookup"]));
            }
            set {
                this["SubgroupValLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Area_Name,Area_Nid FROM [UT_Area_en] ;")]
        public string AreaLookup {
            get {
                return ((string)(this["AreaLookup"]));
            }
            set {
                this["AreaLookup"] = value;
            }
        }
        
        /// <summary>
        /// Unlike the other lookups, the id column here is Level_Nid rather than a name-prefixed
        /// NId.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Area_Level_Name,Level_Nid FROM [UT_Area_Level_en] ;")]
        public string AreaLevelLookup {
            get {
                return ((string)(this["AreaLevelLookup"]));
            }
            set {
                this["AreaLevelLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Footnote,Footnote_Nid FROM [UT_Footnote_en] ;")]
        public string FootnoteLookup {
            get {
                return ((string)(this["FootnoteLookup"]));
            }
            set {
                this["FootnoteLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Select Timeperiod,Timeperiod_Nid FROM [UT_Timeperiod] ;")]
        public string TimeperiodLookup {
            get {
                return ((string)(this["TimeperiodLookup"]));
            }
            set {
                this["TimeperiodLookup"] = value;
            }
        }
        
        /// <summary>
        /// Builds one label per IUS row by joining the indicator name, unit name and subgroup value
        /// with underscores, returned as Expr1 beside IUSNId. For example, indicator Population,
        /// unit Number and subgroup value Total give Population_Number_Total. Because every join is
        /// INNER, an IUS row whose indicator, unit or subgroup value has no match is left out.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("SELECT  I.Indicator_Name+\"_\"+U.Unit_Name+\"_\"+S.Subgroup_Val AS Expr1,IUS.IUSNId" +
            "\r\nFROM UT_Subgroup_Vals_en AS S INNER JOIN (UT_Unit_en AS U INNER JOIN (UT_Indica" +
            "tor_en AS I INNER JOIN UT_Indicator_Unit_Subgroup AS IUS ON I.Indicator_NId = IU" +
            "S.Indicator_NId) ON U.Unit_NId = IUS.Unit_NId) ON S.Subgroup_Val_NId = IUS.Subgro" +
            "up_Val_NId;")]
        public string IUSLookup {
            get {
                return ((string)(this["IUSLookup"]));
            }
            set {
                this["IUSLookup"] = value;
            }
        }
        
        /// <summary>
        /// Returns only classifications whose IC_TYPE equals SR, as name then NId. The literal is
        /// written in double quotes inside the SQL text.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("SELECT  IC.IC_Name,IC.IC_NId\r\nFROM UT_Indicator_Classifications_en AS IC where IC." +
            "IC_TYPE=\"SR\";")]
        public string SourceLookup {
            get {
                return ((string)(this["SourceLookup"]));
            }
            set {
                this["SourceLookup"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("INSERT INTO [UT_Indicator_Classifications_IUS] (IC_NId,IUSNId)  VALUES (@1,@2);")]
        public string UT_Indicator_Classifications_IUS {
            get {
                return ((string)(this["UT_Indicator_Classifications_IUS"]));
            }
            set {
                this["UT_Indicator_Classifications_IUS"] = value;
            }
        }
        
        /// <summary>
        /// Matches on the period text alone, so every row with that exact text is deleted, not just
        /// one.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("DELETE FROM [UT_TimePeriod] WHERE TimePeriod=\'@1\';")]
        public string TimeperiodDelete {
            get {
                return ((string)(this["TimeperiodDelete"]));
            }
            set {
                this["TimeperiodDelete"] = value;
            }
        }
        
        /// <summary>
        /// Filters only on the subgroup value text, so every row carrying that text is removed.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("DELETE FROM [UT_Subgroup_Vals_en]  AS s where  s.Subgroup_Val=\'@1\';")]
        public string SubgroupValDelete {
            get {
                return ((string)(this["SubgroupValDelete"]));
            }
            set {
                this["SubgroupValDelete"] = value;
            }
        }
        
        /// <summary>
        /// Requires both name and type to match, so a classification with the same name but a
        /// different type is kept. The condition is split by blank lines inside the text.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("DELETE FROM [UT_Indicator_Classifications_en] AS IC WHERE IC.IC_Name=\'@1\' AND " +
            "\r\n\r\nIC.IC_Type=\'@2\' ;\r\n")]
        public string IndicatorClassificationDelete {
            get {
                return ((string)(this["IndicatorClassificationDelete"]));
            }
            set {
                this["IndicatorClassificationDelete"] = value;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("DELETE FROM [UT_Data] AS D where D.IUSNId=@1 AND D.TimePeriod_NId=@2 AND D.Area_N" +
            "Id=@3 AND D.FootNote_NId=@4 AND D.Source_NId=@5;")]
        public string DataDelete {
            get {
                return ((string)(this["DataDelete"]));
            }
            set {
                this["DataDelete"] = value;
            }
        }
    }
}
