using System;
using System.IO;
using DX_Import_Free_Format_XLS.Common;

namespace DX_Import_Free_Format_XLS.ExceptionHandler
{
    /// <summary>
    /// Errors that the wizard and its data layer catch: LogException appends each one, with the
    /// time, to "DX XLS Data Capture.log" in the bin folder beside the program; ShowMessage
    /// shows it in the application-error box.
    /// </summary>
    public class ExceptionFacade
    {
        public static void LogException(Exception ex)
        {
            try
            {
                File.AppendAllText(Path.Combine(Path.Combine(Utility.Applicationpath, "bin"), Constants.ApplicationName + ".log"),
                    DateTime.Now.ToString("yyyy.MM.dd HH:mm:ss") + " " + ex.ToString() + Environment.NewLine);
            }
            catch (Exception)
            {
            }
        }

        public static void ShowMessage(Exception ex)
        {
            LogException(ex);
            DIMessageBox.ShowErrorMessage(ex);
        }
    }
}
