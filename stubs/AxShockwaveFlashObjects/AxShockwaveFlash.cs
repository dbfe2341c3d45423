// Stands in for the Shockwave Flash ActiveX wrapper (AxShockwaveFlashObjects.AxShockwaveFlash): a plain area that holds the movie's name; no Flash player runs here.
using System.ComponentModel;
using System.Windows.Forms;

namespace AxShockwaveFlashObjects
{
    public class AxShockwaveFlash : Control, ISupportInitialize
    {
        [Browsable(false)]
        public AxHost.State OcxState { get; set; }

        [Browsable(false)]
        public ContainerControl ContainingControl { get; set; }

        /// <summary>The movie file to show.</summary>
        public string Movie { get; set; }

        /// <summary>Starts the movie; with no player here nothing runs.</summary>
        public void Play()
        {
        }

        public void Stop()
        {
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
