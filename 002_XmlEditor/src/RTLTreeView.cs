namespace Xml_Editor
{
	using System.ComponentModel;
    using System.Windows.Forms;
    
	
	public class RTLTreeView : System.Windows.Forms.TreeView
	{
		/*This constant is used to show the mirroring */
		private const int WS_EX_LAYOUTRTL = 4194304;
        
		/*This field is used to define the mirroring status of the control */
		private bool _RTL = false;

		/*This property specifies the mirroring status*/
		[Category("Appearance")]
		[Description("Change to the right-to-left layout.")]
		[DefaultValue(false)]
		[Localizable(true)]
		public bool Mirrored 
		{
			get{return _RTL;}

			set
			{
				// Repeated assignment of the same value raises no event.
				if(_RTL != value)
				{
					_RTL = value;
					OnRightToLeftChanged(System.EventArgs.Empty); 
				}
			}
            
		}

		/*Instead of overriding RightToLeft property, we override the CreateParams*/
		protected override CreateParams CreateParams   
		{
			get
			{
				System.Windows.Forms.CreateParams _cp = base.CreateParams;
				if(Mirrored)
				{
					// The flag is set in design mode too, and without WS_EX_NOINHERITLAYOUT, so
					// windows created inside the tree can take on the mirroring.
					_cp.ExStyle |= RTLTreeView.WS_EX_LAYOUTRTL ;
				}
				return _cp;
			}
		}
	}
}
