/*
 * Main MDI window of the data-capture tool. On load it opens the "frmSelectFile" wizard form
 * through WizFormsCollection, attaches the status bar held in Utility.goStatusBar with file, date
 * and time panels, and maximizes itself. Each activation reads the language file again and
 * relabels the menus, so the menu text follows the language that is current at that moment. A
 * close request is let through only if the user answers Yes to a confirmation. The menu offers
 * Exit, which hands off to Utility.CloseApplication, and About, which fills an AboutForm with
 * application details.
 */
using System;
using System.Xml;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using GaltaRio.Lib.DI_LibWizForm;

using DX_Import_Free_Format_XLS.Common;
using GaltaRio.UC.DI_UCAboutForm;

namespace DX_Import_Free_Format_XLS.Forms
{
    public class frmMain : System.Windows.Forms.Form
    {
        internal System.Windows.Forms.Timer tmrStatusBar;
        internal System.Windows.Forms.MainMenu mnuMenu;
        internal System.Windows.Forms.MenuItem mnuItem1;
        internal System.Windows.Forms.MenuItem mnuExit;
        internal System.Windows.Forms.MenuItem mnuItem3;
        internal System.Windows.Forms.MenuItem mnuAbout;
        internal System.Windows.Forms.SaveFileDialog savetplFile;
        private System.ComponentModel.IContainer components;
        #region InitializeComponent
        public frmMain()
        {
            InitializeComponent();
        }
        #endregion
        #region frmMain_Load
        private void frmMain_Load(object sender, System.EventArgs e)
        {
            // The wizard form is looked up by its name string, so this text must match the name
            // under which that form is known to WizFormsCollection.
            WizFormsCollection.ShowForm("frmSelectFile");
            InitializeStatusBar();
            this.Refresh();
            this.WindowState = FormWindowState.Maximized;
        }
        #endregion

        #region frmMain_FormClosing
        private void frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            
            DI5_MessageBox.frmMessage.Msg_Buttons dr = DI5_MessageBox.frmMessage.Msg_Buttons.Yes;
            dr = DIMessageBox.ShowMsg(DIMessageBox.DIMessage.CONFIRM_TO_EXIT, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo);
            // Only a Yes answer lets the close go ahead. Any other answer sets e.Cancel, and the
            // window stays open.
            if (dr == DI5_MessageBox.frmMessage.Msg_Buttons.Yes)
            {
                return;
            }
            e.Cancel = true;
        }

        #endregion

        #region mnuAbout_Click
        private void mnuAbout_Click(object sender, System.EventArgs e)
        {
            AboutForm oAboutForm = new AboutForm();
            oAboutForm.ProductVersion = Application.ProductVersion;
            // ApplicaitonName is the property name as AboutForm spells it.
            oAboutForm.ApplicaitonName = "DX XLS Data Capture";
            oAboutForm.ApplicationPath = Utility.Applicationpath;
            oAboutForm.ApplicationVersion = "5.0";
            // The da.xml path is built by appending "/da.xml", with a forward slash, to
            // DAApplicationPath.
            oAboutForm.DAXmlFilePath = Utility.DAApplicationPath + "/da.xml";
            oAboutForm.XmlLanguageFile = Utility.GetLanguageFile();
            oAboutForm.ShowDialog();
        }

        #endregion

        #region mnuExit_Click
        private void mnuExit_Click(object sender, System.EventArgs e)
        {
            Utility.CloseApplication(true);
        }

        #endregion

