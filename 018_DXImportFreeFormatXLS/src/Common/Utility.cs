using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using DI5_MessageBox;
using DI5_INIFile;
using DI5_SelectionList;
using DX_Import_Free_Format_XLS.ExceptionHandler;

namespace DX_Import_Free_Format_XLS.Common
{
    class Utility
    {
        /// <summary>
        /// To call garbage collector to collect unused aspace.
        /// </summary>
        public static void GarbageCollector()
        {
          
          
                GC.Collect();
                GC.WaitForPendingFinalizers();
          
                
        }

        /// <summary>
        /// Get the specified Folder path.
        /// </summary>
        /// <param name="eDefFolderName">Database/Spreadsheets</param>
        /// <returns>The folder path</returns>
        public static string GetDefaultFolders(DefaultFolders eDefFolderName)
        {
            // An empty result means neither the configured folder nor the fallback exists.
            string sFolderPath = string.Empty;

            switch (eDefFolderName)
            {
                case DefaultFolders.DATABASE:
                    if (!Directory.Exists(Utility.DataDefaultFolder))
                    {
                        // Fallback used only when the configured default folder does not exist.
                        if (Directory.Exists("C:\\DevInfo"))
                        {
                            sFolderPath = "C:\\DevInfo";
                        }
                    }
                    else
                    {
                        sFolderPath = Utility.DataDefaultFolder;
                    }
                    break;
                case DefaultFolders.SPREADSHEETS:
                    if (!Directory.Exists(Utility.SpreadSheetsDefaultFolder))
                    {
                        if (Directory.Exists("C:\\DevInfo"))
                        {
                            sFolderPath = "C:\\DevInfo";
                        }
                    }
                    else
                    {
                        sFolderPath = Utility.SpreadSheetsDefaultFolder;
                    }
                    break;
            }

            return sFolderPath;
        }

        /// <summary>
        /// To checks whether the temporary folder requird for exchange opration
        /// exixts. If exists it deletes the temporary folder alog with specified
        /// folders and files.
        /// </summary>
        /// <returns>True if success otherwise false.</returns>
        public static bool CheckTemproryFolder()
        {
            // Deletes any leftovers from a previous run with their contents, then recreates the
            // folder empty.
            try
            {
                if (Directory.Exists(Utility.ExchangeDefaultTempFolder)==true)
                {
                    Directory.Delete(Utility.ExchangeDefaultTempFolder, true);
                }

                // Replacing a backslash with a backslash changes nothing; the path is used as it
                // stands.
                Directory.CreateDirectory(Utility.ExchangeDefaultTempFolder.ToString().Replace("\\", "\\"));

            }
            catch (Exception ex)
            {
                ExceptionFacade.ShowMessage(ex);
                return false;
            }

            return true;
        }


        /// <summary>
        /// To copy the source database that user selected to export folder inside
        /// the temporary folder.
        /// </summary>
        public static void CopySourceFiles()
        {
            if (Utility.SourceFiles.Count < 1)
            {
                return;
            }

            // The temp folder path ends with a slash, so the file name can be appended
            // directly. File.Copy throws if a file of that name is already there, e.g. two sources
            // with the same name from different folders.
            foreach (string sFile in Utility.SourceFiles)
            {
                File.Copy(sFile, Utility.ExchangeDefaultTempFolder + Path.GetFileName(sFile));
            }
        }

        /// <summary>
        /// To Close the application.
        /// </summary>
        /// <param name="displayConfirmExitBox">to display message for confirmation</param>
        /// <returns>true if the application is closed</returns>
        public static bool CloseApplication(bool displayConfirmExitBox)
        {
            bool isClose = true;
            bool closeMainForm = true;

            if (displayConfirmExitBox)
            {
                // Only the third button counts as a confirmation; any other answer cancels the
                // exit.
                if (DIMessageBox.ShowMsg(DIMessageBox.DIMessage.CONFIRM_TO_EXIT, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo) != frmMessage.Msg_Buttons.Yes)
                {
                    isClose = false;
                    closeMainForm = false;
                }
            }

            if (closeMainForm)
            {
                // Ends the message loop of the current thread instead of closing forms one by one.
                Application.ExitThread();
            }

            return isClose;
        }

