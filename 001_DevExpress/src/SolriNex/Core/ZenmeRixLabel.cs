/*
 * Custom-painted text control with an optional image at its top-left and the text drawn to its
 * right. Text wider than the space left is wrapped by repeatedly cutting back to a separator
 * character, and the control height is set to cover the lines drawn. Painting runs in OnPaint and
 * also, through CreateGraphics, whenever text, font, color or size change. Inside a
 * TableLayoutPanel a label without AutoWidth first takes the width of its columns, and _IsResized
 * stops that width change from re-entering the resize handler.
 */
namespace DevExpress.SolriNex.Core
{
  using System;
  using System.Collections.Generic;
  using System.Windows.Forms;
  using System.Drawing;
  using System.ComponentModel;

  public class ZenmeRixLabel : Control
  {
    private Image _Image;
    private Boolean _AutoWidth;
    private Boolean _IsResized;

    public ZenmeRixLabel() : base()
    {
      InitializeComponent();
    }

    private void InitializeComponent()
    {
      this.SuspendLayout();
      this.BackColor = System.Drawing.SystemColors.Info;
      this.MinimumSize = new System.Drawing.Size(15, 0);
      this.TextChanged += new EventHandler(ZenmeRixLabel_Resize);
      this.FontChanged += new EventHandler(ZenmeRixLabel_Resize);
      this.Resize += new EventHandler(ZenmeRixLabel_Resize);
      this.ForeColorChanged += new EventHandler(ZenmeRixLabel_Resize);
      this.SizeChanged += new EventHandler(ZenmeRixLabel_Resize);
      this.ResumeLayout(false);
    }

    #region Draw text

    private void DrawString(Graphics gr, String text, Point point)
    {
      if (gr == null || String.IsNullOrEmpty(text))
        return;

      using (SolidBrush brush = new SolidBrush(this.ForeColor))
        gr.DrawString(text, this.Font, brush, point);

    }

    private Boolean IsCharSeparator(Char character)
    {
      switch (character)
      {
        case ' ':
        case ',':
        case '.':
        case ':':
          return true;
      }
      return false;
    }

    /// <summary>
    /// Returns the index of the last space, comma, period or colon, or -1 when there is none or the
    /// text is empty.
    /// </summary>
    private Int32 GetIndexSymbol(String text)
    {
      if (String.IsNullOrEmpty(text))
        return -1;

      Int32 index = text.Length - 1;
      while (index >= 0 && !IsCharSeparator(text[index]))
        index--;

      return index;
    }

    /// <summary>
    /// Finds the longest prefix that fits the width, leaving room for the image while the line is
    /// still beside it. Each pass cuts at the last separator, dropping it, or drops one character
    /// when there is none; a separator at the cut point is then reattached, so a too-wide "Go to
    /// line" becomes "Go to " and the rest starts at "line".
    /// </summary>
    private String GetStringToDraw(String original, Graphics graphics, Int32 height)
    {
      String result = (String)original.Clone();

      Int32 imageWidth = height < this.ImageHeight ? this.ImageWidth : 0;

      SizeF stringSize = graphics.MeasureString(result, this.Font);

      if (stringSize.Width <= this.Width - imageWidth)
        return result;

      while (stringSize.Width > this.Width - imageWidth && !String.IsNullOrEmpty(result))
      {
        Int32 index = GetIndexSymbol(result);
        if (index < 0)
          index = result.Length - 1;
        result = result.Remove(index, result.Length - index);
        stringSize = graphics.MeasureString(result, this.Font);
      }

      if (IsCharSeparator(original[result.Length]))
        result += original[result.Length];

      return result;
    }

    private void DrawMultiString(Graphics graphics, String Text)
    {
      Int32 height = 0;
      DrawMultiString(graphics, Text, ref height);
      this.Height = height;
    }

