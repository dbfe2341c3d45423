// Stands in for the Microsoft Masked Edit ActiveX wrapper (AxMSMask.AxMaskEdBox), over the WinForms MaskedTextBox.
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace AxMSMask
{
    public class MaskEdBoxEvents_KeyUpEvent
    {
        public short keyCode;
        public short shift;

        public MaskEdBoxEvents_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    public delegate void MaskEdBoxEvents_KeyUpEventHandler(object sender, MaskEdBoxEvents_KeyUpEvent e);

    public class AxMaskEdBox : MaskedTextBox, ISupportInitialize
    {
        private string msMask = "";

        public event MaskEdBoxEvents_KeyUpEventHandler KeyUpEvent;

        public AxMaskEdBox()
        {
            PromptChar = '_';
            TextMaskFormat = MaskFormat.IncludePromptAndLiterals;
            CutCopyMaskFormat = MaskFormat.IncludePromptAndLiterals;
        }

        [Browsable(false)]
        public AxHost.State OcxState { get; set; }

        [Browsable(false)]
        public ContainerControl ContainingControl { get; set; }

        /// <summary>
        /// The edit mask as callers write it: # takes a digit, every other character is shown as it
        /// stands (e.g. "####.##-####.##").
        /// </summary>
        public new string Mask
        {
            get { return msMask; }
            set
            {
                msMask = value ?? "";
                var oMask = new StringBuilder();
                foreach (char c in msMask)
                {
                    if (c == '#') oMask.Append('0');
                    else if (char.IsLetterOrDigit(c) || "\\<>|&?CLA09#.,:/$".IndexOf(c) >= 0) oMask.Append('\\').Append(c);
                    else oMask.Append(c);
                }
                base.Mask = oMask.ToString();
            }
        }

        /// <summary>The text with its literals, and the prompt character where nothing is typed yet.</summary>
        public string defaultText
        {
            get { return FormattedText; }
            set { Text = value; }
        }

        public string FormattedText
        {
            get { return MaskedTextProvider == null ? Text : MaskedTextProvider.ToString(true, true); }
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            KeyUpEvent?.Invoke(this, new MaskEdBoxEvents_KeyUpEvent((short)e.KeyValue, (short)((int)e.Modifiers >> 16)));
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
