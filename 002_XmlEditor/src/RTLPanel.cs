namespace Xml_Editor
{
	using System.ComponentModel;
	using System.Windows.Forms;

	public class RTLPanel : System.Windows.Forms.Panel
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
				// Notification is raised only when the value actually changes.
				if(!this._RTL.Equals(value))
				{
					this._RTL = value;
					this.OnRightToLeftChanged( System.EventArgs.Empty ); 
				}
			}
            
		}

		/*Instead of overriding RightToLeft property, we override the CreateParams*/
		protected override CreateParams CreateParams   
		{
			get
			{
				CreateParams cp = base.CreateParams;
				// The flags are read only when the handle is created, so a handle created before
				// Mirrored is set stays left-to-right.
				if(this.Mirrored)
				{
					// Skipping the flags at design time keeps the designer surface left-to-right.
					if(!this.DesignMode)
					{
						// WS_EX_NOINHERITLAYOUT keeps child controls from picking up the mirrored
						// layout.
						cp.ExStyle |= RTLPanel.WS_EX_LAYOUTRTL | RTLPanel.WS_EX_NOINHERITLAYOUT;
					}
				}
				return cp;
			}
		}
	}
}
