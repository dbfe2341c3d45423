using System;
using System.IO;

namespace DX_STATA.Classes.ExceptionHandler
{
    /// <summary>
    /// Keeps the errors that the wizard and its data layer catch: each one is appended, with the
    /// time, to "DX STATA.log" in the temp folder.
    /// </summary>
    public class ExceptionFacade
    {
        public static void LogException(Exception ex)
        {
            try
            {
                File.AppendAllText(Path.Combine(Utility.gsTempFldrPath, Utility.APP_NAME + ".log"),
                    DateTime.Now.ToString("yyyy.MM.dd HH:mm:ss") + " " + ex.ToString() + Environment.NewLine);
            }
            catch (Exception)
            {
            }
        }
    }
}
