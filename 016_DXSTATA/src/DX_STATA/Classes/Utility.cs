/*
 * Holds the application's shared state as static fields and the helpers that work on it: file
 * paths, preference values, dialogs, the wizard forms and the RTL flag. Startup data flows from
 * gsDAAppPath through LoadSystemFile, which sets LanguageFolderPath, and LoadPrefrences, which
 * sets gsAppLng. Together these let GetLngFileWithPath load the language XML that
 * GetLngStringValue reads to caption forms, toolbars, the navigation bar and message boxes. The
 * two wizard steps live in parallel arrays that the navigation helpers walk by form name.
 * Recent-path lists of four slots are read and rotated in a preference file, and LoadDataset reads
 * one Excel sheet into a table. goFrmMain must be assigned before LoadForms, ShowMsg or
 * ClearObjects run, because they read its font, cursor or MDI role.
 */
using System;
using DI5_NavigationBar;
using DI5_MessageBox;
using System.Windows.Forms;
using System.Xml;
using DI5_INIFile;
using System.Data;
using System.Data.OleDb;


namespace DX_STATA.Classes
{
  //Collection of Frequently used methods
    public class Utility
    {
        #region  *************************** Global Veriables *******************************
        public static readonly string APP_NAME = "DX STATA";
        public static string gsAppLng = string.Empty;
        public static string gsAppLngCode = string.Empty;
        /// <summary>
        /// Built from APP_NAME during static initialization, which runs in textual order, so
        /// APP_NAME must stay declared above this line and the next.
        /// </summary>
        public static readonly string TEMP_XML_FILENAME = APP_NAME + "_Temp.xml";
        public static readonly string TEMP_EXCEL_FILENAME = APP_NAME + "_Temp.xls";

        /// <summary>
        /// Kept for the whole session and shared by every form that reads it.
        /// </summary>
        public static string gsSourceFileName = string.Empty;   // selected by user
        /// <summary>
        /// Captured once when the class is first touched, and the paths below are built from it.
        /// Because static initializers run top to bottom, moving this line below them would build
        /// those paths from null, giving "/bin/temp/" with no root.
        /// </summary>
        public static string gsAppPath = Application.StartupPath;
        /// <summary>
        /// The single status bar object whose progress bar SetProgressbar configures; it is created
        /// at type initialization and never replaced here.
        /// </summary>
        public static DX_Import_Free_Format_XLS.Common.ProgressStatus goStatusBar = new DX_Import_Free_Format_XLS.Common.ProgressStatus();
        /// <summary>
        /// Uses forward slashes on purpose to join onto the startup folder. For example, a startup
        /// path of C:\App gives C:\App/bin/temp/.
        /// </summary>
        public static string gsTempFldrPath = gsAppPath + "/bin/temp/";
        public static string gsDefaultDbFileName = gsAppPath + "/bin/template/New Template.tpl";
        //temp
        public static string gsMainDatabaseFile = string.Empty;
        /// <summary>
        /// Set and read by other parts of the program; nothing in this class assigns it.
        /// </summary>
        public static string gsLastSelectedFile = string.Empty;
        /// <summary>
        /// Shared change flag that other code sets; nothing in this class reads it.
        /// </summary>
        public static bool gbFileChanged = false;
        /// <summary>
        /// Folder that holds da.xml and pref.xml. It must be set before LoadSystemFile,
        /// LoadPrefrences, GetMRU or SetMRU run, because each of them builds its file path from it.
        /// </summary>
        public static string gsDAAppPath = string.Empty;
        public static string gsCountryISoCode_Filename = string.Empty;
        public static string gsISOFldrpath = string.Empty;
        public static string gsDataFldrpath = string.Empty;
        public static string gsDefaultIndicator = string.Empty;
        public static string gsDefaultUnit = string.Empty;
        public static string gsDefaultSubgroup = string.Empty;
        public static string gsDefaultArea = string.Empty;
        public static string gsDefaultTime = string.Empty;
        public static string gsDefaultSource = string.Empty;        

        /// <summary>
        /// One shared instance of each common dialog, so settings such as the last folder carry
        /// over between uses.
        /// </summary>
        public static OpenFileDialog goDlgopen = new OpenFileDialog();
        public static SaveFileDialog goDlgsave = new SaveFileDialog();
        public static FolderBrowserDialog goDlgfld = new FolderBrowserDialog();

        /// <summary>
        /// Set by LoadSystemFile from the "language" entry in da.xml, and combined with gsAppLng to
        /// find the language XML.
        /// </summary>
        public static string LanguageFolderPath = string.Empty;
        /// <summary>
        /// Rewritten on each GetLngFileWithPath call to gsAppLng plus ".xml".
        /// </summary>
        public static string LanguageFileName = string.Empty;

