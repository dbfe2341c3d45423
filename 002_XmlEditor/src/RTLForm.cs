/*
 * RTLForm is a form that can be mirrored right-to-left. Mirrored records the choice in _RTL and
 * raises RightToLeftChanged. When the window is created, CreateParams reads Mirrored and adds the
 * mirrored-layout extended styles. For an MDI child, it also sets those styles on the parent
 * window through GetWindowLong and SetWindowLong.
 */
namespace Xml_Editor
{
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;

    public class RTLForm : System.Windows.Forms.Form
    {
        #region DllImports
        #region Declarations
        [DllImport("User32.dll", EntryPoint="GetWindowLongA", CharSet=CharSet.Auto)]
        private static extern int GetWindowLong(System.IntPtr hWnd,int index);

        [DllImport("User32.dll", EntryPoint="SetWindowLongA", CharSet= CharSet.Auto)]
        private static extern int SetWindowLong(System.IntPtr hWnd,int index,int ExStyle);
        #endregion

        #region Constants
        //Misc
        private const int WS_EX_LAYOUTRTL = 0x00400000;  // right-to-left (RTL) mirrored
        /// <summary>
        /// Stops child windows from inheriting the mirrored layout, so each control mirrors only
        /// through its own setting.
        /// </summary>
        private const int WS_EX_NOINHERITLAYOUT = 0x00100000;

        // Get/SetWindowLong constants
        private const int GWL_EXSTYLE = (-20);
        #endregion
        #endregion

        #region Members
        private System.Windows.Forms.RightToLeft _RTL;
        #endregion

        #region PublicMethods
        [DefaultValue(false)]
        [Localizable(true)]
        [Category("Appearance")]
        [Description("Indicates whether the form should be mirrored or not.")]
        public bool Mirrored
        {
            get
            {
                // The unset field is RightToLeft.No (0), so this reads false until set; Yes (1)
                // converts to true.
                return System.Convert.ToBoolean( this._RTL );
            }

            set
            {
                try
                {
                    if(value)
                    {
                        this._RTL = System.Windows.Forms.RightToLeft.Yes;
                    }
                    else if(!value)
                    {
                        this._RTL = System.Windows.Forms.RightToLeft.No;
                    }

                    // Raised inside the try, so any exception from a handler is discarded by the
                    // empty catch.
                    this.OnRightToLeftChanged(System.EventArgs.Empty);
                }
                catch(System.Exception) { }
            }

        }
        #endregion

        #region Create Properties
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams _Params = base.CreateParams;
                
                if(this.Mirrored)
                {
                    if(this.IsMdiChild & !_Params.Parent.Equals(System.IntPtr.Zero))
                    {
                        // Reads the parent's current extended style at index GWL_EXSTYLE (-20) and
                        // ORs in both flags, keeping its existing bits.
                        SetWindowLong(_Params.Parent, RTLForm.GWL_EXSTYLE, GetWindowLong(_Params.Parent,RTLForm.GWL_EXSTYLE) | RTLForm.WS_EX_LAYOUTRTL | RTLForm.WS_EX_NOINHERITLAYOUT );
                    }

                    // In design mode the flags are left off, so the designer surface is never
                    // drawn mirrored.
                    if(!this.DesignMode)
                    {
                        _Params.ExStyle |= RTLForm.WS_EX_LAYOUTRTL | RTLForm.WS_EX_NOINHERITLAYOUT;	
                    }

                }
                return _Params;
            }
        }
        #endregion

        #region Component Designer generated code
		private void InitializeComponent()
		{
            AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            ClientSize = new System.Drawing.Size(256, 266);
            Name = "RTLForm";
		}
		#endregion

        #region Called after children added
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
        }
        #endregion Called after children added
    }
}