        /// <summary>
        /// to load the application level setting from XML files.
        /// </summary>
        public static void LoadSystemFile()
        {
            DI5_IniFileReader oReader;

            // A missing da.xml clears the application path, which later path building depends on.
            if (!File.Exists(Utility.DAApplicationPath + "/" + "da.xml"))
            {
                Utility.DAApplicationPath = "";
                return;
            }

            oReader = new DI5_IniFileReader(Utility.DAApplicationPath + "/" + "da.xml");
            try
            {
                // Paths from da.xml are relative to the application folder, except the default
                // data folder, which is stored as given.
                Utility.gsISOFldrpath = Utility.DAApplicationPath + "/" + oReader.GetIniValue("locations", "templates");
                Utility.gsCountryISoCode_Filename = Utility.gsISOFldrpath + "/" + oReader.GetIniValue("locations", "iso_code_filename");
                Utility.DataDefaultFolder = oReader.GetIniValue("locations", "def_data_folder");
            }
            catch (Exception)
            {
            }
            finally
            {
                oReader = null;
            }
        }

        /// <summary>
        /// to load user prefrences from XML file.
        /// </summary>
        public static void LoadPrefrences()
        {
            DI5_IniFileReader oReader; 
            string sDALngFileName;
            string strDALngCode;

            if (!File.Exists(Utility.DAApplicationPath + "/" + "pref.xml"))
            {
                return;
            }

            oReader = new DI5_IniFileReader(Utility.DAApplicationPath + "/" + "pref.xml");
            Utility.DAApplicationLangauge = oReader.GetIniValue("language", "app_lng");
                sDALngFileName = Utility.DAApplicationLangauge;
                // Keeps the text after the first "[" and strips brackets and ".xml", e.g. "English
                // [en].xml" becomes "en". With no "[", IndexOf returns -1 and the whole string is
                // kept.
                strDALngCode = sDALngFileName.Substring(sDALngFileName.IndexOf("[") + 1);
                strDALngCode = strDALngCode.Replace("[", "");
                strDALngCode = strDALngCode.Replace("]", "");
                strDALngCode = strDALngCode.Replace(".xml", "");
                Utility.DAAppliationLangCode = strDALngCode;
            oReader = null;
        }

        /// <summary>
        /// To Get the string value for the spacified key.
        /// </summary>
        /// <param name="XMLDoc">ASB XML File like DX.XML</param>
        /// <param name="key">Key</param>
        /// <returns>value</returns>
        public static string GetLngStringValue(System.Xml.XmlDocument XMLDoc, string key)
        {
            string value = string.Empty;
            try
            {
                // Ids are looked up in upper case, so the language file must use upper-case ids.
                key = key.ToUpper();
                // GetElementById finds an element only where the document declares that attribute
                // as an ID type, e.g. in a DTD; otherwise it returns null and the result is empty.
                System.Xml.XmlElement node = XMLDoc.GetElementById(key);
              
                if (node != null)
                {
                    value = node.Attributes["value"].Value;
                }
            }
            catch (Exception)
            {
                // On failure the key is returned with a "#" prefix, so a missing caption shows up
                // visibly in the UI.
                value = "#" + key;
            }

            return MakeString(value);
        }

        /// <summary>
        /// Doubles "&amp;" so Windows Forms shows it literally instead of as a mnemonic, and
        /// doubles single quotes as in SQL string literals.
        /// </summary>
        private static string MakeString(string value)
        {
            string strReturn = value;

            strReturn = strReturn.Replace("&", "&&");
            
            strReturn = strReturn.Replace("'", "''");

            return strReturn;
        }