        /// <summary>
        /// Filled by SetRTL from the language file's PAGEDIRECTION entry and applied to toolbars by
        /// SetToolBarText.
        /// </summary>
        public static bool RTL = false;

        #endregion

        #region *************************** Constants *******************************
        public const bool gbInsertGID = false;
        public const string GID_DELIMITER = " || "; 
        public const string PASSWORD = "<PASSWORD>";
        public const string EXP_PREFIX = "DX STATA ";
        public const string XML_FILTER = "STATA Files (*.xml)|*.xml";
        public const string EXCEL_FILTER = "SAS Files (*.xml)|*.xml";
        public const string DA_APP_PREF_FILE = "pref.xml";
        public const string DA_APP_SYS_FILE = "da.xml";
        public const string MS_ACCESS_MDB = "Microsoft Access(*.mdb)|*.mdb";
        public const string DX_APP_PREF_File = "DX_Pref.xml";
        /// <summary>
        /// Number of wizard steps; it sizes both form arrays below and is the row count that
        /// GetNavigationForm walks.
        /// </summary>
        public const int ITOTALFORMS = 2;
        #endregion

        /// <summary>
        /// Main MDI window. It must be set before LoadForms, which makes it the parent of each step
        /// form, and before ShowMsg, which reads its font.
        /// </summary>
        public static Forms.frmMain goFrmMain;

        /// <summary>
        /// One row per wizard step: column 0 is the form's class name used for navigation, and
        /// column 1 is its localized caption shown in the navigation bar.
        /// </summary>
        public static string[,] gsFormsNameArray = new string[ITOTALFORMS, 2];
        /// <summary>
        /// Parallel to gsFormsNameArray by row index, so row 1 in both arrays describes frmMapping.
        /// </summary>
        public static Form[] goFormsArray = new Form[ITOTALFORMS];
        /// <summary>
        /// Index into goFormsArray of the step last shown by FindAndDisplayThisAppForm.
        /// </summary>
        public static int giCurrentFormIndex = 0;
        public static SourceType sourceFileType;

        #region "Clear Objects"
        /// <summary>
        /// Clear all objects from the memory.
        /// </summary>
        public static Boolean ClearObjects(Boolean bAskToSave)
        {
            // Result returned to the caller. It becomes true only once ExitThread has been called,
            // so a false return means the user declined and the application keeps running.
            Boolean bclear = false;
            // Defaults to clearing, so a call with bAskToSave false exits without any prompt.
            bool bToClear = true;

            //if bAskToSave, ask user to close
            if (bAskToSave)
            {
                // Any answer other than Yes, including a closed box, cancels the exit.
                if (Utility.ShowMsg(MessageStrings.CONFIRM_TO_EXIT, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo)
                     != DI5_MessageBox.frmMessage.Msg_Buttons.Yes)
                {
                    bToClear = false;
                }
            }
            //do only if need to clear.
            if (bToClear)
            {
                // Shows the wait cursor on the main form while the exit proceeds; this needs
                // goFrmMain to be set.
                Utility.goFrmMain.Cursor = Cursors.WaitCursor;

                try
                {
                }
                catch (Exception ex)
                {
                }

                // Ends the message loop on the calling thread, which closes the main window that
                // Application.Run started on that thread.
                System.Windows.Forms.Application.ExitThread();
                bclear = true;
            }
            return bclear;
        }
        #endregion 

        #region  Forms Naviagions section

        /// <summary>
        /// Load forms
        /// </summary>
        public static void LoadForms()
        {
            int iFrmIndex;

            //Get the language document
           System.Xml.XmlDocument oxmlDoc = new System.Xml.XmlDocument();
            // Reads the language file from disk. If loading fails, this returns an empty document,
            // and every caption lookup below then yields an empty string.
            oxmlDoc =GetLngFileWithPath();
            gsFormsNameArray[0, 0] = "frmSelectSourceFile";
            // Row 0 caption comes from key DSR_STEP_1; the row order here must match the index
            // order used in goFormsArray and in FindAndDisplayThisAppForm.
            gsFormsNameArray[0, 1] = Utility.GetLngStringValue(oxmlDoc, "DSR_STEP_1");//Select Source File(s)";
            gsFormsNameArray[1, 0] = "frmMapping";
            gsFormsNameArray[1, 1] = Utility.GetLngStringValue(oxmlDoc, "MAP_STEP_2A");

            // Creating a new instance on every call replaces any earlier step forms in the array,
            // which drops whatever state they held.
            goFormsArray[0] = new Forms.frmSelectSourceFile();
            goFormsArray[1] = new Forms.frmMapping();

            // Makes each step a borderless MDI child that fills the main window, so showing one
            // step and bringing it to front covers the other.
            for (iFrmIndex = 0; iFrmIndex <= goFormsArray.GetUpperBound(0); iFrmIndex++)
            {
                goFormsArray[iFrmIndex].MdiParent = Utility.goFrmMain;
                goFormsArray[iFrmIndex].Dock = DockStyle.Fill;
                goFormsArray[iFrmIndex].FormBorderStyle = FormBorderStyle.None;
            }

        }

