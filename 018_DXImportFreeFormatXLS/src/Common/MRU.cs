/*
 * Keeps up to four recently used paths for each category in a preferences XML file, read through
 * DI5_IniFileReader, and shows them in a ComboBox. Each category maps to a section whose entries
 * are mru1 to mru4, with mru1 the newest. SetMRU reorders and saves the list, then can refill the
 * combo by calling GetMRU with the same choice of preference file. GetMRU also blanks and saves
 * entries that no longer name an existing folder. When the preference file is absent, both methods
 * return without touching the file or the combo.
 */
using System;
using System.Windows.Forms;
using System.IO;
using DI5_INIFile;

namespace DX_Import_Free_Format_XLS.Common
{
    class MRU
    {
        /// <summary>
        /// Maps a category to its section name; categories with no branch here, such as
        /// MRU_DX_LANGUAGE and MRU_WDI, get an empty section name.
        /// </summary>
        private static string findMRUString(Utility.MRU_KEY eMruKey)
        {
            string sRetMRU = "";
            if (eMruKey == Utility.MRU_KEY.MRU_DATABASES)
            {
                sRetMRU = "mru_databases";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_DI4_DATABASES)
            {
                sRetMRU = "mru_di4_databases";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_LANGUAGE)
            {
                sRetMRU = "mru_language";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_REPORTS)
            {
                sRetMRU = "mru_reports";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_SPREADSHEETS)
            {
                sRetMRU = "mru_spreadsheets";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_TEMPLATES)
            {
                sRetMRU = "mru_templates";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_SPS)
            {
                sRetMRU = "mru_spss_sps";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_SPO)
            {
                sRetMRU = "mru_spss_spo";
            }
            else if (eMruKey == Utility.MRU_KEY.MRU_DX_FREE_FORMAT)
            {
                sRetMRU = "mru_xls_free";
            }
            return sRetMRU;
        }
        /// <summary>
        /// The incoming path argument is ignored and overwritten: true picks DX_Pref.xml under the
        /// startup folder's bin, false picks pref.xml under DAApplicationPath's bin.
        /// </summary>
        private static string ParseFileName(bool bUseExchangePrefFile, string sPrefFilenameWpath)
        {
            if (bUseExchangePrefFile == true)
                sPrefFilenameWpath = string.Format("{0}/{1}", Utility.Applicationpath + "/bin", "DX_Pref.xml");
            else
                sPrefFilenameWpath = string.Format("{0}/bin/{1}", Utility.DAApplicationPath, "pref.xml");


            return sPrefFilenameWpath;
        }

        /// <summary>
        /// Fills the combo in slot order, mru1 to mru4, only with entries that are existing
        /// directories. The combo is cleared only after the file is known to exist, so a missing
        /// file leaves the old items in place.
        /// </summary>
        public static void GetMRU(Utility.MRU_KEY eMruKey, ref System.Windows.Forms.ComboBox oCtrl, bool bUseExchangePrefFile)
        {

            string sKey = findMRUString(eMruKey);
            int i;
            DI5_INIFile.DI5_IniFileReader oPref;

            string gcPrefFileWpath = "";

            gcPrefFileWpath = ParseFileName(bUseExchangePrefFile, gcPrefFileWpath);


            if (File.Exists(gcPrefFileWpath) == false)
            {
                return;
            }
            oPref = new DI5_IniFileReader(gcPrefFileWpath);
            oCtrl.Items.Clear();
            try
            {
                for (i = 1; i <= 4; i++)
                {
                    if (oPref.GetIniValue(sKey, "mru" + i).Length > 0)
                    {
                        if (Directory.Exists(oPref.GetIniValue(sKey, "mru" + i)) == true)
                        {
                            oCtrl.Items.Add(oPref.GetIniValue(sKey, "mru" + i));
                        }
                        else
                        {
                            // A stale entry is blanked and the file saved at once, so later reads
                            // skip it as well.
                            oPref.SetIniValue(sKey, "mru" + i, "");
                            oPref.OutputFilename = gcPrefFileWpath;
                            oPref.Save();
                        }
                    }
                }
            }
            catch (Exception) { }

            oPref = null;
            // If no entry survived, the combo text is left as it was.
            if (oCtrl.Items.Count > 0)
            {
                oCtrl.Text = oCtrl.Items[0].ToString();
            }
        }

