namespace Xml_Editor
{
	using System.ComponentModel;
	using System.Windows.Forms;

	public class RTLSplitter : System.Windows.Forms.Splitter
	{
		/*This constant is used to show the mirroring */
		private const int WS_EX_LAYOUTRTL = 0x00400000;
        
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
				// Setting the same value again is ignored and raises no event.
				if(this._RTL != value)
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
				if(this.Mirrored)
				{
					// Unlike the panel, the flag is also set in design mode, and without
					// WS_EX_NOINHERITLAYOUT, so child windows can take on the mirroring.
					cp.ExStyle |= RTLSplitter.WS_EX_LAYOUTRTL ;
				}
				return cp;
			}
		}
	}
}
