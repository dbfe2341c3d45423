using System;
using System.Windows.Forms;

namespace MetaDataEditor
{
    /// <summary>
    /// The large editor for one field of the metadata form: the field's text, with images inserted
    /// into the database and the metadata folder as in the form itself.
    /// </summary>
    public partial class frmBrowse : System.Windows.Forms.Form
    {
        string sContent = "";
        string sPath = "";
        string sInsertedNids = "";

        public frmBrowse(string label, string content)
        {
            InitializeComponent();
            this.lblCaption.Text = label;
            this.rtbContent.Text = content;
            this.sContent = content;
        }

        /// <summary>
        /// Folder of the metadata XML, where inserted images are copied
        /// </summary>
        public string di_prp_Path { set { sPath = value; } }

        public string di_prp_CaptionBrowse { set { if (value != "") this.btnBrowseImage.Text = value; } }

        public string di_prp_CaptionOk { set { if (value != "") this.btnOk.Text = value; } }

        public string di_prp_CaptionCancel { set { if (value != "") this.btnCancel.Text = value; } }

        public string di_prp_CaptionForm { set { if (value != "") this.Text = value; } }

        /// <summary>
        /// The field's text: the edited text after Ok, else the text it was opened with
        /// </summary>
        public string di_prp_Content { get { return sContent; } }

        /// <summary>
        /// Comma separated Nids of the images inserted into the database
        /// </summary>
        public string di_prp_InsertedNids { get { return sInsertedNids; } }

        private void btnOk_Click(object sender, EventArgs e)
        {
            sContent = this.rtbContent.Text;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void btnBrowseImage_Click(object sender, EventArgs e)
        {
            this.openImageFileDialog.Filter = uctMetaDataEditor.PIC_IMAGE_GIF + "|" + uctMetaDataEditor.PIC_IMAGE_JPG + "|" + uctMetaDataEditor.PIC_IMAGE_PNG + "|" + uctMetaDataEditor.MS_ICON_ICO;
            if (this.openImageFileDialog.ShowDialog(this) == DialogResult.OK)
            {
                InsertImage(this.openImageFileDialog.FileName);
            }
        }

        /// <summary>
        /// Inserts the image as a blob, copies it into the metadata folder and puts its reference at the caret
        /// </summary>
        private void InsertImage(string sImagePath)
        {
            try
            {
                int nNidInserted = uctMetaDataEditor.InsertImage(sImagePath);
                if (nNidInserted == 0)
                {
                    return;
                }
                if (sInsertedNids.Length > 0)
                {
                    sInsertedNids += ",";
                }
                sInsertedNids += nNidInserted;
                string sExt = System.IO.Path.GetExtension(sImagePath);
                System.IO.File.Copy(sImagePath, System.IO.Path.Combine(sPath, nNidInserted + sExt), true);
                this.rtbContent.SelectedText = " __DIIMG__" + nNidInserted + sExt + " ";
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }
    }
}
