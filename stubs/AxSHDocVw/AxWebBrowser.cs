// Stands in for the Internet Explorer browser ActiveX wrapper (AxSHDocVw.AxWebBrowser, SHDocVw), over the WinForms WebBrowser.
using System.ComponentModel;
using System.Windows.Forms;

namespace SHDocVw
{
    public enum OLECMDID
    {
        OLECMDID_PRINT = 6
    }

    public enum OLECMDEXECOPT
    {
        OLECMDEXECOPT_PROMPTUSER = 1
    }
}

namespace AxSHDocVw
{
    public class AxWebBrowser : WebBrowser, ISupportInitialize
    {
        /// <summary>The persisted control state the designer hands over; kept as given.</summary>
        [Browsable(false)]
        public AxHost.State OcxState { get; set; }

        [Browsable(false)]
        public ContainerControl ContainingControl { get; set; }

        /// <summary>An ActiveX host takes Enabled; the WinForms browser refuses it, so it is kept here.</summary>
        [Browsable(false)]
        public new bool Enabled { get; set; } = true;

        /// <summary>Opens the address; flags, target frame, post data and headers are not used.</summary>
        public void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers)
        {
            Navigate(URL);
        }

        /// <summary>Runs a browser command; printing shows the print dialog.</summary>
        public void ExecWB(SHDocVw.OLECMDID cmdID, SHDocVw.OLECMDEXECOPT cmdexecopt)
        {
            if (cmdID == SHDocVw.OLECMDID.OLECMDID_PRINT)
            {
                ShowPrintDialog();
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
