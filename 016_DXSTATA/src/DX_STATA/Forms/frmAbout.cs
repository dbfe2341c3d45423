/*
 * Shows an About dialog. At load it fills the labels and text boxes with the application name, a
 * version line, a build stamp taken from the executable's last-write time, and fixed disclaimer
 * and acknowledgement text. The version link reads a site entry from a da.xml file and starts it.
 * The System Info button looks up MSInfo's location under HKEY_LOCAL_MACHINE and launches it, and
 * the OK button closes the form.
 */
using System;
using System.IO;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DX_STATA.Classes;
using DI5_INIFile;

namespace DX_STATA.Forms
{
  /// <summary>
  /// Summary description for frmAbout.
  /// </summary>
  public class frmAbout : System.Windows.Forms.Form
  {
    #region Variables
    internal System.Windows.Forms.PictureBox picDI5Logo;
    /// <summary>
    /// The "#" texts that InitializeComponent gives the labels and the two text boxes are
    /// placeholders; applyLanguageSettings and frmAbout_Load replace them at load.
    /// </summary>
    internal System.Windows.Forms.LinkLabel lblAppVersion;
    internal System.Windows.Forms.TextBox txtAcknowledgenment;
    internal System.Windows.Forms.TextBox txtDisclaimer;
    internal System.Windows.Forms.Label lblAppCompileTimeDate;
    internal System.Windows.Forms.Label lblAppName;
    internal System.Windows.Forms.Button btnSysInfo;
    internal System.Windows.Forms.Button btnOk;
    internal System.Windows.Forms.Panel pnl1;
    internal System.Windows.Forms.Panel pnl2;
    /// <summary>
    /// Created hidden and given no image in InitializeComponent.
    /// </summary>
    internal System.Windows.Forms.PictureBox picAppIcon;
    private System.ComponentModel.IContainer components = null;
    #endregion