        /// <summary>
        /// To set the selection list controol with Available, selected,
        /// highlighted captions.
        /// </summary>
        /// <param name="XMLDoc">DX.XML</param>
        /// <param name="selectionList">Selection List</param>
        public static void SetSelectionList(ref System.Xml.XmlDocument  XMLDoc, DI5_SelectionList.DI5_SelectionList selectionList)
        {
           selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.AvailableList, Utility.GetLngStringValue(XMLDoc, "AVAILABLE"));
           selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectedList, Utility.GetLngStringValue(XMLDoc, "SELECTED"))   ;
        selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.FileList, Utility.GetLngStringValue(XMLDoc, "FILES"));
        selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveAllButton, Utility.GetLngStringValue(XMLDoc, "REMOVEALL"));
        selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.RemoveHighlighted, Utility.GetLngStringValue(XMLDoc, "REMOVEHIGHLIGHTED"));
        selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectAllButton, Utility.GetLngStringValue(XMLDoc, "SELECTALL"));
        selectionList.dimet_SetCaptions(DI5_SelectionList.DI5_SelListCaptionFor.SelectHighlighted, Utility.GetLngStringValue(XMLDoc, "SELECTHIGHLIGHTED"));
           selectionList.SetListsLayout();

        }
        public static System.Xml.XmlDocument GetLanguageFile()
        {
           
            System.Xml.XmlDocument objXMLDoc = new System.Xml.XmlDocument();
           
            try
            {
              
                // No separator is added between the parts, so DAApplicationPath and
                // DefaultLanguageFolder must carry their own slashes.
                DXLangaugeFileNameWithPath = DAApplicationPath + DefaultLanguageFolder + DAApplicationLangauge + ".xml";
               
                objXMLDoc.Load(DXLangaugeFileNameWithPath);
              
            }
            catch (Exception)
            { }
            return objXMLDoc;
        }
       /// <summary>
        /// To  get new GID.
        /// </summary>
        /// <returns>the GID</returns>
        public static string GetGID()
        {
            return Guid.NewGuid().ToString();
        }

        public static string RemoveQuotes(string value)
        {
            // Doubles single quotes for use inside SQL string literals, despite the name; null
            // input throws.
            return value.Replace("'", "''");
        }

        /// <summary>
        /// To set the progress bar min and max values.
        /// </summary>
        /// <param name="iMinVal">Min Value</param>
        /// <param name="iMaxVal">Max Value</param>
        public static void SetProgressbar(int iMinVal, int iMaxVal)
        {
            Utility.goStatusBar.Visible = true;
            Utility.goStatusBar.mProgressBar.Visible = true;
            Utility.goStatusBar.mProgressBar.Minimum = iMinVal;
            Utility.goStatusBar.mProgressBar.Maximum = iMaxVal;
        }

        /// <summary>
        /// To increment the progress bar to the specified value.
        /// </summary>
        /// <param name="value">Progress Value</param>
        public static void IncrementProgressBar(int value)
        {
            try
            {
                // Values at or above Maximum are skipped, so the bar never reaches full; this also
                // avoids the exception Value throws when out of range.
                if( value < Utility.goStatusBar.mProgressBar.Maximum)
                {
                    // Lets the UI repaint during long work on the UI thread, which also lets other
                    // input events run meanwhile.
                    Application.DoEvents();
                    // Resizes the bar to panel 0's width whatever panel index prp_SetProgressBar
                    // holds.
                    Utility.goStatusBar.mProgressBar.Width = Utility.goStatusBar.Panels[0].Width;
                    Utility.goStatusBar.mProgressBar.Value = value;
                }
            }
            catch (Exception ex)
            {
                ExceptionFacade.LogException(ex);
            }
        }
        public static string Applicationpath = Application.StartupPath;
        public static string DILinkSchemaFile = Applicationpath + "/bin" + "/DIlink.xsd";
       
        public static string ExcelFilePath = string.Empty;
        public static string DAApplicationPath = string.Empty;
        public static string DAApplicationLangauge = string.Empty;
        public static string DAAppliationLangCode = string.Empty;
        public static string DXLangaugeFileNameWithPath = string.Empty; 
        public static string DataDefaultFolder = string.Empty;
        /// <summary>
        /// Ends with a slash, which CopySourceFiles relies on when joining file names.
        /// </summary>
        public static string ExchangeDefaultTempFolder = Utility.Applicationpath + @"/bin/temp/";
        public static string SpreadSheetsDefaultFolder = string.Empty;
        /// <summary>
        /// Static initialisers run in order while DAApplicationPath is still empty, so this holds
        /// only "\Language\" and does not follow later changes to the application path.
        /// </summary>
        public static string DefaultLanguageFolder = DAApplicationPath + "/Language/";
        public static System.Collections.ArrayList SourceFiles = new System.Collections.ArrayList();
        public static string gsISOFldrpath = string.Empty;

        public static string gsCountryISoCode_Filename = "Country_ISO_Codes.xml";
        public static bool IsProcessCompleted = false;

        public static string SourceDataBaseName = string.Empty;

        public static string TargetDataBasePath = string.Empty;

        public static string EXLFilePath = string.Empty;
        public static string TemperoryFilePath = string.Empty;
        public static string TemperoryFolderPath = string.Empty;
        public static string SourceFileName = string.Empty;
        public static string SourcePath = string.Empty;

        
        public static ProgressStatus goStatusBar = new ProgressStatus();
        
        public enum MRU_KEY { MRU_DATABASES, MRU_TEMPLATES, MRU_SPREADSHEETS, MRU_DI4_DATABASES, MRU_LANGUAGE, MRU_REPORTS, MRU_SPS, MRU_SPO, MRU_DX_LANGUAGE, MRU_WDI,MRU_DX_FREE_FORMAT };

        public enum ValueType
        {
            AbsolueValue,
            RefernceValue
        }

        public enum DefaultFolders
        {
            DATABASE = 1,
            SPREADSHEETS = 2
        }
    }
}
