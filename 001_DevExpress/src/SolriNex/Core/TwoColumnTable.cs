/*
 * Auto-sizing two-column table that adds rows of label pairs built from text or from an
 * ActionHeaderRowInfo. Every AddRow overload ends in the control overload, which appends a row
 * with the left control in column 0 and the right one, anchored top-right, in column 1.
 */
namespace DevExpress.SolriNex.Core
{
  using System;
  using System.Windows.Forms;
  using System.Drawing;
  
  public class TwoColumnTable : TableLayoutPanel
  {
    private const Int32 INT_ImageTextDistance = 5;

    public TwoColumnTable() : base()
    {
      this.AutoSize = true;
      this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
    }

    private ZenmeRixLabel CreateLabel(String text)
    {
      return new ZenmeRixLabel()
      {
        Text = text,
        AutoWidth = true,
        Anchor = (AnchorStyles.Left | (AnchorStyles.Top | AnchorStyles.Right))
      };
    }

    /// <summary>
    /// Sizes a label to its text plus its image and a 5-pixel gap, leaving labels without an image
    /// as they are; text 60 wide beside a 16-pixel image gives width 81, and the height is the
    /// larger of text and image height.
    /// </summary>
    private void SetLabelSize(ZenmeRixLabel label)
    {
      if (label == null)
        return;
      Graphics gr = this.CreateGraphics();
      SetLabelSize(label, gr);
    }

    private void SetLabelSize(ZenmeRixLabel label, Graphics gr)
    {
      if (label == null || label.Image == null || gr == null)
        return;

      SizeF stringSize = gr.MeasureString(label.Text, label.Font);
      label.Width = ((Int32)stringSize.Width) + label.Image.Width + TwoColumnTable.INT_ImageTextDistance;
      Int32 rightHeight = (Int32)Math.Max(stringSize.Height, label.Image.Height);
      label.Height = rightHeight;
    }

    /// <summary>
    /// A row with an empty or null side is skipped.
    /// </summary>
    public void AddRow(String leftText, String rightText)
    {
      if (String.IsNullOrEmpty(leftText) || String.IsNullOrEmpty(rightText))
        return;

      this.AddRow(CreateLabel(leftText), CreateLabel(rightText));
    }

    public void AddRow(ActionHeaderRowInfo row)
    {
      if (row == null)
        return;

      ZenmeRixLabel leftLabel = CreateLabel(row.LeftSide);
      ZenmeRixLabel rightLabel = CreateLabel(row.RighSide);

      if (row.HasLeftImage)
        leftLabel.Image = row.LeftImage;

      this.AddRow(leftLabel, rightLabel);
    }

    public void AddRow(Control leftControl, Control rightControl)
    {
      if (leftControl == null || rightControl == null)
        return;

      // Growing RowCount first makes the new last row index RowCount - 1, which is 0 for the first
      // row.
      this.RowCount += 1;
      Int32 newRow = this.RowCount - 1;
      this.Controls.Add(leftControl, 0, newRow);

      rightControl.Anchor = (AnchorStyles.Right | AnchorStyles.Top);
      this.Controls.Add(rightControl, 1, newRow);
    }

    public Boolean HasControls
    {
      get
      {
        return this.Controls.Count > 0;
      }
    }
  }
}
