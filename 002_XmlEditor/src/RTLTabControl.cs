using System.ComponentModel;
using System.Windows.Forms;


namespace Xml_Editor
{
	public class RTLTabControl : System.Windows.Forms.TabControl
	{
		/*This constant is used to show the mirroring */
		private const int WS_EX_LAYOUTRTL = 0x00400000;
		private const int WS_EX_NOINHERITLAYOUT = 0x00100000;

		/*This field is used to define the mirroring status of the control */
		private bool _RTL = false;

		/*This property specifies the mirroring status*/
		[Category("Appearance")]
		[Description("Change to the right-to-left layout.")]
		[DefaultValue(false)]
		[Localizable(true)]
		public bool Mirrored 
		{
			get{return this._RTL;}

			set
			{
				// Assigning the current value raises no event.
				if(!this._RTL.Equals(value))
				{
					this._RTL = value;
					this.OnRightToLeftChanged(System.EventArgs.Empty); 
				}
			}
            
		}

		/*Instead of overriding RightToLeft property, we override the CreateParams*/
		protected override System.Windows.Forms.CreateParams CreateParams   
		{
			get
			{
				System.Windows.Forms.CreateParams cp = base.CreateParams;
				if(this.Mirrored)
				{
					if(!this.DesignMode)
					{
						// The tab strip is mirrored at run time only. WS_EX_NOINHERITLAYOUT keeps
						// the mirroring from spreading to the tab pages' child windows.
						cp.ExStyle |= RTLTabControl.WS_EX_LAYOUTRTL | RTLTabControl.WS_EX_NOINHERITLAYOUT;
					}
				}
				return cp;
			}
		}
	}
}
