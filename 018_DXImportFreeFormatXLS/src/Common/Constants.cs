/*
 * Collects application-wide constants: the title used on message boxes, settings file names, the
 * default language code, DI Link sheet and element names, and the dollar sign of absolute cell
 * addresses. Having no access modifier, the class is internal to its assembly.
 */
namespace DX_Import_Free_Format_XLS.Common
{
    class Constants
    {

        #region General Constants

        /// <summary>
        /// Name of the application in the title bar of the forms.
        /// </summary>
        public const string ApplicationName = "DX XLS Data Capture";

        #endregion
        
        #region File Name constants

        public const string DA_APP_SYS_FILE = "da.xml";

        public const string DA_APP_PREF_FILE = "pref.xml";

        public const string DX_APP_PREF_File = "DX_Pref.xml";

        #endregion

        #region Prefference Variables Names

        public const string DT_DEF_LNG_CODE = "en";

        #endregion

        #region Others
        public const string DILinkSheetName = "DI LINK";

        public const int DefaultAreaParentNid = -1;

        /// <summary>
        /// Uses the file dialog filter form: description, a bar, then the pattern.
        /// </summary>
        public const string FilterMDB = "Microsoft Access(*.mdb)|*.mdb";

        public const string FileExtensionMDB = ".mdb";
        #endregion

        #region DI Link Sheet

        public const string Indicator = "Indicator";

        public const string Unit = "Unit";

        public const string SubgroupVal = "Subgroup";

        public const string Time = "Time";

        public const string Area = "Area";

        public const string Source = "Source";

        /// <summary>
        /// DataSource strips or inserts this to switch cell addresses between the "$B$7" and "B7"
        /// forms.
        /// </summary>
        public const string Dollar = "$";

        #endregion
    }
}
