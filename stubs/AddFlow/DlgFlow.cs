// Stands in for Lassalle AddFlow's property dialogs (Lassalle.DlgFlow.DlgFlow): a dialog for the line style and colour of links.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Lassalle.Flow;

namespace Lassalle.DlgFlow
{
    public class DlgFlow
    {
        /// <summary>
        /// Lets the user pick the dash style, colour and width of a link: the one given, else the
        /// selected link, else the look that new links are drawn with.
        /// </summary>
        public DialogResult LinkPropertyPage(AddFlow flow, Link link)
        {
            Link oLink = link ?? (flow.SelectedItem as Link) ?? flow.DefLinkProp;
            using (var oForm = new Form { Text = "Link", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ClientSize = new Size(240, 130), StartPosition = FormStartPosition.CenterParent })
            {
                var cboStyle = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Bounds = new Rectangle(90, 10, 140, 21) };
                foreach (DashStyle e in new[] { DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot }) cboStyle.Items.Add(e);
                cboStyle.SelectedItem = oLink.DashStyle;
                var nudWidth = new NumericUpDown { Minimum = 1, Maximum = 10, Value = Math.Max(1, Math.Min(10, oLink.DrawWidth)), Bounds = new Rectangle(90, 38, 60, 21) };
                Color oColor = oLink.DrawColor;
                var btnColor = new Button { Text = "Colour...", Bounds = new Rectangle(90, 64, 80, 23), BackColor = oColor };
                btnColor.Click += (s, a) =>
                {
                    using (var oDialog = new ColorDialog { Color = oColor })
                    {
                        if (oDialog.ShowDialog(oForm) == DialogResult.OK) btnColor.BackColor = oColor = oDialog.Color;
                    }
                };
                var btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(74, 98, 75, 23) };
                var btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(155, 98, 75, 23) };
                oForm.Controls.AddRange(new Control[] { new Label { Text = "Style", Bounds = new Rectangle(10, 13, 70, 18) }, cboStyle, new Label { Text = "Width", Bounds = new Rectangle(10, 41, 70, 18) }, nudWidth, btnColor, btnOK, btnCancel });
                oForm.AcceptButton = btnOK;
                oForm.CancelButton = btnCancel;
                DialogResult eResult = oForm.ShowDialog(flow.FindForm());
                if (eResult == DialogResult.OK)
                {
                    if (cboStyle.SelectedItem != null) oLink.DashStyle = (DashStyle)cboStyle.SelectedItem;
                    oLink.DrawWidth = (int)nudWidth.Value;
                    oLink.DrawColor = oColor;
                }
                return eResult;
            }
        }
    }
}