        //return next form / back form
        public static string GetNavigationForm(string[,] arrForms, string sCurtFrmName, string sOrder)
        {
            int iFrmIndex;
            string sNextFrmName = string.Empty;
            string sPrevFrmName = string.Empty;
            bool bNextForm = false;

            // An empty order is treated as "NEXT". A null order throws, because ToString is called
            // on it.
            if (sOrder.ToString().Length == 0)
            {
                sOrder = "NEXT";
            }

            // Walks the rows in order. sNextFrmName ends on the row after the match, or on the
            // last row, and sPrevFrmName ends on the last row seen before the match.
            for (iFrmIndex = 0; iFrmIndex <= arrForms.GetUpperBound(0); iFrmIndex++)
            {
                // Assigned before the break check, so the row just after the current form is
                // captured as the next form.
                sNextFrmName = arrForms[iFrmIndex, 0];

                if (bNextForm)
                {
                    break;
                }
                // Form names are compared ignoring case.
                if (arrForms[iFrmIndex, 0].ToLower() == sCurtFrmName.ToLower())
                {
                    bNextForm = true;
                }
                else
                {
                    sPrevFrmName = arrForms[iFrmIndex, 0];
                }
            }

            // Any order other than exactly "NEXT" in upper case returns the previous form. For
            // example, with rows frmSelectSourceFile and frmMapping: current frmSelectSourceFile
            // gives NEXT frmMapping and PREV an empty string. Current frmMapping gives NEXT
            // frmMapping itself and PREV frmSelectSourceFile. An unknown name gives the last row
            // for both.
            if (sOrder == "NEXT")
            {
                return sNextFrmName;
            }
            else
            {
                return sPrevFrmName;
            }

        }

        /// <summary>
        /// Maps a form name to its fixed slot in goFormsArray and shows that form. LoadForms must
        /// have run first so the slot holds a form.
        /// </summary>
        public static void FindAndDisplayThisAppForm(string sFrmName)
        {
            // The match is case-sensitive. An unlisted name leaves giCurrentFormIndex as it was,
            // so the step already current is shown again.
            switch (sFrmName)
            {
                case "frmSelectSourceFile":
                    giCurrentFormIndex = 0;
                    break;
                case "frmMapping":
                    giCurrentFormIndex = 1;
                    break;

            }
            // Show makes the form visible, and BringToFront puts it above the other docked step,
            // since both fill the same MDI area.
            goFormsArray[giCurrentFormIndex].Show();
            goFormsArray[giCurrentFormIndex].BringToFront();
        }



        #endregion 

        #region  *************************** Methods ***************************

        /// <summary>
        /// Reads folder locations from da.xml inside gsDAAppPath. If the file is missing,
        /// gsDAAppPath is reset to empty, so later path checks built from it look in the working
        /// folder instead.
        /// </summary>
        public static void LoadSystemFile()
        {
            if (!System.IO.File.Exists(gsDAAppPath + "/" + DA_APP_SYS_FILE))
            {
                //not exists
                gsDAAppPath = "";
            }
            else
            {
                DI5_INIFile.DI5_IniFileReader oIniObj = new DI5_INIFile.DI5_IniFileReader(Utility.gsDAAppPath + "/" + Utility.DA_APP_SYS_FILE);
                try
                {
                    // The templates folder is joined onto gsDAAppPath with "/", and the ISO code
                    // file name is then joined onto that folder.
                    gsISOFldrpath = gsDAAppPath + "/" + oIniObj.GetIniValue("locations", "templates");
                    gsCountryISoCode_Filename = gsISOFldrpath + "/" + oIniObj.GetIniValue("locations", "iso_code_filename");
                    // Unlike the other three entries, the data folder value is stored as read,
                    // without the gsDAAppPath prefix.
                    gsDataFldrpath = oIniObj.GetIniValue("locations", "def_data_folder");
                    // Must be set before any language lookup, because GetLngFileWithPath combines
                    // this folder with gsAppLng.
                    LanguageFolderPath = gsDAAppPath + "/" + oIniObj.GetIniValue("locations", "language");
                }
                catch (Exception ex)
                {
                    // A read failure is reported through the localized error box. Fields assigned
                    // before the failure keep their new values, and later ones keep their old
                    // values.
                    ShowErrorMessage(ex);
                }
                finally
                {
                    oIniObj = null;
                }

            }
        }


