/*
 * Starts a wizard application for importing spreadsheet data. It exits at once if another process
 * with the same name is running. Otherwise it applies up to three launcher arguments to shared
 * Utility settings, settles the install path and makes sure the bin and temp folders exist. It
 * then builds the main window, registers four wizard steps and runs the message loop. The settings
 * are set before the system file and preferences load, and mdi exists before InsertForms hands it
 * to LoadForms.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.IO;

using GaltaRio.Lib.DI_LibWizForm;

using DX_Import_Free_Format_XLS.Common;

using DX_Import_Free_Format_XLS.Forms;

using System.Xml;
using UtilityComp;


namespace DX_Import_Free_Format_XLS
{
    static class Program
    {
        
        /// <summary>
        /// Shared main window; it is null until Main assigns it just before InsertForms runs.
        /// </summary>
        public static frmMain mdi;

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {

            string[] daArgs = UtilityComp.DevInfo.GetDACommandLineArgs(Environment.CommandLine);
           
            // The count includes the current process, so a value above one means another copy is
            // already open; this copy quits before changing any settings or folders.
            if (Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1)
            {
                Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName);

                // Application is already running.
                Application.ExitThread();
                Application.Exit();
                return;
            }

            // Indexes 0 to 2 are read only when the launcher passed all three values, even empty
            // ones; an empty value keeps the current setting.
            if (daArgs != null && daArgs.Length >= 3)
            {
                if ((daArgs[0]).Length > 0)
                {

                    DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath = daArgs[0];

                }
                if ((daArgs[1]).Length > 0)
                {

                    DX_Import_Free_Format_XLS.Common.Utility.DAApplicationLangauge = daArgs[1];

                }
                if ((daArgs[2]).Length > 0)
                {

                    DX_Import_Free_Format_XLS.Common.Utility.DAAppliationLangCode = daArgs[2];

                }
            }


            try
            {

                // Falls back to a fixed install folder when no path has been set by the arguments
                // or earlier settings.
                if (DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath.Trim().Length == 0)
                {
                    DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath = @"C:\devinfo\DevInfo 5.0 Data Admin";
                }

                // The system file and preferences are loaded only from a folder that exists. If
                // the folder is missing, or any step here throws, the path is cleared to empty.
                if (Directory.Exists(DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath))
                {

                    Common.Utility.LoadSystemFile();

                    Common.Utility.LoadPrefrences();
                }
                else
                {
                    DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath = "";
                }


            }
            catch (Exception)
            {
                DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath = "";
            }

            // If the install path was cleared above, this resolves to a relative "/bin" path; the
            // temp folder is created here as well because it is expected to live under bin.
            if (!Directory.Exists(DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath + "/bin"))
            {
                Directory.CreateDirectory(DX_Import_Free_Format_XLS.Common.Utility.DAApplicationPath + "/bin");
                Directory.CreateDirectory(DX_Import_Free_Format_XLS.Common.Utility.ExchangeDefaultTempFolder);
            }


            // This is checked separately because bin may already exist while the temp folder does
            // not.
            if (!Directory.Exists(DX_Import_Free_Format_XLS.Common.Utility.ExchangeDefaultTempFolder))
            {

                Directory.CreateDirectory(DX_Import_Free_Format_XLS.Common.Utility.ExchangeDefaultTempFolder);

            }

            // Created before InsertForms because the wizard steps are loaded into this window.
            mdi = new DX_Import_Free_Format_XLS.Forms.frmMain();

            InsertForms();

            // Runs after every step is registered and just before the message loop starts.
            Common.Utility.CheckTemproryFolder();
            Application.Run(mdi);
            
        }

        /// <summary>
        /// Adds the four wizard steps under their form names, titling each with the language string
        /// for its step key. It then passes the language document and the main window to LoadForms.
        /// </summary>
        public static void InsertForms()
        {
            XmlDocument xmlDoc = DX_Import_Free_Format_XLS.Common.Utility.GetLanguageFile();

            // First Step have to add             
            WizFormsCollection.AddForm("frmSelectFile", Utility.GetLngStringValue(xmlDoc, "DX_FREE_STEP_1"), new DX_Import_Free_Format_XLS.Forms.frmSelectFile());

            //Adding second step            
            WizFormsCollection.AddForm("frmSelectDataBase", Utility.GetLngStringValue(xmlDoc, "DX_FREE_STEP_2"), new DX_Import_Free_Format_XLS.Forms.frmSelectDataBase());

            //Adding third step
            WizFormsCollection.AddForm("frmLinkingStep", Utility.GetLngStringValue(xmlDoc, "DX_FREE_STEP_3"), new DX_Import_Free_Format_XLS.Forms.frmLinkingStep());

            //Adding fourth step...
            WizFormsCollection.AddForm("frmProcess", Utility.GetLngStringValue(xmlDoc, "DX_FREE_STEP_4"), new DX_Import_Free_Format_XLS.Forms.frmProcess());

            // Receives the same language document used for the step titles.
            WizFormsCollection.LoadForms(xmlDoc, mdi);
        }


    }
}