    /// <summary>
    /// Draws one line at the current y offset, shifted right by the image width while y is still
    /// above the image's bottom, then advances height by that line's height and recurses on the
    /// remainder. If nothing fits, the whole remainder is drawn in one call and height is not
    /// advanced.
    /// </summary>
    private void DrawMultiString(Graphics graphics, String text, ref Int32 height)
    {
      Int32 imageOffset = height < this.ImageHeight ? this.ImageWidth : 0;
      String stringToDraw = GetStringToDraw(text, graphics, height);

      if (String.IsNullOrEmpty(stringToDraw))
      {
        DrawString(graphics, text, new Point(imageOffset, height));
        return;
      }

      text = text.Remove(0, stringToDraw.Length);
      Boolean end = String.IsNullOrEmpty(text);

      DrawString(graphics, stringToDraw, new Point(imageOffset, height));
      height += (Int32)graphics.MeasureString(stringToDraw, this.Font).Height;
      if (!end)
        DrawMultiString(graphics, text, ref height);
    }

    /// <summary>
    /// AutoWidth makes the control as wide as the text plus the image plus one pixel, so the
    /// single-line branch is then normally taken; otherwise text that does not fit is wrapped. An
    /// exception paints its stack trace in place of the label.
    /// </summary>
    private void PaintLabel(Graphics g)
    {
      try
      {
        if (this.Image != null)
          g.DrawImage(this.Image, new Point(0, 0));
        SizeF stringSize = g.MeasureString(this.Text, this.Font);

        if (this._AutoWidth)
          this.Width = (Int32)stringSize.Width + this.ImageWidth + 1;

        if (stringSize.Width <= this.Width - this.ImageWidth)
        {
          DrawString(g, this.Text, new Point(this.ImageWidth, 0));
          this.Height = Math.Max((Int32)stringSize.Height, this.ImageHeight);
        }
        else
          DrawMultiString(g, this.Text);
      }
      catch (Exception ex)
      {
        using (System.Drawing.Font font = new System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8))
        using (SolidBrush brush = new SolidBrush(Color.Black))
          g.DrawString(ex.StackTrace, font, brush, new Point(0, 0));
      }
    }

    #endregion

    private Int32 ImageWidth
    {
      get
      {
        if (this.Image == null)
          return 0;
        return this.Image.Width;
      }
    }

    private Int32 ImageHeight
    {
      get
      {
        if (this.Image == null)
          return 0;
        return this.Image.Height;
      }
    }

    [DefaultValue(null)]
    public Image Image
    {
      get { return _Image; }
      set
      {
        _Image = value;
        this.Invalidate();
      }
    }
    
    public Boolean AutoWidth
    {
      get { return _AutoWidth; }
      set { _AutoWidth = value; }
    }
      
    /// <summary>
    /// Sums the widths of the columns the label spans, minus 3 pixels each, so columns of 100 and
    /// 80 give 174; AutoWidth labels and labels outside a table are left alone.
    /// </summary>
    private void CalcWidthIfNeeded(TableLayoutPanel table)
    {
      if (table == null || this.AutoWidth)
        return;

      Int32 col = table.GetColumn(this);
      Int32 cols = table.GetColumnSpan(this);
      Int32 calcWidth = 0;

      Int32[] colWidth = table.GetColumnWidths();
      for (Int32 index = col; index < col + cols; index++)
        calcWidth += colWidth[index] - 3;

      try
      {
        _IsResized = true;
        this.Width = calcWidth;
      }
      finally
      {
        _IsResized = false;
      }
    }

    #region Events

    protected override void OnPaint(PaintEventArgs e)
    {
      CalcWidthIfNeeded(this.Parent as TableLayoutPanel);
      PaintLabel(e.Graphics);
    }

    /// <summary>
    /// Skipped while CalcWidthIfNeeded sets the width, which would otherwise re-enter this handler
    /// through Resize and SizeChanged.
    /// </summary>
    private void ZenmeRixLabel_Resize(object sender, EventArgs e)
    {
      if (this._IsResized)
        return;

      CalcWidthIfNeeded(this.Parent as TableLayoutPanel);
      using (Graphics graphics = this.CreateGraphics())
        PaintLabel(graphics);
    }
    #endregion
  }
}