        #region InitializeStatusBar
        /// <summary>
        /// The file panel springs to take whatever width is left over, and the date and time panels
        /// are fixed at 80 pixels each. Panels are cleared before the three are added, so
        /// goStatusBar ends up with exactly these three.
        /// </summary>
        private void InitializeStatusBar()
        {

            System.Windows.Forms.StatusBarPanel oFile = new System.Windows.Forms.StatusBarPanel();
            System.Windows.Forms.StatusBarPanel oDate = new System.Windows.Forms.StatusBarPanel();
            System.Windows.Forms.StatusBarPanel oTime = new System.Windows.Forms.StatusBarPanel();

            oFile.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
            // The date is joined without padding and then parsed and formatted again, so that
            // month and day get two digits. For example, 2024, 3 and 7 become "2024.3.7" and then
            // "2024.03.07".
            oDate.Text = Convert.ToDateTime(DateTime.Now.Year.ToString() + "." + DateTime.Now.Month.ToString() + "." + DateTime.Now.Day.ToString()).ToString("yyyy.MM.dd");
            oDate.Alignment = HorizontalAlignment.Center;
            oDate.Width = 80;
            // No padding is applied here, so 9 hours and 5 minutes show as "9:5".
            oTime.Text = DateTime.Now.Hour.ToString() + ":" + DateTime.Now.Minute.ToString();
            oTime.Alignment = HorizontalAlignment.Center;
            oTime.Width = 80;
            // The timer ticks every 1000 ms.
            tmrStatusBar.Interval = 1000;
            tmrStatusBar.Start();
            Utility.goStatusBar.Panels.Clear();
            Utility.goStatusBar.Panels.Add(oFile);
            Utility.goStatusBar.Panels.Add(oDate);
            Utility.goStatusBar.Panels.Add(oTime);
            Utility.goStatusBar.ShowPanels = true;
            // The progress value is reset to 0 and the bar is hidden, so it starts empty and out
            // of sight.
            Utility.goStatusBar.prp_SetProgressBar = 0;
            Utility.goStatusBar.mProgressBar.Visible = false;
            this.Controls.Add(Utility.goStatusBar);

        }
        #endregion

        #region tmrStatusBar_Tick
        private void tmrStatusBar_Tick(object sender, System.EventArgs e)
        {
        }

        #endregion

        #region frmMain_Activated
        /// <summary>
        /// Activated fires every time the window regains focus, so the language file is reloaded
        /// and every menu caption is set again. The title is a fixed string and is not localized.
        /// </summary>
        private void frmMain_Activated(object sender, System.EventArgs e)
        {
            XmlDocument xn = Utility.GetLanguageFile();
            this.Text = "DX XLS Data Capture";
            mnuAbout.Text = Utility.GetLngStringValue(xn, "ABOUT");
            mnuExit.Text = Utility.GetLngStringValue(xn, "EXIT");
            mnuItem1.Text = Utility.GetLngStringValue(xn, "FILE");
            mnuItem3.Text = Utility.GetLngStringValue(xn, "HELP");
        }
        #endregion

        #region Dispose
        /// <summary>
        /// The timer and the main menu were created inside components, so disposing the container
        /// releases both.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #endregion
        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.tmrStatusBar = new System.Windows.Forms.Timer(this.components);
            this.mnuMenu = new System.Windows.Forms.MainMenu(this.components);
            this.mnuItem1 = new System.Windows.Forms.MenuItem();
            this.mnuExit = new System.Windows.Forms.MenuItem();
            this.mnuItem3 = new System.Windows.Forms.MenuItem();
            this.mnuAbout = new System.Windows.Forms.MenuItem();
            this.savetplFile = new System.Windows.Forms.SaveFileDialog();
            this.SuspendLayout();
            // 
            // tmrStatusBar
            // 
            this.tmrStatusBar.Tick += new System.EventHandler(this.tmrStatusBar_Tick);
            // 
            // mnuMenu
            // 
            this.mnuMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuItem1,
            this.mnuItem3});
            // 
            // mnuItem1
            // 
            this.mnuItem1.Index = 0;
            this.mnuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuExit});
            this.mnuItem1.Text = "&File";
            // 
            // mnuExit
            // 
            this.mnuExit.Index = 0;
            this.mnuExit.Text = "E&xit";
            this.mnuExit.Click += new System.EventHandler(this.mnuExit_Click);
            // 
            // mnuItem3
            // 
            this.mnuItem3.Index = 1;
            this.mnuItem3.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuAbout});
            this.mnuItem3.Text = "&Help";
            // 
            // mnuAbout
            // 
            this.mnuAbout.Index = 0;
            this.mnuAbout.Text = "About";
            this.mnuAbout.Click += new System.EventHandler(this.mnuAbout_Click);
            // 
            // savetplFile
            // 
            this.savetplFile.FileName = "savetplFile";
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(543, 400);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.IsMdiContainer = true;
            this.Menu = this.mnuMenu;
            this.Name = "frmMain";

            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Text = "frmMain";
            this.Activated += new System.EventHandler(this.frmMain_Activated);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
