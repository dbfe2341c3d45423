/*
 * Shows localized message boxes through the DI5_MessageBox form. Each ShowMsg overload and
 * ShowErrorMessage forwards to the five-argument ShowMsg, filling in icon, buttons, language flag
 * and exception. That method picks the text, reads button captions from the language file given by
 * Utility.GetLanguageFile, shows the form and returns the pressed button.
 */
using DI5_MessageBox;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;


namespace DX_Import_Free_Format_XLS.Common
{
    public class DIMessageBox
    {
        /// <summary>
        /// Shows an exception with its stack trace, an OK button and the support option; ex must
        /// not be null, since its fields are read.
        /// </summary>
        public static void ShowErrorMessage(System.Exception ex)
        {
            DIMessageBox.ShowMsg(DIMessageBox.DIMessage.APPLICATION_ERROR, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, false, ex);
        }


        /// <summary>
        /// Defaults to an error icon, an OK button and language-based text.
        /// </summary>
        public static frmMessage.Msg_Buttons ShowMsg(DIMessage geMessageStrings)
        {
            return ShowMsg(geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, true, null);
        }

        /// <summary>
        /// With only an icon given, the buttons default to OK and Cancel, unlike the one-argument
        /// form.
        /// </summary>
        public static frmMessage.Msg_Buttons ShowMsg(DIMessage geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType)
        {
            return ShowMsg(geMessageStrings, eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType.OKCancel, true, null);
        }

        public static frmMessage.Msg_Buttons ShowMsg(DIMessage geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType)
        {
            return ShowMsg(geMessageStrings, eIconType, eButtonType, true, null);
        }


        public static frmMessage.Msg_Buttons ShowMsg(DIMessage geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType, bool bLngBased)
        {
            return ShowMsg(geMessageStrings, eIconType, eButtonType, bLngBased, null);
        }

        public static frmMessage.Msg_Buttons ShowMsg(DIMessage geMessageStrings, DI5_MessageBox.frmMessage.Msg_IconType eIconType, DI5_MessageBox.frmMessage.Msg_ButtonType eButtonType, bool bLngBased, System.Exception ex)
        {
            frmMessage.Msg_Buttons geReturn;
            
            DI5_MessageBox.frmMessage frmTmpMsg = new DI5_MessageBox.frmMessage();
            string sMsg;
            bool bSupport = false;
            string strEmail = "";

            XmlDocument XmlDoc = Utility.GetLanguageFile();

            // Sets the caption of the message box
            frmTmpMsg.Text = Constants.ApplicationName;

            // The outer condition holds for non-language messages and for APPLICATION_ERROR.
            // Inside it, APPLICATION_ERROR gets the exception text and support details, while any
            // other message shows its enum name, such as "SELECT_FILE". Otherwise the text is read
            // from the language file under "MSG_" plus the number, so SELECT_FILE reads "MSG_33".
            if (!bLngBased || geMessageStrings == DIMessage.APPLICATION_ERROR)
                if (geMessageStrings == DIMessage.APPLICATION_ERROR)
                {
                    // Needs a non-null ex; Source, Message and StackTrace are joined with carriage
                    // returns.
                    sMsg = ex.Source + "\r" + ex.Message + "\r" + ex.StackTrace;
                    bSupport = true;
                    // bSupport and the EMAIL entry reach the form only in this branch; other
                    // messages pass false and an empty string.
                    strEmail = Utility.GetLngStringValue(XmlDoc, "EMAIL");
                }
                else
                    sMsg = geMessageStrings.ToString();
            else
                sMsg = Utility.GetLngStringValue(XmlDoc, "MSG_" + (int)geMessageStrings);


            // Shows the Message
            geReturn = frmTmpMsg.dimet_ShowMessageBox(
                                                    sMsg,
                                                    eIconType,
                                                    eButtonType,
                                                    "Arial", 8,
                                                    FontStyle.Regular,
                                                    true,
                                                    Utility.GetLngStringValue(XmlDoc, "OK"),
                                                    Utility.GetLngStringValue(XmlDoc, "CANCEL"),
                                                    Utility.GetLngStringValue(XmlDoc, "APPLY"),
                                                    Utility.GetLngStringValue(XmlDoc, "DONE"),
                                                    Utility.GetLngStringValue(XmlDoc, "YES"),
                                                    Utility.GetLngStringValue(XmlDoc, "NO"),
                                                    Utility.GetLngStringValue(XmlDoc, "RETRY"),
                                                    strEmail,
                                                    Utility.GetLngStringValue(XmlDoc, "YES_TO_ALL"), bSupport);


            // The form is disposed after dimet_ShowMessageBox has returned its result.
            frmTmpMsg.Dispose();
            frmTmpMsg = null;

            return geReturn;
        }

        /// <summary>
        /// The numbers form the language-file keys ("MSG_" plus the value), so renumbering a member
        /// changes which text it shows. APPLICATION_ERROR, with value -1, is never looked up that
        /// way because it always takes the exception branch.
        /// </summary>
        public enum DIMessage
        {
            APPLICATION_ERROR = -1,

            /// <summary>
            /// Confirmation to exit
            /// </summary>
            CONFIRM_TO_EXIT = 1,

            CONFIRM_TO_DELETE = 2,
            
            /// <summary>
            /// Required Entry already exists
            /// </summary>
            ENTRY_ALREADY_EXISTS = 3,

            INVALID_FILE_FORMAT = 4,

            /// <summary>
            /// No records found in database
            /// </summary>
            NO_RECORDS_FOUND = 5,

            SELECT_DATABASE = 6,

            /// <summary>
            /// Try Again later
            /// </summary>
            CONNECTION_FAILED = 7,

            /// <summary>
            /// Specifed database is now open, all ready to create an indicator
            /// </summary>
            CONNECTION_SUCCESS = 8,

            SELECT_ROWS = 9,

            ENTER_FILENAME = 10,

            /// <summary>
            /// When you change the Language
            /// </summary>
            RESTART_APPLICATION = 11,

            /// <summary>
            /// When a required field is not filled in
            /// </summary>
            ENTRY_CANNOT_BE_BLANK = 12,

            INVALID_VALUE = 13,

            OVERWRITE = 14,

            SAVEFILE = 15,

            SELECT_LANGUAGE = 16,

            INVALID_FILE_SELECTION = 17,

            INVALID_SELECTIONS = 18,

            OVERWRITE_DESTINATION_FILE = 19,

            DATABASE_TRANSFORMED_SUCESSFULLY = 20,

            FILE_ALREADY_EXISTS_WANTTO_OVERWRITE = 21,

            SELECT_WHERE_DATA_EXISTS = 22,

            LANGUAGE_FILE_NOT_FOUND = 23,

            INVALID_USER = 24,

            REGISTRY_UPDATED = 25,

            SELECT_INDICATOR = 26,

            SELECT_TIME = 27,

            SELECT_AREA = 28,

            SELECT_SOURCE = 29,

            PATH_NOT_FOUND = 30,

            CREATE_DATABASE = 31,

            REVIEW_MAPPINGS = 32,

            SELECT_FILE = 33,
        }
    }
}
