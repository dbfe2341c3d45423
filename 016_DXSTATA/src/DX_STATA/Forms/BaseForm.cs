/*
 * Supplies a base form that turns borderless when it loads, plus a helper that gives an
 * Infragistics UltraGrid a shared look and behavior. The two shorter setGridAppearance overloads
 * forward to the full one and fill each omitted flag with true, so a plain call shows row
 * selectors and fits the columns to the grid width. The helper only sets layout properties on the
 * grid it is given, so calling it again reapplies the same settings.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;

namespace DX_STATA.Forms
{
  /// <summary>
  /// Summary description for BaseForm.
  /// </summary>
  public class BaseForm : System.Windows.Forms.Form
  {
    /// <summary>
    /// Stays null unless designer components are added; Dispose checks for that before disposing
    /// it.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    public BaseForm()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
    }

    public void setGridAppearance (ref UltraGrid dg)
    { setGridAppearance (ref dg, true, true); }

    public void setGridAppearance (ref UltraGrid dg, bool bdisplayRowSelector)
    { setGridAppearance( ref dg, bdisplayRowSelector, true); }

    public void setGridAppearance(ref UltraGrid dg, bool bdisplayRowSelector, bool bAutoFit)
    {
      dg.DisplayLayout.Appearance.BackColor = Color.White;
      dg.DisplayLayout.GroupByBox.Hidden = true;
      dg.DisplayLayout.CaptionVisible = DefaultableBoolean.False;
      // With autofit, the columns are resized to share the visible width. Without it, each column
      // keeps its own width and both scrollbars are turned on so that wide layouts can still be
      // reached.
      if (bAutoFit)
      {
        dg.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
      }
      else
      {
        dg.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None;
        dg.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both;
      }

      dg.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell;
      dg.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None;


      if (!bdisplayRowSelector)
      {
        dg.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
      }
      else
      {
        dg.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True;
        dg.DisplayLayout.Override.RowSelectorStyle = Infragistics.Win.HeaderStyle.XPThemed;
        // Row selectors show each row's index, so the numbers follow row position rather than any
        // data value.
        dg.DisplayLayout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex;
      }

      dg.DisplayLayout.Override.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;

      dg.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended;
      dg.DisplayLayout.Override.CellMultiLine = DefaultableBoolean.True;
      // Rows can grow to fit multi-line cell text, and the user can resize a row only by dragging
      // in the row-selector area.
      dg.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree;

      dg.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
      // The empty string makes null cells show blank instead of the grid's default null text.
      dg.DisplayLayout.Override.NullText = "";

      dg.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;

      // Selected and active cells share black-on-WhiteSmoke colors while the active row stays
      // white, so only the cells in focus stand out.
      dg.DisplayLayout.Override.SelectedCellAppearance.ForeColor = Color.Black;
      dg.DisplayLayout.Override.SelectedCellAppearance.BackColor = Color.WhiteSmoke;

      dg.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.Black;
      dg.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.WhiteSmoke;

      dg.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.White;
      dg.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black;

      dg.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select;
      dg.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
      dg.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes;

      dg.DisplayLayout.Appearance.BorderColor = Color.Gray;
      dg.DisplayLayout.Appearance.BackColor = Color.White;

      dg.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid;
      dg.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid;

      dg.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
    }

    /// <summary>
    /// Runs at Load, after the constructor, so any border style a derived form sets in its own
    /// designer code is replaced with none.
    /// </summary>
    private void BaseForm_Load(object sender, System.EventArgs e)
    {
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
      if(disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code
    private void InitializeComponent()
    {
      this.SuspendLayout();
      // 
      // BaseForm
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(292, 273);
      this.Name = "BaseForm";
      this.Text = "BaseForm";
      this.Load += new System.EventHandler(this.BaseForm_Load);
      this.ResumeLayout(false);
    }
    #endregion
  }
}
