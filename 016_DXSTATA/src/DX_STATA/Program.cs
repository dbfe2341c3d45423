/*
 * Entry point for the program. It copies the command-line arguments into shared Utility settings
 * and quits if another process with the same name is already running. When the data admin folder
 * exists, it loads the system file and preferences. It then builds the main form, makes sure the
 * bin and temp folders exist, and runs the form.
 */
using System;
using System.Windows.Forms;
using System.Resources;

using DX_STATA.Forms;
using DX_STATA.Classes;
using DX_STATA.Properties;

using UtilityComp;

namespace DX_STATA
{ 
    static class Program
    {
        [STAThread]
        static void Main()
        {
            string[] CommandLine = DevInfo.GetDACommandLineArgs(Environment.CommandLine);

            Utility.gsAppLng = "";
            Utility.gsAppLngCode = "";

            // The count includes the current process, so a result above one means another copy is
            // already open.
            if (System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess().ProcessName).Length > 1)
            {
                Application.ExitThread();
                Application.Exit();
            }

            else
            {
                if (CommandLine.ToString().Length > 0)
                {
                    // Positions 0, 1 and 2 hold the data admin path, the language and the language
                    // code, so the array needs at least three entries.
                    if (CommandLine[0].Length > 0)
                    {
                        Utility.gsDAAppPath = CommandLine[0];
                    }
                    if (CommandLine[1].Length > 0)
                    {
                        Utility.gsAppLng = CommandLine[1];
                    }
                    if (CommandLine[2].Length > 0)
                    {
                        Utility.gsAppLngCode = CommandLine[2];
                    }
                }
                try
                {
                    // An empty path falls back to the default install folder. If that folder is
                    // missing, the path is cleared and preferences are not loaded.
                    if (Utility.gsDAAppPath.Trim().Length == 0)
                    {
                        Utility.gsDAAppPath = @"C:\devinfo\DevInfo 5.0 Data Admin";
                    }
                    if (System.IO.Directory.Exists(Utility.gsDAAppPath))
                    {
                        Utility.LoadSystemFile();
                        Utility.LoadPrefrences();
                    }
                    else
                    {
                        Utility.gsDAAppPath = "";
                    }
                    Utility.goFrmMain = new frmMain();
                    Utility.LoadForms();
                }
                catch (Exception ex)
                {
                    // Any failure while loading clears the path, shows the error and ends Main
                    // without opening a window.
                    Utility.gsDAAppPath = "";
                    MessageBox.Show(ex.Message);
                    return;
                }
                if (!System.IO.Directory.Exists(Utility.gsAppPath + "/bin"))
                {
                    System.IO.Directory.CreateDirectory(Utility.gsAppPath + "/bin");
                    System.IO.Directory.CreateDirectory(Utility.gsTempFldrPath);
                }
                
                // This check covers the case where bin already exists but the temp folder does
                // not.
                if (!System.IO.Directory.Exists(Utility.gsTempFldrPath))
                {
                    System.IO.Directory.CreateDirectory(Utility.gsTempFldrPath);
                }

                Application.Run(Utility.goFrmMain);
            }
        }

    }
}
