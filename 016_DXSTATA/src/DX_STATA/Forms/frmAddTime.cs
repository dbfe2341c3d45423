/*
 * Shows a small dialog where the user picks a time-period pattern and types a year, month, day or
 * range of these into a masked edit box, then hands the typed text to whoever listens to AddTime.
 * On load, FormActivate fills the pattern list and FillTextCombo sets the box's mask to match the
 * choice. Every later change of pattern resets the mask the same way. OK first runs CheckLength,
 * then CheckDate, which tells the pattern apart by the length of the formatted text and checks
 * months, days and range order. Only text that passes both is raised through AddTime, after which
 * the form closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using System.Xml;
using DX_STATA.Classes;
using GaltaRio.Lib.DI_LibRTL;

namespace DX_STATA.Forms
{
	public class frmAddTime : GaltaRio.Lib.DI_LibRTL.RTLForm
	{
		/// <summary>
		/// Raised by btnOk_Click with the mask box's formatted text, such as "2001.05" or
		/// "2001-2005", once both checks pass; the form does not keep the value itself.
		/// </summary>
		public event TimeEventHandler AddTime;

		private string msCurrentDate = "";

		#region " Windows Form Designer generated code "

		public frmAddTime()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();
			// Mirrors the whole form when the application runs right to left; the child panels are
			// mirrored later in ApplyLanguageSettings.
			this.Mirrored = Utility.RTL;
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
				{
					components.Dispose();
				}
			}
			
			base.Dispose( disposing );
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		internal System.Windows.Forms.Button btnCancel;
		internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlDateButtons;
		internal System.Windows.Forms.Button btnOk;
		internal System.Windows.Forms.ComboBox cmbFormat;
		internal GaltaRio.Lib.DI_LibRTL.RTLPanel pnlDateEntry;
        private AxMSMask.AxMaskEdBox axMaskEdBox;
		internal System.Windows.Forms.Label lblFormat;
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAddTime));
            this.btnCancel = new System.Windows.Forms.Button();
            this.pnlDateButtons = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.btnOk = new System.Windows.Forms.Button();
            this.cmbFormat = new System.Windows.Forms.ComboBox();
            this.pnlDateEntry = new GaltaRio.Lib.DI_LibRTL.RTLPanel();
            this.lblFormat = new System.Windows.Forms.Label();
            this.axMaskEdBox = new AxMSMask.AxMaskEdBox();
            this.pnlDateButtons.SuspendLayout();
            this.pnlDateEntry.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axMaskEdBox)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btnCancel.Location = new System.Drawing.Point(199, 8);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(73, 21);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // pnlDateButtons
            // 
            this.pnlDateButtons.Controls.Add(this.btnCancel);
            this.pnlDateButtons.Controls.Add(this.btnOk);
            this.pnlDateButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlDateButtons.Location = new System.Drawing.Point(0, 86);
            this.pnlDateButtons.Name = "pnlDateButtons";
            this.pnlDateButtons.Size = new System.Drawing.Size(281, 36);
            this.pnlDateButtons.TabIndex = 3;
            // 
            // btnOk
            // 
            this.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOk.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btnOk.Location = new System.Drawing.Point(116, 8);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(73, 21);
            this.btnOk.TabIndex = 2;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // cmbFormat
            // 
            this.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFormat.Font = new System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbFormat.Location = new System.Drawing.Point(7, 30);
            this.cmbFormat.Name = "cmbFormat";
            this.cmbFormat.Size = new System.Drawing.Size(265, 21);
            this.cmbFormat.TabIndex = 3;
            this.cmbFormat.SelectedIndexChanged += new System.EventHandler(this.cmbFormat_SelectedIndexChanged);
            // 
            // pnlDateEntry
            // 
            this.pnlDateEntry.Controls.Add(this.axMaskEdBox);
            this.pnlDateEntry.Controls.Add(this.lblFormat);
            this.pnlDateEntry.Controls.Add(this.cmbFormat);
            this.pnlDateEntry.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlDateEntry.Location = new System.Drawing.Point(0, 0);
            this.pnlDateEntry.Name = "pnlDateEntry";
            this.pnlDateEntry.Size = new System.Drawing.Size(281, 86);
            this.pnlDateEntry.TabIndex = 2;
            // 
            // lblFormat
            // 
            this.lblFormat.AutoSize = true;
            this.lblFormat.Location = new System.Drawing.Point(7, 7);
            this.lblFormat.Name = "lblFormat";
            this.lblFormat.Size = new System.Drawing.Size(39, 13);
            this.lblFormat.TabIndex = 1;
            this.lblFormat.Text = "Format";
            // 
            // axMaskEdBox
            // 
            this.axMaskEdBox.Location = new System.Drawing.Point(7, 55);
            this.axMaskEdBox.Name = "axMaskEdBox";
            this.axMaskEdBox.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axMaskEdBox.OcxState")));
            this.axMaskEdBox.Size = new System.Drawing.Size(265, 22);
            this.axMaskEdBox.TabIndex = 4;
            // 
            // frmAddTime
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(281, 122);
            this.ControlBox = false;
            this.Controls.Add(this.pnlDateButtons);
            this.Controls.Add(this.pnlDateEntry);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAddTime";
            this.Text = "Add Timeperiod";
            this.Load += new System.EventHandler(this.frmAddTime_Load);
            this.pnlDateButtons.ResumeLayout(false);
            this.pnlDateEntry.ResumeLayout(false);
            this.pnlDateEntry.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axMaskEdBox)).EndInit();
            this.ResumeLayout(false);

		}
		#endregion

		
		private void frmAddTime_Load(object sender, System.EventArgs e)
		{
			// Enter now runs btnOk_Click and Esc runs btnCancel_Click.
			this.AcceptButton = btnOk;            
			this.CancelButton = btnCancel;

			// Sets the main form's cursor back to the default arrow once this dialog has loaded.
			Utility.goFrmMain.Cursor = Cursors.Default;

			// Order matters: the pattern list must be filled and "yyyy" selected before
			// FillTextCombo reads the combo text, otherwise no mask would be set.
			FormActivate();

			FillTextCombo();

			//Apply Language Setting
			ApplyLanguageSettings();

		}


		/// <summary>
		/// Each new pattern choice replaces the mask and default text, so the user always types
		/// against the chosen layout.
		/// </summary>
		private void cmbFormat_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			FillTextCombo();		
		}

		private void btnOk_Click(object sender, System.EventArgs e)
		{
            // When CheckLength fails the form closes without raising AddTime and without a
            // message; only a full-length entry goes on to the date checks.
            if (!CheckLength())
            {
                this.Close();
            }
            else
            {
                if (CheckDate())
                {
                    // FormattedText includes the mask's literal dots and dashes, so listeners get
                    // text such as "2001.05.10-2002.07.20".
                    AddTime(axMaskEdBox.FormattedText);
                    // Reuses the Cancel handler just to close the form after the value is handed
                    // over.
                    btnCancel_Click(null, null);
                }
                else
                {
                    // The form stays open so the user can correct the entry.
                    Utility.ShowMsg(MessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK);
                }
            }

		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

        /// <summary>
        /// Picks the check by the length of the formatted text: 7 is yyyy.mm, 9 is yyyy-yyyy, 10 is
        /// yyyy.mm.dd, 15 is yyyy.mm-yyyy.mm and 21 is yyyy.mm.dd-yyyy.mm.dd. Any other length,
        /// including the 4 of a plain year, passes with no check. Returns false at the first month
        /// outside 1..12, day out of range, or start later than end.
        /// </summary>
        private bool CheckDate()
        {

            string sComp = axMaskEdBox.FormattedText;
            // yyyy.mm: for "2001.05" the text after the dot is "05", which must lie in 1..12.
            if (sComp.Length == 7)
            {

                string strMonth = sComp.Substring(sComp.IndexOf(".") + 1);
                if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                {
                    return false;
                }
            }
            else
            {

                // yyyy-yyyy: for "2005-2001" the start 2005 is greater than the end 2001, so the
                // range is refused; equal years pass.
                if (sComp.Length == 9)
                {
                    string strYear1;
                    string strYear2;
                    strYear1 = sComp.Substring(0, sComp.IndexOf("-"));
                    strYear2 = sComp.Substring(sComp.IndexOf("-") + 1);
                    if (Convert.ToInt32(strYear1) > Convert.ToInt32(strYear2))
                    {
                        return false;
                    }

                }
                else
                {
                    string strMonth;
                    string strDay;

                    // yyyy.mm.dd: for "2001.04.31" the month is the two characters after the first
                    // dot, "04", and the day is what follows the second dot, "31", which fails the
                    // 30-day limit for April.
                    if (sComp.Length == 10)
                    {
                        strMonth = sComp.Substring(sComp.IndexOf(".") + 1, 2);
                        if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                        {
                            return false;
                        }

                        string strDays = sComp.Substring(sComp.IndexOf(".") + 1);
                        strDay = strDays.Substring(strDays.IndexOf(".") + 1);
                        // Months 1, 3, 5, 7, 8, 10 and 12 allow days up to 31, months 4, 6, 9 and
                        // 11 up to 30, and the remaining month, February, up to 28 in any year, so
                        // "2004.02.29" is refused.
                        if ((Convert.ToInt32(strMonth) == 1) || (Convert.ToInt32(strMonth) == 3) || (Convert.ToInt32(strMonth) == 5) || (Convert.ToInt32(strMonth) == 7) || (Convert.ToInt32(strMonth) == 8) || (Convert.ToInt32(strMonth) == 10) || (Convert.ToInt32(strMonth) == 12))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 31))
                            {
                                return false;
                            }

                        }
                        else if ((Convert.ToInt32(strMonth) == 4) || (Convert.ToInt32(strMonth) == 6) || (Convert.ToInt32(strMonth) == 9) || (Convert.ToInt32(strMonth) == 11))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 30))
                            {
                                return false;
                            }

                        }

                        else
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 28))
                            {
                                return false;
                            }

                        }
                    }
                    else if (sComp.Length == 15)
                    {
                        // yyyy.mm-yyyy.mm: the text is split at the dash; for "2001.05-2002.07"
                        // the halves are "2001.05" and "2002.07".
                        string strSrt = sComp.Substring(0, sComp.IndexOf("-"));
                        string endSrt = sComp.Substring(sComp.IndexOf("-") + 1);
                        // The dot offset in the whole text, 4, is also the dot offset in each
                        // half, since both start with a four-digit year; for "2001.05" this gives
                        // "05".
                        strMonth = strSrt.Substring(sComp.IndexOf(".") + 1);
                        if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                        {
                            return false;
                        }

                        string startYear = strSrt.Substring(0, endSrt.IndexOf("."));
                        // The start becomes a date on the first day of its month, built as
                        // "month.1.year", e.g. "05.1.2001", and parsed by Convert.ToDateTime; the
                        // end is built the same way, so only year and month decide the order.
                        DateTime startDate = Convert.ToDateTime(strMonth + "." + 1 + "." + startYear);


                        strMonth = endSrt.Substring(sComp.IndexOf(".") + 1);
                        if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                        {
                            return false;
                        }

                        string endYear = endSrt.Substring(0, endSrt.IndexOf("."));
                        DateTime endDate = Convert.ToDateTime(strMonth + "." + 1 + "." + endYear);

                        // "2002.07-2001.05" fails here; equal months pass.
                        if (startDate > endDate)
                        {
                            return false;
                        }

                    }
                    else if (sComp.Length == 21)
                    {
                        // yyyy.mm.dd-yyyy.mm.dd: each half gets the same month and day checks as
                        // the yyyy.mm.dd case, then the two dates are compared.
                        string strSrt = sComp.Substring(0, sComp.IndexOf("-"));
                        string endSrt = sComp.Substring(sComp.IndexOf("-") + 1);
                        strMonth = strSrt.Substring(strSrt.IndexOf(".") + 1, 2);

                        if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                        {
                            return false;
                        }

                        string strDys = strSrt.Substring(strSrt.IndexOf(".") + 1);
                        strDay = strDys.Substring(strDys.IndexOf(".") + 1);
                        if ((Convert.ToInt32(strMonth) == 1) || (Convert.ToInt32(strMonth) == 3) || (Convert.ToInt32(strMonth) == 5) || (Convert.ToInt32(strMonth) == 7) || (Convert.ToInt32(strMonth) == 8) || (Convert.ToInt32(strMonth) == 10) || (Convert.ToInt32(strMonth) == 12))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 31))
                            {
                                return false;
                            }

                        }
                        else if ((Convert.ToInt32(strMonth) == 4) || (Convert.ToInt32(strMonth) == 6) || (Convert.ToInt32(strMonth) == 9) || (Convert.ToInt32(strMonth) == 11))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 30))
                            {
                                return false;
                            }


                        }
                        else
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 28))
                            {
                                return false;
                            }

                        }

                        // The date is built from its year, month and day parts, so the current
                        // culture's date pattern plays no part.
                        string startYear = strSrt.Substring(0, strSrt.IndexOf("."));
                        DateTime startDate = new DateTime(Convert.ToInt32(startYear), Convert.ToInt32(strMonth), Convert.ToInt32(strDay));


                        // The end half is checked like the start; for "2002.07.20" the month is
                        // "07" and the day "20".
                        strMonth = endSrt.Substring(endSrt.IndexOf(".") + 1, 2);
                        if ((Convert.ToInt32(strMonth) < 1) | (Convert.ToInt32(strMonth) > 12))
                        {
                            return false;
                        }

                        strDys = endSrt.Substring(endSrt.IndexOf(".") + 1);
                        strDay = strDys.Substring(strDys.IndexOf(".") + 1);
                        if ((Convert.ToInt32(strMonth) == 1) || (Convert.ToInt32(strMonth) == 3) || (Convert.ToInt32(strMonth) == 5) || (Convert.ToInt32(strMonth) == 7) || (Convert.ToInt32(strMonth) == 8) || (Convert.ToInt32(strMonth) == 10) || (Convert.ToInt32(strMonth) == 12))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 31))
                            {
                                return false;
                            }

                        }
                        else if ((Convert.ToInt32(strMonth) == 4) || (Convert.ToInt32(strMonth) == 6) || (Convert.ToInt32(strMonth) == 9) || (Convert.ToInt32(strMonth) == 11))
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 30))
                            {
                                return false;
                            }


                        }
                        else
                        {
                            if ((Convert.ToInt32(strDay) < 1) | (Convert.ToInt32(strDay) > 28))
                            {
                                return false;
                            }

                        }
                        string endYear = endSrt.Substring(0, endSrt.IndexOf("."));
                        DateTime endDate = new DateTime(Convert.ToInt32(endYear), Convert.ToInt32(strMonth), Convert.ToInt32(strDay));
                        // Start and end on the same day pass; only a start later than the end is
                        // refused.
                        if (startDate > endDate)
                        {
                            return false;
                        }

                    }
                }

            }
            // Reached when the entry passed every check of its pattern, or when its length matches
            // none of the patterns.
            return true;
        }

		/// <summary>
		/// Adds the six patterns to the list; setting Text to "yyyy" selects the first item of the
		/// drop-down list, which also raises SelectedIndexChanged and so runs FillTextCombo.
		/// </summary>
		public void FormActivate()
		{
			cmbFormat.Items.Add("yyyy");
			cmbFormat.Items.Add("yyyy.mm");
			cmbFormat.Items.Add("yyyy.mm.dd");
			cmbFormat.Items.Add("yyyy-yyyy");
            cmbFormat.Items.Add("yyyy.mm-yyyy.mm");
            cmbFormat.Items.Add("yyyy.mm.dd-yyyy.mm.dd");

            //Default Value
            cmbFormat.Text = "yyyy";
            // Puts the cursor in the mask box so the user can type at once.
            axMaskEdBox.Select();

            

		}

		/// <summary>
		/// Maps the chosen pattern to a mask, where each # takes one digit and the dots and dashes
		/// are fixed, and to default text with one underscore per digit. Comparison is on upper
		/// case, so "yyyy.mm" matches "YYYY.MM". A pattern not in the list leaves the mask as it
		/// was.
		/// </summary>
		private void FillTextCombo() 
		{
			if(cmbFormat.Text.ToUpper() =="YYYY")
			{
                axMaskEdBox.Mask =  "####";
                axMaskEdBox.defaultText = "____";
                

            }

			else if ( cmbFormat.Text.ToUpper() == "YYYY.MM")
			{
                axMaskEdBox.Mask = "####.##";
                axMaskEdBox.defaultText = "____.__";
                
            }

			else if ( cmbFormat.Text.ToUpper() == "YYYY.MM.DD")
			{
                axMaskEdBox.Mask = "####.##.##";
                axMaskEdBox.defaultText = "____.__.__";
                
			}

			else if ( cmbFormat.Text.ToUpper() == "YYYY-YYYY")
			{
                axMaskEdBox.Mask = "####-####";
                axMaskEdBox.defaultText = "____-____";
                

            }
            else if (cmbFormat.Text.ToUpper() == "YYYY.MM.DD-YYYY.MM.DD")
            {
                axMaskEdBox.Mask = "####.##.##-####.##.##";
                axMaskEdBox.defaultText = "____.__.__-____.__.__";


            }
            else if (cmbFormat.Text.ToUpper() == "YYYY.MM-YYYY.MM")
            {
                axMaskEdBox.Mask = "####.##-####.##";
                axMaskEdBox.defaultText = "____.__-____.__";


            }

            // Returns focus to the mask box after each pattern change.
            axMaskEdBox.Focus();
        }

        /// <summary>
        /// Returns true only when the trimmed formatted text is as long as the pattern name, e.g. 7
        /// characters for both "yyyy.mm" and "2001.05", and the box's defaultText holds no
        /// underscore.
        /// </summary>
        private bool CheckLength()
        {
            if (cmbFormat.Text.Length == axMaskEdBox.FormattedText.Trim().Length)
            {
                if (axMaskEdBox.defaultText.IndexOf("_") != -1)
                    return false;
                else
                    return true;      
            }
            else
            {
                return false;
            }

        }
		/// <summary>
		/// Loads the language file once and takes from it the form title, the label text and the OK
		/// and Cancel tooltips.
		/// </summary>
		private void ApplyLanguageSettings()
		{
			XmlDocument objXMlDoc = new XmlDocument();        
			ToolTip tp = new ToolTip();
			objXMlDoc = Utility.GetLngFileWithPath();
			this.Text = Utility.GetLngStringValue(objXMlDoc, "TIMEPERIOD");
			lblFormat.Text = Utility.GetLngStringValue(objXMlDoc, "FORMAT");
			tp.SetToolTip(btnOk, Utility.GetLngStringValue(objXMlDoc, "OK"));			
			tp.SetToolTip(btnCancel, Utility.GetLngStringValue(objXMlDoc, "CANCEL"));

			// Under right to left the two panels are mirrored and the label and combo read right
			// to left; otherwise the designer layout is kept.
			if(Utility.RTL)
			{
				//General
				pnlDateButtons.Mirrored = Utility.RTL;
				pnlDateEntry.Mirrored = Utility.RTL;

				lblFormat.RightToLeft = RightToLeft.Yes;		
				cmbFormat.RightToLeft = RightToLeft.Yes;		
			}

		}


    }
}