    #region Constructor and Destructor
    public frmAbout()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
    }
    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
      if(disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    #endregion

    #region Windows Form Designer generated code
    /// <summary>
    /// pnl1 and pnl2 are 1-pixel-high strips at y 216 and 217, dark gray over gainsboro, which form
    /// a two-tone divider above the buttons. ControlBox is false, so the title bar has no close
    /// box, and btnOk's Close call is the on-screen way out.
    /// </summary>
    private void InitializeComponent()
    {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAbout));
      this.picDI5Logo = new System.Windows.Forms.PictureBox();
      this.lblAppVersion = new System.Windows.Forms.LinkLabel();
      this.txtAcknowledgenment = new System.Windows.Forms.TextBox();
      this.txtDisclaimer = new System.Windows.Forms.TextBox();
      this.lblAppCompileTimeDate = new System.Windows.Forms.Label();
      this.lblAppName = new System.Windows.Forms.Label();
      this.btnSysInfo = new System.Windows.Forms.Button();
      this.btnOk = new System.Windows.Forms.Button();
      this.pnl1 = new System.Windows.Forms.Panel();
      this.pnl2 = new System.Windows.Forms.Panel();
      this.picAppIcon = new System.Windows.Forms.PictureBox();
      ((System.ComponentModel.ISupportInitialize)(this.picDI5Logo)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.picAppIcon)).BeginInit();
      this.SuspendLayout();
      // 
      // picDI5Logo
      // 
      this.picDI5Logo.Image = ((System.Drawing.Image)(resources.GetObject("picDI5Logo.Image")));
      this.picDI5Logo.Location = new System.Drawing.Point(11, 167);
      this.picDI5Logo.Name = "picDI5Logo";
      this.picDI5Logo.Size = new System.Drawing.Size(31, 31);
      this.picDI5Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
      this.picDI5Logo.TabIndex = 25;
      this.picDI5Logo.TabStop = false;
      // 
      // lblAppVersion
      // 
      this.lblAppVersion.AutoSize = true;
      this.lblAppVersion.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
      this.lblAppVersion.Location = new System.Drawing.Point(11, 35);
      this.lblAppVersion.Name = "lblAppVersion";
      this.lblAppVersion.Size = new System.Drawing.Size(74, 13);
      this.lblAppVersion.TabIndex = 24;
      this.lblAppVersion.TabStop = true;
      this.lblAppVersion.Text = "# App Version";
      this.lblAppVersion.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblAppVersion_LinkClicked);
      // 
      // txtAcknowledgenment
      // 
      this.txtAcknowledgenment.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
      this.txtAcknowledgenment.BackColor = System.Drawing.Color.White;
      this.txtAcknowledgenment.Location = new System.Drawing.Point(61, 167);
      this.txtAcknowledgenment.Multiline = true;
      this.txtAcknowledgenment.Name = "txtAcknowledgenment";
      this.txtAcknowledgenment.ReadOnly = true;
      this.txtAcknowledgenment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
      this.txtAcknowledgenment.Size = new System.Drawing.Size(304, 40);
      this.txtAcknowledgenment.TabIndex = 22;
      this.txtAcknowledgenment.TabStop = false;
      this.txtAcknowledgenment.Text = "# Acknowledgement";
      // 
      // txtDisclaimer
      // 
      this.txtDisclaimer.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
      this.txtDisclaimer.BackColor = System.Drawing.Color.White;
      this.txtDisclaimer.Location = new System.Drawing.Point(11, 83);
      this.txtDisclaimer.Multiline = true;
      this.txtDisclaimer.Name = "txtDisclaimer";
      this.txtDisclaimer.ReadOnly = true;
      this.txtDisclaimer.ScrollBars = System.Windows.Forms.ScrollBars.Both;
      this.txtDisclaimer.Size = new System.Drawing.Size(359, 64);
      this.txtDisclaimer.TabIndex = 20;
      this.txtDisclaimer.TabStop = false;
      this.txtDisclaimer.Text = "#Disclaimer";
      // 
      // lblAppCompileTimeDate
      // 
      this.lblAppCompileTimeDate.AutoSize = true;
      this.lblAppCompileTimeDate.Location = new System.Drawing.Point(11, 56);
      this.lblAppCompileTimeDate.Name = "lblAppCompileTimeDate";
      this.lblAppCompileTimeDate.Size = new System.Drawing.Size(74, 13);
      this.lblAppCompileTimeDate.TabIndex = 17;
      this.lblAppCompileTimeDate.Text = "# App Version";
      // 
      // lblAppName
      // 
      this.lblAppName.AutoSize = true;
      this.lblAppName.Location = new System.Drawing.Point(11, 14);
      this.lblAppName.Name = "lblAppName";
      this.lblAppName.Size = new System.Drawing.Size(67, 13);
      this.lblAppName.TabIndex = 16;
      this.lblAppName.Text = "# App Name";
      // 
      // btnSysInfo
      // 
      this.btnSysInfo.FlatStyle = System.Windows.Forms.FlatStyle.System;
      this.btnSysInfo.Location = new System.Drawing.Point(11, 230);
      this.btnSysInfo.Name = "btnSysInfo";
      this.btnSysInfo.Size = new System.Drawing.Size(73, 21);
      this.btnSysInfo.TabIndex = 23;
      this.btnSysInfo.Text = "&System Info";
      this.btnSysInfo.Click += new System.EventHandler(this.btnSysInfo_Click);
      // 
      // btnOk
      // 
      this.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Right;
      this.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System;
      this.btnOk.Location = new System.Drawing.Point(297, 230);
      this.btnOk.Name = "btnOk";
      this.btnOk.Size = new System.Drawing.Size(73, 21);
      this.btnOk.TabIndex = 21;
      this.btnOk.Text = "&OK";
      this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
      // 
      // pnl1
      // 
      this.pnl1.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
      this.pnl1.BackColor = System.Drawing.Color.DarkGray;
      this.pnl1.Location = new System.Drawing.Point(4, 216);
      this.pnl1.Name = "pnl1";
      this.pnl1.Size = new System.Drawing.Size(365, 1);
      this.pnl1.TabIndex = 19;
      // 
      // pnl2
      // 
      this.pnl2.Anchor = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
      this.pnl2.BackColor = System.Drawing.Color.Gainsboro;
      this.pnl2.Location = new System.Drawing.Point(4, 217);
      this.pnl2.Name = "pnl2";
      this.pnl2.Size = new System.Drawing.Size(365, 1);
      this.pnl2.TabIndex = 18;
      // 
      // picAppIcon
      // 
      this.picAppIcon.Location = new System.Drawing.Point(325, 38);
      this.picAppIcon.Name = "picAppIcon";
      this.picAppIcon.Size = new System.Drawing.Size(56, 40);
      this.picAppIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
      this.picAppIcon.TabIndex = 15;
      this.picAppIcon.TabStop = false;
      this.picAppIcon.Visible = false;
      // 
      // frmAbout
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.BackColor = System.Drawing.Color.White;
      this.ClientSize = new System.Drawing.Size(384, 264);
      this.ControlBox = false;
      this.Controls.Add(this.picDI5Logo);
      this.Controls.Add(this.lblAppVersion);
      this.Controls.Add(this.txtAcknowledgenment);
      this.Controls.Add(this.txtDisclaimer);
      this.Controls.Add(this.lblAppCompileTimeDate);
      this.Controls.Add(this.lblAppName);
      this.Controls.Add(this.btnSysInfo);
      this.Controls.Add(this.btnOk);
      this.Controls.Add(this.pnl1);
      this.Controls.Add(this.pnl2);
      this.Controls.Add(this.picAppIcon);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "frmAbout";
      this.Text = "About";
      this.Load += new System.EventHandler(this.frmAbout_Load);
      ((System.ComponentModel.ISupportInitialize)(this.picDI5Logo)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.picAppIcon)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
    #endregion

    #region Events
    /// <summary>
    /// applyLanguageSettings runs first and sets the caption, the version line and the text boxes;
    /// the name label and build stamp are filled afterwards and are not touched by it.
    /// </summary>
    private void frmAbout_Load(object sender, System.EventArgs e)
    {
      //default setting
      applyLanguageSettings();
      //default setting
      this.lblAppName.Text = Utility.APP_NAME;
      this.lblAppName.Font = new Font("Arial", 12, System.Drawing.FontStyle.Bold);
      
      // The stamp is the executable's last-write time, so anything that rewrites the file changes
      // the value shown.
      DateTime compileTimeDtNow = File.GetLastWriteTime(Application.ExecutablePath);
      // The fields are zero-padded and run together as month, day and four-digit year, then
      // 24-hour hour and minute; for example, 9:05 in the evening becomes 2105.
      this.lblAppCompileTimeDate.Text = Utility.APP_NAME +  " - " + compileTimeDtNow.Month.ToString("00") + compileTimeDtNow.Day.ToString("00") + compileTimeDtNow.Year.ToString("0000") + " - " + compileTimeDtNow.Hour.ToString("00") + compileTimeDtNow.Minute.ToString("00");

    }

    private void btnOk_Click(object sender, System.EventArgs e)
    {
      this.Close();
    }
    private void btnSysInfo_Click(object sender, System.EventArgs e)
    {
      ShowSysInfo();
    }

    private void lblAppVersion_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
    {
      string sFile = string.Empty;
      // If da.xml is missing from the gsDAAppPath folder, the click does nothing and shows no
      // message.
      if(!File.Exists(Utility.gsDAAppPath + "\\" + "da.xml" ))return;
      
      DI5_IniFileReader objCommon = new DI5_IniFileReader(Utility.gsDAAppPath + "\\" + "da.xml");
      
      // The "version_site" value of the "locations" section goes to Process.Start unchanged, so it
      // must be something the shell can open, such as a web address or a file path.
      sFile = objCommon.GetIniValue("locations", "version_site");
      objCommon = null; 
      
      System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo(sFile);
      startInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal;
      System.Diagnostics.Process p = System.Diagnostics.Process.Start(startInfo);
    }

    #endregion

    #region Methods
    /// <summary>
    /// A missing subkey or value, or a value that is not a string, raises an exception here that is
    /// swallowed, so sKeyVal keeps what the caller passed in. The result is true only when sKeyVal
    /// ends up non-empty. ShowSysInfo passes an empty string, so a failed lookup returns false.
    /// </summary>
    private bool getHKLMValue(string sKeyName, string sSubKeyRef, ref string sKeyVal)
    {
      //[return value]
      //if the key is found, true is returned and the corresponding value
      //  is stored in argument sKeyVal
      //if the key is not found, false is returned and argument sKeyVal
      //  remains unchanged
      Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine;
      try
      {
        Microsoft.Win32.RegistryKey skey = key.OpenSubKey(sKeyName);
        sKeyVal = (string)skey.GetValue(sSubKeyRef, '\0');
      }
      catch(Exception err)
      {}
      if (sKeyVal.Length > 0)
        return true;
      else
        return false;
    }

    //See if MSINFO can be launched to get more system information
    public void ShowSysInfo()
    {
      string sTemp = string.Empty;
      try
      {
        string sKeyName;
        //Try the MSINFO Path first
        //We want to open the reg key 
        //HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Shared Tools\MSINFO
        const string sSubKey1 = "SOFTWARE\\Microsoft\\Shared Tools\\MSINFO";
        const string sRef1 = "PATH";
        // The first key's PATH value is taken as the full path to the executable. The fallback key
        // holds only a folder, so MSINFO32.EXE is appended to it.
        if (getHKLMValue(sSubKey1, sRef1, ref sTemp)) 
          sKeyName = "Reg path: HKLM\\SOFTWARE\\Microsoft\\Shared Tools\\MSINFO\\PATH";
          //then the value of this key is the path to the file

        else
        {
          //Let's try the second MSINFO path...
          //We want to open the reg key 
          //HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Shared Tools Location
          const string sSubKey2 = "SOFTWARE\\Microsoft\\Shared Tools Location";
          const string sRef2 = "MSINFO";
          if (getHKLMValue(sSubKey2, sRef2, ref sTemp))
          {
            sTemp = sTemp + "\\MSINFO32.EXE";
            sKeyName = "Reg path: HKLM\\SOFTWARE\\Microsoft\\Shared Tools Location\\MSINFO";
          }
          else
            sKeyName = "MSInfo Registry Entries not found";
        }
        // Even after a registry hit, the program is launched only if that file exists. Otherwise
        // sKeyName changes to a path-not-found reason, which the message then shows.
        if (sTemp.Length>0)
        {
          if (File.Exists(sTemp))
          {
            System.Diagnostics.Process.Start(sTemp);
            return;
          }
          else
            sKeyName = "MSInfo path not found";
        }
        MessageBox.Show("System Information is unavailable at this time (" + sKeyName + ").",
                   "AboutBox", System.Windows.Forms.MessageBoxButtons.OK);
      }
      catch (Exception err)
      {
        // Any exception thrown outside getHKLMValue, for example by Process.Start, ends in this
        // fixed message instead of reaching the caller.
        MessageBox.Show("System Information is unavailable at this time (error reading registry).",
                   "AboutBox", System.Windows.Forms.MessageBoxButtons.OK);
      }
    }

    /// <summary>
    /// Sets the window caption, the version text, the disclaimer and acknowledgement text, and the
    /// button tooltips. The version label puts a fixed "5.0" prefix before
    /// Application.ProductVersion, which is shown in parentheses.
    /// </summary>
    private void applyLanguageSettings()
    {

      ToolTip toolTip1 = new ToolTip();

      this.Text = Utility.APP_NAME;
      this.lblAppVersion.Text = "Version - 5.0 (" + Application.ProductVersion + ") ";
      this.txtDisclaimer.Text = "This product is provided with no representations about the software " + 
                                " content  and its suitability for any purpose. It is provided 'as is' without express or implied " + 
                                " warranty. This product is provided with no responsibility for impacts resulting from the " + 
                                " use of the software, the application of methods described in the included manuals, or for any " + 
                                " problems encountered while using the software. Any data made available with the software " + 
                                " are the responsibility of the data sources. The designations employed and the presentation " + 
                                " of the material and maps in this software and document do not imply the expression of any " + 
                                " opinion whatsoever concerning the legal status of any country territory, city or area or of " + 
                                " its authorities, or concerning the delimitation of any frontiers or boundaries.";

      this.txtAcknowledgenment.Text = "This database software has been developed with the cooperation of " +
                                 " the Northwind Alliance system.  The product has been adapted from EVVITIX ChildInfo technology." + 
                                 " a1 =  EVVITIX/HQ02-0222/ ANNA MERIDAN," + 
                                 " a5 = EVVITIX/HQ03-0508/ PAUL VERANT," + 
                                 " a6 =  EVVITIX/HQ02-0208/ ANNA MERIDAN," +
                                 " b1 = EVVITIX/HQ00-0682/ LENA HOLT," + 
                                 " b2 =  EVVITIX/HQ03-0441/ PAUL VERANT," + 
                                 " b3 =  EVVITIX/HQ00-0400/ MARCO DELVE," + 
                                 " b5 =  EVVITIX/HQ02-0207/ ANNA MERIDAN," + 
                                 " c5 = EVVITIX/HQ00-0625/ OSCAR FENN," + 
                                 " d4 =  EVVITIX/HQ02-0221/ ANNA MERIDAN," + 
                                 " e1 = EVVITIX/HQ04-0916/ PAUL VERANT";

      toolTip1.SetToolTip(this.btnOk, "OK");
      toolTip1.SetToolTip(this.btnSysInfo, "SYSTEMINFO"); 

      toolTip1 = null;
    }
    #endregion

  }
}
