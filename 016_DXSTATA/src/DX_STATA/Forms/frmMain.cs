/*
 * Main window of the wizard. Its constructor sets right-to-left layout before the steps are built.
 * On load it sets its title, builds the shared status bar and displays the first wizard step. Menu
 * captions are re-read from the language file each time the window is activated.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using DX_STATA.Classes;

namespace DX_STATA.Forms
{
    /// <summary>
    /// Main MDI window: hosts the wizard steps that Utility.LoadForms docks into it, carries the
    /// shared status bar (Utility.goStatusBar) and shows the first step on load.
    /// </summary>
    public class frmMain : System.Windows.Forms.Form
    {
        internal System.Windows.Forms.MainMenu mnuMenu;
        internal System.Windows.Forms.MenuItem mnuHelp;
        internal System.Windows.Forms.MenuItem mnuAbout;

        public frmMain()
        {
            InitializeComponent();
            // The steps read Utility.RTL when LoadForms builds them, right after this window.
            Utility.SetRTL();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            this.Text = Utility.APP_NAME;
            InitializeStatusBar();
            // The first entry of the forms array names the step shown at start-up.
            Utility.FindAndDisplayThisAppForm(Utility.gsFormsNameArray[0, 0]);
        }

        private void frmMain_Activated(object sender, EventArgs e)
        {
            // Read on every activation rather than once, so the Help and About captions follow the
            // language file as it is at that moment.
            XmlDocument oLangXML = Utility.GetLngFileWithPath();
            mnuHelp.Text = Utility.GetLngStringValue(oLangXML, "HELP");
            mnuAbout.Text = Utility.GetLngStringValue(oLangXML, "ABOUT");
        }

        private void mnuAbout_Click(object sender, EventArgs e)
        {
            frmAbout oAbout = new frmAbout();
            oAbout.ShowDialog();
        }

        /// <summary>
        /// File, date and time panels; the progress bar is drawn over the file panel (Panels[0])
        /// and stays hidden until an import runs.
        /// </summary>
        private void InitializeStatusBar()
        {
            StatusBarPanel oFile = new StatusBarPanel();
            StatusBarPanel oDate = new StatusBarPanel();
            StatusBarPanel oTime = new StatusBarPanel();

            oFile.AutoSize = StatusBarPanelAutoSize.Spring;
            // Date and time are stamped once, when the bar is built, and are not refreshed
            // afterwards.
            oDate.Text = DateTime.Now.ToString("yyyy.MM.dd");
            oDate.Alignment = HorizontalAlignment.Center;
            oDate.Width = 80;
            oTime.Text = DateTime.Now.ToString("HH:mm");
            oTime.Alignment = HorizontalAlignment.Center;
            oTime.Width = 80;
            // Clearing first keeps a repeated call from adding a second set of panels.
            Utility.goStatusBar.Panels.Clear();
            Utility.goStatusBar.Panels.Add(oFile);
            Utility.goStatusBar.Panels.Add(oDate);
            Utility.goStatusBar.Panels.Add(oTime);
            Utility.goStatusBar.ShowPanels = true;
            Utility.goStatusBar.prp_SetProgressBar = 0;
            Utility.goStatusBar.mProgressBar.Visible = false;
            // The status bar is a shared object; adding it to this form's controls is what shows
            // it in the main window.
            this.Controls.Add(Utility.goStatusBar);
        }

        private void InitializeComponent()
        {
            this.mnuMenu = new System.Windows.Forms.MainMenu();
            this.mnuHelp = new System.Windows.Forms.MenuItem();
            this.mnuAbout = new System.Windows.Forms.MenuItem();
            this.SuspendLayout();
            this.mnuMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] { this.mnuHelp });
            this.mnuHelp.Index = 0;
            this.mnuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] { this.mnuAbout });
            this.mnuHelp.Text = "&Help";
            this.mnuAbout.Index = 0;
            this.mnuAbout.Text = "About";
            this.mnuAbout.Click += new System.EventHandler(this.mnuAbout_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 700);
            this.IsMdiContainer = true;
            this.Menu = this.mnuMenu;
            this.Name = "frmMain";
            this.Text = "DX STATA";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Activated += new System.EventHandler(this.frmMain_Activated);
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.ResumeLayout(false);
        }
    }
}