        /// <summary>
        /// To remove quotes / apostrophe from the given string
        /// </summary>
        /// <param name="sItem"></param>
        /// <returns></returns>
        public static string removeQuotes(string sItem)
        {
            // Doubles each apostrophe rather than removing it, which is the usual escaping for a
            // quote inside a SQL string literal. For example, O'Neil becomes O''Neil.
            return sItem.Replace("'", "''");
        }

        #region  Get/Set Preferences
        /// <summary>
        /// Reads the chosen language from pref.xml in gsDAAppPath. If the file is missing, gsAppLng
        /// and gsAppLngCode keep their current values.
        /// </summary>
        public static void LoadPrefrences()
        {
            if (!System.IO.File.Exists(gsDAAppPath + "/" + DA_APP_PREF_FILE))
            {
                //not exists
            }
            else
            {
                DI5_IniFileReader oIniObj = new DI5_IniFileReader(gsDAAppPath + "/" + DA_APP_PREF_FILE);
                gsAppLng = oIniObj.GetIniValue("language", "app_lng");
                // Keeps the text after the first "[", then strips brackets and ".xml". For
                // example, "English [en]" gives "en". With no "[", IndexOf returns -1, so the
                // whole value is kept minus any brackets and ".xml".
                gsAppLngCode = gsAppLng.Substring(gsAppLng.IndexOf("[") + 1);
                gsAppLngCode = gsAppLngCode.Replace("[", "");
                gsAppLngCode = gsAppLngCode.Replace("]", "");
                gsAppLngCode = gsAppLngCode.Replace(".xml", "");
                oIniObj = null;
            }
        }

        //to get mru values after setting
        public static void GetMRU(MRUKey eMruKey, ref ComboBox oCtrl, bool bUseExchangePrefFile)
        {
            // An unmapped key yields an empty section name, and the lookups below then find no
            // values.
            string sMruSectionkey = findMRUString(eMruKey);
            string sPrefFilenameWpath = "";
            int iIndex;
            DI5_IniFileReader oIniFileReader;

            // Chooses either the DA pref.xml or the application's own bin/DX_Pref.xml, depending
            // on the flag.
            sPrefFilenameWpath = ParseFileName(bUseExchangePrefFile, sPrefFilenameWpath);

            if (!System.IO.File.Exists(sPrefFilenameWpath))
            {
                //not exists
            }
            else
            {

                oIniFileReader = new DI5_IniFileReader(sPrefFilenameWpath);

                // The list is cleared only when the preference file exists. If the file is
                // missing, the combo box keeps its old items.
                oCtrl.Items.Clear();
                try
                {
                    // Reads the four fixed slots mru1 to mru4 in order, so the combo box lists the
                    // most recent entry first.
                    for (iIndex = 1; iIndex <= 4; iIndex++)
                    {

                        if (oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex).Length > 0)
                        {
                            // Only entries that exist as directories are shown.
                            if (System.IO.Directory.Exists(oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex)))
                            {
                                oCtrl.Items.Add(oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex));
                            }
                            else
                            {
                                //if file not exists
                                oIniFileReader.SetIniValue(sMruSectionkey, "mru" + iIndex, "");

                                oIniFileReader.OutputFilename = sPrefFilenameWpath;
                                oIniFileReader.Save();
                            }

                        }

                    }
                }
                catch (Exception)
                {

                }

                oIniFileReader = null;