        /// <summary>
        /// Uses the exchange preference file (DX_Pref.xml) and always refills the combo.
        /// </summary>
        public static void SetMRU(Utility.MRU_KEY eMruKey, string sPath, ref System.Windows.Forms.ComboBox oCtrl)
        {
            SetMRU(eMruKey, sPath, ref oCtrl, true, true);
        }

        /// <summary>
        /// Uses pref.xml under DAApplicationPath; bSetvalue decides whether the combo is refilled.
        /// </summary>
        public static void SetMRU(Utility.MRU_KEY eMruKey, string sPath, ref System.Windows.Forms.ComboBox oCtrl, bool bSetvalue)
        {
            SetMRU(eMruKey, sPath, ref oCtrl, bSetvalue, false);
        }

        public static void SetMRU(Utility.MRU_KEY eMruKey, string sPath, ref System.Windows.Forms.ComboBox oCtrl, bool bSetvalue, bool bUseExchangePrefFile)
        {
            int i;
            string sKey = findMRUString(eMruKey);
            bool bExists = false;
            DI5_INIFile.DI5_IniFileReader oPref;
            string gcPrefFileWpath = "";

            gcPrefFileWpath = ParseFileName(bUseExchangePrefFile, gcPrefFileWpath);

            if (File.Exists(gcPrefFileWpath) == false)
            {
                return;
            }
            oPref = new DI5_IniFileReader(gcPrefFileWpath);
            try
            {
                // The match ignores case, so "C:\Data" and "c:\data" count as the same entry.
                for (i = 1; i <= 4; i++)
                {
                    if (oPref.GetIniValue(sKey, "mru" + i).ToString().Length > 0 && oPref.GetIniValue(sKey, "mru" + i).ToUpper() == sPath.ToUpper())
                    {
                        bExists = true;
                        break;
                    }
                }
            }
            catch (Exception)
            {
            }
            ;
            // Any exception here is swallowed; if it comes before Save, the file stays as it was
            // and the combo is not refreshed.
            try
            {
                if (!bExists)
                {
                    // For a new path, slots shift down by one and mru4 is lost: for A,B,C,D,
                    // adding E gives E,A,B,C.
                    for (i = 4; i >= 2; i--)
                    {
                        oPref.SetIniValue(sKey, "mru" + i, oPref.GetIniValue(sKey, "mru" + (i - 1)));
                    }
                    oPref.SetIniValue(sKey, "mru1", sPath);
                }
                else
                {
                    // An existing path swaps places with mru1 rather than shifting the others: for
                    // A,B,C,D, choosing C gives C,B,A,D.
                    for (i = 1; i <= 4; i++)
                    {
                        if (oPref.GetIniValue(sKey, "mru" + i).Length > 0 && oPref.GetIniValue(sKey, "mru" + i).ToUpper() == sPath.ToUpper())
                        {
                            string tempmru = oPref.GetIniValue(sKey, "mru" + 1);
                            oPref.SetIniValue(sKey, "mru1", sPath);
                            oPref.SetIniValue(sKey, "mru" + i, tempmru);
                            break;
                        }
                    }
                }
                oPref.OutputFilename = gcPrefFileWpath;
                oPref.Save();
                // Refilling rereads the file just saved, which also prunes entries that are not
                // existing folders.
                if (bSetvalue)
                {
                    GetMRU(eMruKey, ref oCtrl, bUseExchangePrefFile);
                }
            }
            catch (Exception)
            {
            }

            oPref = null;
        }
    }
}
