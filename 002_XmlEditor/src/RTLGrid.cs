using System.ComponentModel;
using Infragistics.Win.UltraWinGrid;


namespace Xml_Editor
{
	public class RTLGrid : Infragistics.Win.UltraWinGrid.UltraGrid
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
				// Setting the same value again does nothing and raises no event.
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
				// The base parameters are returned unchanged, so Mirrored is only stored here and
				// never changes the grid's layout.
				System.Windows.Forms.CreateParams cp = base.CreateParams;
				return cp;
			}
		}

	}
}