                // Selects the most recent valid entry as the combo box's text; if no entry is
                // valid, the text is left unchanged.
                if (oCtrl.Items.Count > 0)
                {
                    oCtrl.Text = oCtrl.Items[0].ToString();
                }

            }
        }

        /// <summary>
        /// Maps an MRUKey to its section name in the preference file. Any value not listed returns
        /// an empty string.
        /// </summary>
        private static string findMRUString(MRUKey eMruKey)
        {
            string sMruKey = "";

            //mru_databases
            if (eMruKey == MRUKey.MRU_DATABASES)
            {
                sMruKey = "mru_databases";
            }
            else if (eMruKey == MRUKey.MRU_DI4_DATABASES)
            {
                sMruKey = "mru_di4_databases";
            }
            //mru_language
            else if (eMruKey == MRUKey.MRU_LANGUAGE)
            {
                sMruKey = "mru_language";
            }
            //mru_reports
            else if (eMruKey == MRUKey.MRU_REPORTS)
            {
                sMruKey = "mru_reports";
            }
            //mru_spreadsheets
            else if (eMruKey == MRUKey.MRU_SPREADSHEETS)
            {
                sMruKey = "mru_spreadsheets";
            }
            //mru_templates
            else if (eMruKey == MRUKey.MRU_TEMPLATES)
            {
                sMruKey = "mru_templates";
            }
            //mru_spss_sps
            else if (eMruKey == MRUKey.MRU_SPS)
            {
                sMruKey = "mru_spss_sps";
            }
            //mru_spss_spo
            else if (eMruKey == MRUKey.MRU_SPO)
            {
                sMruKey = "mru_spss_spo";
            }
            //mru_sas
            else if (eMruKey == MRUKey.MRU_SAS)
            {
                sMruKey = "mru_sas";
            }


            //mru_stata
            else if (eMruKey == MRUKey.MRU_STATA)
            {
                sMruKey = "mru_stata";
            }
            return sMruKey;

        }



        /// <summary>
        /// Set mru values
        /// </summary>
        /// <param name="eMruKey">enum of Mru</param>
        /// <param name="sPath">path to set</param>
        public static void SetMRU(MRUKey eMruKey, String sPath, ref ComboBox oCtrl)
        {
            // Defaults: the combo box is refreshed afterwards, and the DA pref.xml is used.
            SetMRU(eMruKey, sPath, ref oCtrl, true, false);
            
        }

        public static void SetMRU(MRUKey eMruKey, String sPath, ref ComboBox oCtrl, bool bSetvalue)
        {
            // Same as the full overload, using the DA pref.xml rather than the application's own
            // preference file.
            SetMRU(eMruKey, sPath, ref oCtrl, bSetvalue, false);
        }

        /// <summary>
        /// Set mru values
        /// </summary>
        /// <param name="eMruKey">enum of Mru</param>
        /// <param name="sPath">path to set</param>
        public static void SetMRU(MRUKey eMruKey, String sPath, ref ComboBox oCtrl, bool bSetvalue, bool bUseExchangePrefFile)
        {
            int iIndex;
            string sMruSectionkey = findMRUString(eMruKey);
            string sPrefFilenameWpath = "";

            // Set when sPath already sits in one of the four slots; comparison ignores case.
            bool bMRUFound = false;
            //decide pref file name with path
            sPrefFilenameWpath = ParseFileName(bUseExchangePrefFile, sPrefFilenameWpath);

            if (!System.IO.File.Exists(sPrefFilenameWpath))
            {
                //not exists
            }
            else
            {
                //section [xx]
                DI5_IniFileReader oIniFileReader = new DI5_IniFileReader(sPrefFilenameWpath);


                //check in the existing list to see the value is new or already selected
                try
                {
                    for (iIndex = 1; iIndex <= 4; iIndex++)
                    {
                        if (oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex).ToString().Length > 0)
                        {
                            if (oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex).ToUpper() == sPath.ToUpper())
                            {
                                bMRUFound = true;
                                break;
                            }
                        }
                    }
                }
                catch (Exception ex)
                {

                }

                //now set the values
                try
                {
                    // For a new path, mru3 moves to mru4, then mru2 to mru3, then mru1 to mru2,
                    // dropping the old mru4, and the path goes into mru1. For example, A,B,C,D
                    // plus E gives E,A,B,C.
                    if (bMRUFound == false)
                    {
                        // The loop runs from the bottom upward so each slot is copied before it is
                        // overwritten.
                        for (iIndex = 4; iIndex >= 2; iIndex--)
                        {
                            oIniFileReader.SetIniValue(sMruSectionkey, "mru" + iIndex, oIniFileReader.GetIniValue(sMruSectionkey, "mru" + (iIndex - 1)));
                        }

                        oIniFileReader.SetIniValue(sMruSectionkey, "mru1", sPath);
                    }
                    else
                    {
                        // For a known path, its slot swaps with mru1 rather than shifting the
                        // others. For example, A,B,C,D with C chosen gives C,B,A,D.
                        for (iIndex = 1; iIndex <= 4; iIndex++)
                        {
                            if (oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex).Length > 0)
                            {
                                if (oIniFileReader.GetIniValue(sMruSectionkey, "mru" + iIndex).ToUpper() == sPath.ToUpper())
                                {
                                    string sTemp = oIniFileReader.GetIniValue(sMruSectionkey, "mru1");
                                    oIniFileReader.SetIniValue(sMruSectionkey, "mru1", sPath);
                                    oIniFileReader.SetIniValue(sMruSectionkey, "mru" + iIndex, sTemp);
                                    break;
                                }

                            }
                        }
                    }

                    // The output file name is set before Save so the change is written back to the
                    // same file it was read from.
                    oIniFileReader.OutputFilename = sPrefFilenameWpath;
                    oIniFileReader.Save();

                    // Reloads the combo box from the saved file, which also drops entries whose
                    // directory no longer exists.
                    if (bSetvalue)
                    {
                        GetMRU(eMruKey, ref oCtrl, bUseExchangePrefFile);
                    }

                }
                catch (Exception ex)
                {

                }

                oIniFileReader = null;

            }

        }

        /// <summary>
        /// Builds the preference file path; the incoming path argument is always overwritten. False
        /// gives gsDAAppPath/pref.xml, and true gives gsAppPath/bin/DX_Pref.xml.
        /// </summary>
        private static string ParseFileName(bool bUseExchangePrefFile, string sPrefFilenameWpath)
        {
            if (bUseExchangePrefFile == false)
            {
                sPrefFilenameWpath = string.Format("{0}/{1}", gsDAAppPath, DA_APP_PREF_FILE);
            }
            else
            {
                sPrefFilenameWpath = string.Format("{0}/bin/{1}", gsAppPath, DX_APP_PREF_File);
            }

            return sPrefFilenameWpath;
        }


        #endregion

        #region Make controls Region

        /// <summary>
        /// For Navigation bar
        /// </summary>
        /// <param name="obj"></param>
        public static void MakeNavigationCombo(ref DI5_NavigationBar.DI5_NavigationBar obj)
        {
            // Hands the whole name and caption table to the navigation bar, so LoadForms should
            // run first to fill in the captions.
            obj.diprop_SetForms = gsFormsNameArray;
        }




       /// <summary>
       /// set toolbars
       /// </summary>
       /// <param name="oCtrl"></param>
        public static void DisableAllToolBarButtons(DI5_ToolBar.DI5_ToolBar oCtrl)
        {
            // Sets the toolbar's look first, then disables twelve buttons, then builds the buttons
            // with those states.
            oCtrl.diprop_BigToolBar = true;
            oCtrl.diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5;
            oCtrl.diprop_ShowToolTips = true;

            
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, false);
            oCtrl.diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, false);

            oCtrl.diMet_LoadToolBarButtons();
           
           
        }
        
       /// <summary>
        /// Set properties to di5_select list control
       /// </summary>
       /// <param name="oXML"></param>
       /// <param name="oUC_DI5SelectionList"></param>
        public static void SetSelectionList(ref XmlDocument oXML, DI5_SelectionList.DI5_SelectionList oUC_DI5SelectionList)
        {
            // Each caption key is uppercased inside GetLngStringValue, so "Remove all" is looked
            // up as "REMOVE ALL".
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, GetLngStringValue(oXML, "AVAILABLE"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, GetLngStringValue(oXML, "SELECTED"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, GetLngStringValue(oXML, "Files"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, GetLngStringValue(oXML, "Remove all"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, GetLngStringValue(oXML, "Remove highlighted"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, GetLngStringValue(oXML, "Select all"));
            oUC_DI5SelectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, GetLngStringValue(oXML, "Select highlighted"));
            // Lays the lists out again after all the captions are set.
            oUC_DI5SelectionList.SetListsLayout();
        }

        public static void SetProgressbar(int iMinVal, int iMaxVal)
        {
            // Shows the shared progress bar and sets its range; the current value is left as it
            // was.
            goStatusBar.mProgressBar.Visible = true;
            goStatusBar.mProgressBar.Minimum = iMinVal;
            goStatusBar.mProgressBar.Maximum = iMaxVal;
        }
     #endregion

        #region Messages
        public static void ShowErrorMessage(System.Exception ex)
        {
            // Error boxes use the exception text directly, not the language file, and offer an
            // extra details view.
            ShowMsg(MessageStrings.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, false, ex);
        }

        public static DI5_MessageBox.frmMessage.Msg_Buttons ShowMsg(MessageStrings geMessageStrings)
        {           
            // Defaults: a warning icon, Yes and No buttons, and text taken from the language file.
            return ShowMsg(geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, true, null);                   
        }

        public static DI5_MessageBox.frmMessage.Msg_Buttons ShowMsg(MessageStrings geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType)
        {            
            return ShowMsg(geMessageStrings, eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, true, null);            
        }

        public static DI5_MessageBox.frmMessage.Msg_Buttons ShowMsg(MessageStrings geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType)
        {
            return ShowMsg(geMessageStrings, eIconType, eButtonType, true, null);
        }

        public static DI5_MessageBox.frmMessage.Msg_Buttons ShowMsg(MessageStrings geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType, bool bLngBased)
        {
            return ShowMsg(geMessageStrings, eIconType, eButtonType, bLngBased, null);
        }

        /// <summary>
        /// Builds and shows a message box whose button captions come from the language file, and
        /// returns the button the user pressed.
        /// </summary>
        public static DI5_MessageBox.frmMessage.Msg_Buttons ShowMsg(MessageStrings geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType, bool bLngBased, System.Exception ex)
        {
            DI5_MessageBox.frmMessage.Msg_Buttons eMessagebox;
            DI5_MessageBox.frmMessage oMessageBox = new DI5_MessageBox.frmMessage();
            string msgString;
            bool bShowMore = false;
            string sEmailBtnCaption = "";
            string sTest = "";
            XmlDocument oxmlDoc = new System.Xml.XmlDocument();
            //Get the language document
            oxmlDoc = GetLngFileWithPath();

            oMessageBox.StartPosition = FormStartPosition.CenterScreen;

            oMessageBox.Text = Utility.APP_NAME;

            // An application error always uses the exception's details, even when bLngBased is
            // true. Without language text, the enum's name is shown as the message.
            if (bLngBased == false || geMessageStrings == MessageStrings.APPLICATION_ERROR)
            {

                if (geMessageStrings == MessageStrings.APPLICATION_ERROR)
                {
                    // Joins the source, message and stack trace with carriage returns. This
                    // requires ex to be non-null; otherwise it throws NullReferenceException.
                    msgString = ex.Source + '\r' + ex.Message + '\r' + ex.StackTrace;
                    bShowMore = true;
                    // A non-empty caption here, together with bShowMore, is passed to the message
                    // box only for application errors; other messages pass an empty caption.
                    sEmailBtnCaption = "EMAIL";
                }
                else
                {
                    msgString = geMessageStrings.ToString();
                }
               
            }
            else
            {
                switch (geMessageStrings)
                {
                    case MessageStrings.CONFIRM_TO_EXIT:
                        sTest = "Confirm to exit";
                        break;

                    case MessageStrings.SELECT_DATABASE:
                        sTest = "Select database or template in step 2";
                        break;
                    case MessageStrings.INVALID_FILE_FORMAT:
                        sTest = "Invaild file Format";
                        break;
                    case MessageStrings.NO_RECORDS_FOUND:
                        
                        break;
                    case MessageStrings.ENTER_FILENAME:
                        sTest = "Enter file name";
                        break;
                    case MessageStrings.ENTRY_CANNOT_BE_BLANK:
                        sTest = "Entry cannot be blank";
                        break;
                    case MessageStrings.PATH_NOT_FOUND:
                        sTest = "Path Not Found";
                        break;

                    case MessageStrings.INVALID_VALUE:
                        sTest = "Invalid Value";
                        break;

                    case MessageStrings.INVALID_FILE_SELECTION:
                        sTest = "Invalid File Selection";
                        break;

                    case MessageStrings.CREATE_DATABASE:
                        sTest = "Create Database ?";
                        break;

                    case MessageStrings.REVIEW_MAPPINGS:
                        sTest = "Review Mappings";
                        break;
                    case MessageStrings.RESTART_APPLICATION:
                        break;

                }

                // The language key is "MSG_" followed by the enum's numeric value. For example, a
                // member with value 3 is looked up as MSG_3, and a missing key gives an empty
                // message.
                msgString = Utility.GetLngStringValue(oxmlDoc, "MSG_" + ((int)geMessageStrings).ToString());
            }

            // Uses the main form's font name and size, truncated to a whole number, so goFrmMain
            // must be set before any message is shown.
            eMessagebox = oMessageBox.dimet_ShowMessageBox(msgString, eIconType, eButtonType,Utility.goFrmMain.Font.Name,
                (int)Utility.goFrmMain.Font.Size, System.Drawing.FontStyle.Regular,
                bLngBased, Utility.GetLngStringValue(oxmlDoc, "OK")
                , Utility.GetLngStringValue(oxmlDoc, "CANCEL")
                , Utility.GetLngStringValue(oxmlDoc, "APPLY")
                , Utility.GetLngStringValue(oxmlDoc, "DONE")
                , Utility.GetLngStringValue(oxmlDoc, "YES")
                , Utility.GetLngStringValue(oxmlDoc, "NO")
                , Utility.GetLngStringValue(oxmlDoc, "RETRY"), sEmailBtnCaption,Utility.GetLngStringValue(oxmlDoc, "YES_TO_ALL") , bShowMore);
                   
            // The box is disposed once the user's choice has been captured in eMessagebox.
            oMessageBox.Dispose();
            oMessageBox = null;
            return eMessagebox;
        }

        #endregion

        /// <summary>
        /// Reads the first sheet's rows of an Excel file into a table. Any failure is caught, and
        /// an empty table with no columns is returned.
        /// </summary>
        public static DataTable LoadDataset(string sFilename)
        {
            DataTable oDtTable = new DataTable();

            try
            {
                // Uses the Jet 4.0 provider with the Excel 8.0 format. HDR=Yes makes the first row
                // the column names rather than data.
                string strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sFilename + ";Extended Properties=\"Excel 8.0;HDR=Yes;\"";
                OleDbConnection oledbConn = new OleDbConnection(strConnection);


                oledbConn.Open();
                // Reads only the worksheet named sheet1; a workbook without it fails and returns
                // the empty table.
                string strSQL = "SELECT  * FROM [sheet1$]";
                OleDbCommand cmd = new OleDbCommand(strSQL, oledbConn);
                OleDbDataAdapter adp = new OleDbDataAdapter(strSQL, oledbConn);
                // Fill runs the query on the connection opened above.
                adp.Fill(oDtTable);




                oledbConn.Close();
            }
            catch (Exception ex)
            {
            }

            return oDtTable;
        }


        public static System.Xml.XmlDocument GetLngFileWithPath()
        {
            System.Xml.XmlDocument oXmlDoc = new System.Xml.XmlDocument();
            try
            {
                // Rewrites LanguageFileName as a side effect, from whatever gsAppLng holds now, so
                // LoadPrefrences must run first.
                LanguageFileName = Utility.gsAppLng + ".xml";
                oXmlDoc.Load(System.IO.Path.Combine(Utility.LanguageFolderPath, LanguageFileName));
            }
            catch (Exception ex)
            {
                // A load failure shows the raw error text in a plain message box and returns the
                // empty document, so callers keep going with blank strings.
                MessageBox.Show(ex.Message);
                return oXmlDoc;
            }
            return oXmlDoc;
        }

        /// <summary>
        /// Get text from langauge file
        /// </summary>
        /// <param name="key">GLOBAL key</param>
        public static string GetLngStringValue(System.Xml.XmlDocument xmlFileName, string key)
        {
            string sValue = string.Empty;
            try
            {
                
                // XmlDocument.GetElementById only finds elements whose ID attribute is declared in
                // the document's DTD. Keys are uppercased first, so the file's ids must be upper
                // case.
                if (xmlFileName.GetElementById(key.ToUpper()) != null)
                {
                    // The result is the matching element's "value" attribute. A missing key
                    // returns an empty string, while an element without a value attribute throws
                    // and is reported in a message box.
                    sValue = xmlFileName.GetElementById(key.ToUpper()).Attributes["value"].Value;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return sValue;
        }

        /// <summary>
        /// Set text for language
        /// </summary>
        public static void SetNavigationBarText(XmlDocument xmlDoc, DI5_NavigationBar.DI5_NavigationBar UC_NavigationBar)
        {
            // Only the four button captions and tooltips are set; the step captions come from
            // MakeNavigationCombo.
            UC_NavigationBar.diprop_ShowtoolTip = true;
            UC_NavigationBar.diprop_BackText = GetLngStringValue(xmlDoc, "BACK");
            UC_NavigationBar.diprop_NextText = GetLngStringValue(xmlDoc, "NEXT");
            UC_NavigationBar.diprop_FinishText = GetLngStringValue(xmlDoc, "FINISH");
            UC_NavigationBar.diprop_CancelText = GetLngStringValue(xmlDoc, "CANCEL");
        }

        /// <summary>
        /// For multilanguage capbility
        /// </summary>
        /// <param name="toolBar"></param>
        public static void SetToolBarText(ref XmlDocument oXML, DI5_ToolBar.DI5_ToolBar toolBar)
        {
            // Keys are uppercased during lookup, so "New" and "NEW" find the same entry.
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngStringValue(oXML, "New"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngStringValue(oXML, "EDIT"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngStringValue(oXML, "Delete"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngStringValue(oXML, "SAVE"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, GetLngStringValue(oXML, "Information"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, GetLngStringValue(oXML, "Sort"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngStringValue(oXML, "Print"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngStringValue(oXML, "Import"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngStringValue(oXML, "Export"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngStringValue(oXML, "SEARCH"));
            toolBar.diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(oXML, "DOCKHORIZONTALLY"));
            toolBar.diprop_ShowToolTips = true;
            // Applies the current RTL flag, so SetRTL must run before this to take effect.
            toolBar.diprop_RTL = RTL;
        }

   /// <summary>
   /// Sets RTL from the language file's PAGEDIRECTION entry. Only "rtl", in any case, gives true;
   /// an empty or missing entry gives false.
   /// </summary>
   public static void SetRTL()
        {
            System.Xml.XmlDocument oXML = new System.Xml.XmlDocument();
            try
            {
                oXML = GetLngFileWithPath();
                if (Utility.GetLngStringValue(oXML, "PAGEDIRECTION").ToLower() == "rtl")
                {
                    RTL = true;
                }
                else
                {
                    RTL = false;
                }
            }
            catch (Exception ex)
            {
                // Rethrowing with "throw ex" resets the exception's stack trace to this line.
                throw ex;
            }
        }

        #endregion

    }
}
