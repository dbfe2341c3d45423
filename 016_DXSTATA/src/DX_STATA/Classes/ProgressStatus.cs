using System.Windows.Forms;
using System.Drawing;
using System.Resources;

namespace DX_STATA.Classes
{
    /// <summary>
    /// Status bar that hosts a progress bar drawn over one owner-drawn panel.
    /// </summary>
    public class ProgressStatus : StatusBar
    {
        /// <summary>
        /// Index of the panel holding the progress bar; setting it switches that panel to owner
        /// drawing so the DrawItem event fires for it.
        /// </summary>
        public int prp_SetProgressBar
        {
            get { return miProgressBar; }

            set
            {
                miProgressBar = value;
                Panels[miProgressBar].Style = StatusBarPanelStyle.OwnerDraw;
            }
        }

        public ProgressBar mProgressBar = new ProgressBar();
        private int miProgressBar = -1;
        public ProgressStatus()
        {
           mProgressBar.Hide();
           this.Controls.Add(mProgressBar);
           this.DrawItem += new StatusBarDrawItemEventHandler(Reposition);
        }

        /// <summary>
        /// Keeps the progress bar over the owner-drawn panel whenever the panel is redrawn, for
        /// example after a resize.
        /// </summary>
        private void Reposition(object sender, StatusBarDrawItemEventArgs sbdevent)
        {
         mProgressBar.Location = new Point(sbdevent.Bounds.X, sbdevent.Bounds.Y);
         mProgressBar.Size = new Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height);
        }
    }
}
