using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DX_STATA.Classes;
using DX_STATA.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace DX_STATA.Tests
{
    /// <summary>
    /// The tool laid out as installed in a temporary folder (exe folder with bin/, the data-admin
    /// folder, a folder with the Stata file), started the way Program.Main starts it.
    /// </summary>
    internal static class TestSupport
    {
        public static string OutputPath
        {
            get { return AppDomain.CurrentDomain.BaseDirectory; }
        }

        public static string Root;
        public static string SourceFolder;

        /// <summary>
        /// Points Utility at a fresh layout whose DX_Pref.xml lists the source folder in
        /// [mru_stata], then runs Program.Main's start and shows the main window (step 1).
        /// </summary>
        public static void StartProgram()
        {
            Root = Path.Combine(Path.GetTempPath(), "dx016_" + Guid.NewGuid().ToString("N"));
            SourceFolder = Path.Combine(Root, "source");
            CopyFolder(Path.Combine(OutputPath, "bin"), Path.Combine(Root, "bin"));
            CopyFolder(Path.Combine(OutputPath, "dataadmin"), Path.Combine(Root, "dataadmin"));
            CopyFolder(Path.Combine(OutputPath, "data"), SourceFolder);
            DI5_INIFile.DI5_IniFileReader oPref = new DI5_INIFile.DI5_IniFileReader(Path.Combine(Root, "bin/DX_Pref.xml"));
            oPref.SetIniValue("mru_stata", "mru1", SourceFolder);
            oPref.Save();

            Utility.gsAppPath = Root;
            Utility.gsTempFldrPath = Root + "/bin/temp/";
            Utility.gsDefaultDbFileName = Root + "/bin/template/New Template.tpl";
            Utility.gsDAAppPath = Path.Combine(Root, "dataadmin");
            Utility.gsSourceFileName = string.Empty;
            Utility.gsLastSelectedFile = string.Empty;
            Utility.gbFileChanged = false;
            Utility.giCurrentFormIndex = 0;
            Utility.goStatusBar = new DX_Import_Free_Format_XLS.Common.ProgressStatus();

            Utility.LoadSystemFile();
            Utility.LoadPrefrences();
            Utility.goFrmMain = new frmMain();
            Utility.LoadForms();
            Directory.CreateDirectory(Utility.gsTempFldrPath);
            Utility.goFrmMain.Show();
            Pump();
        }

        public static void StopProgram()
        {
            foreach (Form oForm in Application.OpenForms.Cast<Form>().ToList())
            {
                oForm.Hide();
            }
            try
            {
                Directory.Delete(Root, true);
            }
            catch (IOException)
            {
            }
        }

        public static frmSelectSourceFile Step1
        {
            get { return (frmSelectSourceFile)Utility.goFormsArray[0]; }
        }

        public static frmMapping Step2
        {
            get { return (frmMapping)Utility.goFormsArray[1]; }
        }

        /// <summary>Picks the file in step 1 and goes on with Next, which opens step 2.</summary>
        public static void GoToMapping(string sFileName)
        {
            Step1.ucDI5SelectionList.diprop_SetSelectedItems = sFileName;
            ClickButton(Step1.ucDI5NavigationBar, "Next");
            Step2.Activate();
            Pump();
        }

        public static T Ctl<T>(Control oParent, string sName) where T : Control
        {
            return (T)oParent.Controls.Find(sName, true)[0];
        }

        /// <summary>Clicks the button with that caption inside a control such as the navigation bar.</summary>
        public static void ClickButton(Control oParent, string sText)
        {
            AllControls(oParent).OfType<Button>().First(b => b.Text == sText).PerformClick();
            Pump();
        }

        public static IEnumerable<Control> AllControls(Control oParent)
        {
            foreach (Control oChild in oParent.Controls)
            {
                yield return oChild;
                foreach (Control oGrandChild in AllControls(oChild))
                {
                    yield return oGrandChild;
                }
            }
        }

        public static void Pump()
        {
            for (int i = 0; i < 10; i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        private static void CopyFolder(string sFrom, string sTo)
        {
            Directory.CreateDirectory(sTo);
            foreach (string sFile in Directory.GetFiles(sFrom))
            {
                File.Copy(sFile, Path.Combine(sTo, Path.GetFileName(sFile)));
            }
            foreach (string sDir in Directory.GetDirectories(sFrom))
            {
                CopyFolder(sDir, Path.Combine(sTo, Path.GetFileName(sDir)));
            }
        }
    }

    /// <summary>
    /// While it lives, answers the program's message boxes with the named button and hands every
    /// other dialog that opens to its handler (by type name), keeping the message texts.
    /// </summary>
    internal class DialogAnswer : IDisposable
    {
        public readonly List<string> Messages = new List<string>();
        private readonly Timer moTimer = new Timer();
        private readonly string msButton;
        private readonly Dictionary<string, Action<Form>> moHandlers = new Dictionary<string, Action<Form>>();
        private readonly HashSet<Form> moHandled = new HashSet<Form>();

        public DialogAnswer(string sButton)
        {
            msButton = sButton;
            moTimer.Interval = 100;
            moTimer.Tick += Tick;
            moTimer.Start();
        }

        public DialogAnswer On(string sTypeName, Action<Form> oHandler)
        {
            moHandlers[sTypeName] = oHandler;
            return this;
        }

        private void Tick(object sender, EventArgs e)
        {
            foreach (Form oForm in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!oForm.Visible || moHandled.Contains(oForm))
                {
                    continue;
                }
                if (oForm is DI5_MessageBox.frmMessage)
                {
                    moHandled.Add(oForm);
                    Messages.Add(TestSupport.AllControls(oForm).OfType<TextBox>().First().Text);
                    // A box without that button is closed, so that an unexpected question fails the test
                    // instead of waiting for an answer.
                    Control[] oButtons = oForm.Controls.Find("btn" + msButton, true);
                    if (oButtons.Length > 0)
                    {
                        ((Button)oButtons[0]).PerformClick();
                    }
                    else
                    {
                        oForm.Close();
                    }
                }
                else if (moHandlers.ContainsKey(oForm.GetType().Name))
                {
                    moHandled.Add(oForm);
                    moHandlers[oForm.GetType().Name](oForm);
                }
            }
        }

        public void Dispose()
        {
            moTimer.Stop();
            moTimer.Dispose();
        }
    }
}
