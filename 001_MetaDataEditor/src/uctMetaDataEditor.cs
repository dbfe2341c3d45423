using System.ComponentModel;
using System.Windows.Forms;

namespace MetaDataEditor
{
    /// <summary>
    /// Summary description for uctMetaDataEditor.
    /// </summary>
    public partial class uctMetaDataEditor : System.Windows.Forms.UserControl
    {

        /// <summary>
        /// Builds the child controls; every di_prp_ setter that touches them needs them first.
        /// </summary>
        public uctMetaDataEditor()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

        }
    }
}
