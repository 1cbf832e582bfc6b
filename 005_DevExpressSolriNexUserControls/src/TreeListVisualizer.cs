/*
 * Paints every part of a tree list whose nodes carry INodeInfo records for projects, files,
 * namespaces, types, members, reference types and references, and keeps the tree column wide
 * enough for the visible rows. Start attaches to a list and column, sets the background colours
 * and subscribes the custom-draw, height, expand/collapse and resize handlers; Stop unsubscribes
 * them and clears both fields. The cell handler finds the node's INodeInfo and dispatches on
 * NodeType to a painter that draws the text and a parenthesised summary; references are drawn with
 * syntax tokens and a highlighted eseldavo range. Column width is recomputed at once on expand,
 * collapse and Update, and through a 900 ms timer after resizing or scrolling. The cached space
 * width and the selection rectangle are static, so every instance shares them.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Columns;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.ZenmeRix.Controls.XtraTreeList.ViewInfo;

namespace DevExpress.SolriNex.UserControls
{
  public class TreeListVisualizer
  {
    /// <summary>
    /// Pixel gap between a node's text and its summary, also used as the summary's left offset in
    /// the Graphics overload of DrawSummary.
    /// </summary>
    private const int INT_SummarySpacing = 5;
    private const int INT_IconSpace = 2;
    /// <summary>
    /// Side in pixels of the square node icon; the selection rectangle also extends this far left
    /// of the cell to cover the icon.
    /// </summary>
    private const int INT_IconSide = 16;
    /// <summary>
    /// Pixel width of one space in the editor font, measured on the first reference paint and reset
    /// to 0 by Start so it is measured again; static, so shared by all instances.
    /// </summary>
    private static int _SpaceWidth = 0;
    /// <summary>
    /// Static rectangle recomputed by DrawNodeCell around the last selected cell painted, icon area
    /// included.
    /// </summary>
    private static Rectangle _SelectionRect = Rectangle.Empty;
    private IFontSettingsProvider _FontSettings;
    /// <summary>
    /// Created on first use by the NeedToCalculateColumnWidth setter; stays null until then.
    /// </summary>
    private Timer _TmrCalculateColumnWidth;
    /// <summary>
    /// Fonts, colours and line heights for all painting, built once from the font settings in the
    /// constructor.
    /// </summary>
    private DrawingSettings _DrawingSettings;
    /// <summary>
    /// The attached list and column; both are null before Start and after Stop, and handlers check
    /// _List before using it.
    /// </summary>
    private TreeList _List;
    private TreeListColumn _Column;

    public TreeListVisualizer() :
      this(new DefaultFontSettingsProvider())
    { }

    /// <summary>
    /// The same provider object feeds DrawingSettings and the direct FontSettings reads for
    /// background and foreground colours, so the two stay consistent.
    /// </summary>
    public TreeListVisualizer(IFontSettingsProvider fontSettings)
    {
      _FontSettings = fontSettings;
      _DrawingSettings = new DrawingSettings(_FontSettings);
    }

    /// <summary>
    /// A null list is ignored. AfterExpand is wired to list_AfterCollapse as well, so expanding and
    /// collapsing both recompute the column width.
    /// </summary>
    private void SubscribeEvents(TreeList list)
    {
      if (list == null)
        return;
      list.CustomDrawNodeIndicator += new CustomDrawNodeIndicatorEventHandler(list_CustomDrawNodeIndicator);
      list.TopVisibleNodeIndexChanged += new EventHandler(list_TopVisibleNodeIndexChanged);
      list.CustomDrawNodeCell += new CustomDrawNodeCellEventHandler(list_CustomDrawNodeCell);
      list.AfterCollapse += new NodeEventHandler(list_AfterCollapse);
      list.AfterExpand += new NodeEventHandler(list_AfterCollapse);
      list.CustomDrawNodeImages += new CustomDrawNodeImagesEventHandler(list_CustomDrawNodeImages);
      list.CustomDrawNodeButton += new CustomDrawNodeButtonEventHandler(list_CustomDrawNodeButton);
      list.CustomDrawEmptyArea += new CustomDrawEmptyAreaEventHandler(list_CustomDrawEmptyArea);
      list.CalcNodeHeight += new CalcNodeHeightEventHandler(list_CalcNodeHeight);
      list.SizeChanged += new EventHandler(list_SizeChanged);
    }

    /// <summary>
    /// Removing with freshly created delegates works because delegate equality compares target and
    /// method. This list must match SubscribeEvents exactly, or Start would leave a previous list
    /// painting through this instance.
    /// </summary>
    private void UnsubscribeEvents(TreeList list)
    {
      if (list == null)
        return;
      list.CustomDrawNodeIndicator -= new CustomDrawNodeIndicatorEventHandler(list_CustomDrawNodeIndicator);
      list.TopVisibleNodeIndexChanged -= new EventHandler(list_TopVisibleNodeIndexChanged);
      list.CustomDrawNodeCell -= new CustomDrawNodeCellEventHandler(list_CustomDrawNodeCell);
      list.AfterCollapse -= new NodeEventHandler(list_AfterCollapse);
      list.AfterExpand -= new NodeEventHandler(list_AfterCollapse);
      list.CustomDrawNodeImages -= new CustomDrawNodeImagesEventHandler(list_CustomDrawNodeImages);
      list.CustomDrawNodeButton -= new CustomDrawNodeButtonEventHandler(list_CustomDrawNodeButton);
      list.CustomDrawEmptyArea -= new CustomDrawEmptyAreaEventHandler(list_CustomDrawEmptyArea);
      list.CalcNodeHeight -= new CalcNodeHeightEventHandler(list_CalcNodeHeight);
      list.SizeChanged -= new EventHandler(list_SizeChanged);
    }

    /// <summary>
    /// The 900 ms delay lets a burst of resize or scroll events lead to one width calculation, made
    /// 900 ms after the last event.
    /// </summary>
    private Timer RecreateCalculateColumnWidthTimer()
    {
      return RecreateTimer(new EventHandler(tmrCalculateColumnWidth_Tick), 900);
    }

    /// <summary>
    /// The timer starts disabled; the NeedToCalculateColumnWidth setter turns it on. A Windows
    /// Forms timer ticks on the UI thread, so the tick handler may touch the list directly.
    /// </summary>
    private Timer RecreateTimer(EventHandler tickHandler, int interval)
    {
      Timer result = new Timer();
      result.Enabled = false;
      result.Interval = interval;
      result.Tick += tickHandler;
      return result;
    }

    /// <summary>
    /// Clears the cell with its appearance brush before text is drawn, so nothing from earlier
    /// paints shows through.
    /// </summary>
    private void PaintBackground(CustomDrawNodeCellEventArgs e)
    {
      e.Graphics.FillRectangle(e.Appearance.GetBackBrush(e.Cache), e.Bounds);
    }

    /// <summary>
    /// Start and end are pixel offsets from the cell's left edge. For a cell at left 100 with start
    /// 10 and end 50, the border is drawn at x 110, 40 px wide and as tall as the cell.
    /// </summary>
    private void DrawBorder(CustomDrawNodeCellEventArgs e, int eseldavoStartX, int eseldavoEndX)
    {
      Pen pen = SyntaxPainter.GetBorderPen();
      int eseldavoWidth = eseldavoEndX - eseldavoStartX;
      Rectangle rectBorder = new Rectangle(e.Bounds.Left + eseldavoStartX, e.Bounds.Top, eseldavoWidth, e.Bounds.Height);
      e.Graphics.DrawRectangle(pen, rectBorder);
    }

    /// <summary>
    /// Draws a zigzag along the rectangle's bottom: every 4 px a low point at bottom-1 and a peak 2
    /// px further at bottom-3. For left 0 and right 12 the points are at x 0, 2, 4, 6, 8 and 10.
    /// Rectangles 4 px wide or less get a straight line instead.
    /// </summary>
    private void WavyUnderline(Graphics graphics, Rectangle rect, Color color, int width)
    {
      using (Pen p = new Pen(color, width))
      {
        int leftX = rect.Left;
        int rightX = rect.Right;
        int bottomY = rect.Bottom;
        if (rightX - leftX > 4)
        {
          ArrayList list = new ArrayList();
          // Stopping at rightX - 2 keeps each peak, at x + 2, inside the right edge.
          for (int x = leftX; x <= rightX - 2; x += 4)
          {
            list.Add(new Point(x, bottomY - 1));
            list.Add(new Point(x + 2, bottomY - 3));
          }
          Point[] points = (Point[])list.ToArray(typeof(Point));
          graphics.DrawLines(p, points);
        }
        else
        {
          graphics.DrawLine(p, leftX, bottomY - 1, rightX, bottomY - 1);
        }
      }
    }

    /// <summary>
    /// Builds the same rectangle as DrawBorder from the cell-relative pixel range and draws a 1 px
    /// zigzag in the given colour along its bottom.
    /// </summary>
    private void DrawWavyUnderline(CustomDrawNodeCellEventArgs e, int eseldavoStartX, int eseldavoEndX, Color color)
    {
      SyntaxPainter.GetBorderPen();
      int eseldavoWidth = eseldavoEndX - eseldavoStartX;
      Rectangle rectBorder = new Rectangle(e.Bounds.Left + eseldavoStartX, e.Bounds.Top, eseldavoWidth, e.Bounds.Height);
      WavyUnderline(e.Graphics, rectBorder, color, 1);
    }

    /// <summary>
    /// Start and end are pixel positions of the eseldavo inside bounds; the line background is
    /// painted in Mixed mode, and the brush is disposed once painting is done.
    /// </summary>
    private void PaintBackground(Graphics gr, Rectangle bounds, int eseldavoStartX, int eseldavoEndX, int leftPixel, Color eseldavoColor)
    {
      SolidBrush eseldavoBrush = null;
      // Magenta means "no eseldavo colour". In that case a null brush is passed, so the line
      // background is painted without an eseldavo fill.
      if (eseldavoColor != Color.Magenta)
        eseldavoBrush = new SolidBrush(eseldavoColor);
      SyntaxPainter.PaintLineBackground(gr, bounds, leftPixel, LineEseldavo.Mixed, eseldavoStartX, eseldavoEndX, null, eseldavoBrush, false, 0);
      if (eseldavoBrush != null)
        eseldavoBrush.Dispose();
    }

    /// <summary>
    /// Places the summary just after the parent text and aligns it to the bottom of the cell. With
    /// the cell at x 20 and parent text 80 px wide, the summary starts at x 105. A null summary
    /// draws nothing; any other value is wrapped in parentheses.
    /// </summary>
    private void DrawSummary(CustomDrawNodeCellEventArgs e, string parentText, string summary, Font parentFont, DrawingSettings settings)
    {
      if (summary == null)
        return;
      summary = string.Format("({0})", summary);
      int textWidth = (int)Math.Ceiling(e.Graphics.MeasureString(parentText, parentFont, int.MaxValue).Width);
      int height = (int)Math.Ceiling(e.Graphics.MeasureString(summary, settings.SummaryFont, int.MaxValue).Height);
      SolidBrush brush = new SolidBrush(settings.SummaryColor);
      e.Graphics.DrawString(summary, settings.SummaryFont, brush, e.Bounds.X + textWidth + INT_SummarySpacing, e.Bounds.Bottom - height);
      brush.Dispose();
    }

    /// <summary>
    /// Draws the parenthesised summary at the top of bounds, indented by the spacing, without
    /// measuring any parent text.
    /// </summary>
    private void DrawSummary(Graphics gr, Rectangle bounds, string summary, DrawingSettings settings)
    {
      if (summary == null)
        return;
      summary = string.Format("({0})", summary);
      SolidBrush brush = new SolidBrush(settings.SummaryColor);
      gr.DrawString(summary, settings.SummaryFont, brush, bounds.X + INT_SummarySpacing, bounds.Y);
      brush.Dispose();
    }

    /// <summary>
    /// The background is painted even when text is null, so an empty cell is still cleared. The
    /// summary is placed from the width of the trimmed text, which is what gets drawn, and empty
    /// summaries are skipped here because DrawSummary only tests for null.
    /// </summary>
    private void DrawNode(CustomDrawNodeCellEventArgs e, string text, string summary, Font font, Color color, DrawingSettings settings)
    {
      PaintBackground(e);
      if (text == null)
        return;
      text = text.Trim();
      SolidBrush brush = new SolidBrush(color);
      // Drawing into the cell rectangle lets GDI+ wrap or clip text that does not fit the cell.
      e.Graphics.DrawString(text, font, brush, e.Bounds);
      brush.Dispose();
      if (string.IsNullOrEmpty(summary))
        return;
      DrawSummary(e, text, summary, font, settings);
    }

    /// <summary>
    /// Each node painter picks only a font and colour from the settings and hands the node's text
    /// and summary to DrawNode.
    /// </summary>
    private void PaintProjectNode(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, nodeInfo.Text, nodeInfo.GetSummary(node), settings.ProjectFont, settings.ProjectNodeColor, settings);
    }

    /// <summary>
    /// Only the file name part of the stored path is shown; GetSourceFileNodeWidth measures the
    /// same string so the column width matches.
    /// </summary>
    private void PaintSourceFile(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, Path.GetFileName(nodeInfo.Text), nodeInfo.GetSummary(node), settings.SourceFileFont, settings.SourceFileNodeColor, settings);
    }

    private void PaintType(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, nodeInfo.Text, nodeInfo.GetSummary(node), settings.TypeFont, settings.TypeNodeColor, settings);
    }

    private void PaintMember(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, nodeInfo.Text, nodeInfo.GetSummary(node), settings.MemberFont, settings.MemberNodeColor, settings);
    }

    private void PaintNamespaceNode(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, nodeInfo.Text, nodeInfo.GetSummary(node), settings.NamespaceFont, settings.NamespaceNodeColor, settings);
    }

    /// <summary>
    /// Reference type nodes use their own font but share the namespace node colour.
    /// </summary>
    private void PaintReferenceType(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      DrawNode(e, nodeInfo.Text, nodeInfo.GetSummary(node), settings.ReferenceTypeFont, settings.NamespaceNodeColor, settings);
    }

    /// <summary>
    /// Every node type except Reference gets a summary. A Reference gets one only when it has no
    /// parent, its parent's Tag holds no INodeInfo, or the parent is not a ReferenceType node.
    /// </summary>
    private bool NeedDrawSummary(TreeListNode node, INodeInfo nodeInfo)
    {
      if (node == null || nodeInfo == null)
        return false;
      if (nodeInfo.NodeType != NodeType.Reference)
        return true;
      if (node.ParentNode == null)
        return true;
      INodeInfo parentNodeInfo = node.ParentNode.Tag as INodeInfo;
      return (parentNodeInfo == null || parentNodeInfo.NodeType != NodeType.ReferenceType);
    }

    /// <summary>
    /// Needs non-null Text, LeftText and RightText, since their lengths give the eseldavo's
    /// character range. GetEseldavoCoordinates turns that range into pixel positions using the same
    /// fonts and tab format used for painting.
    /// </summary>
    private void PaintReference(CustomDrawNodeCellEventArgs e, DrawingSettings settings, TreeListNode node, INodeInfo nodeInfo)
    {
      if (nodeInfo == null)
        return;
      string language = nodeInfo.LanguageID;
      string text = nodeInfo.Text;
      string leftText = nodeInfo.LeftText;
      int eseldavoEndX = text.Length;
      // Measured once and shared by every instance until Start resets it; the value goes into both
      // coordinate calculation and token painting.
      if (_SpaceWidth == 0)
        _SpaceWidth = (int)SyntaxPainter.GetTextWidth(e.Graphics, " ", settings.EditorFont, SyntaxPainter.TabbedFormat);
      TokenCollection tokens = nodeInfo.Tokens;
      // The eseldavo starts right after the left text, counted in characters.
      int eseldavoStartX = leftText.Length;
      // This marks the end of the eseldavoed part in characters: the text length minus the
      // right-hand text, plus one. For a 30-character line with 10 characters of right text it
      // gives 21.
      int startEndX = eseldavoEndX - nodeInfo.RightText.Length + 1;
      int eseldavoStartXLine;
      int eseldavoEndXLine;
      SyntaxPainter.GetEseldavoCoordinates(e.Graphics, tokens, text, language, eseldavoStartX, startEndX, settings.EditorFont, settings.EditorBoldFont,
        SyntaxPainter.TabbedFormat, _SpaceWidth, out eseldavoStartXLine, out eseldavoEndXLine);
      Color backColor = nodeInfo.CenterTextColor;
      // The background uses the reference line height, so it lines up with the node height set in
      // list_CalcNodeHeight.
      Rectangle bounds = new Rectangle(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, settings.ReferenceLineHeight);
      // Passed as the leftPixel argument of PaintLineBackground, so no horizontal offset is
      // applied.
      int paintPixel = 0;
      // For a range spanning several lines, the eseldavo is placed by measuring the left and
      // centre texts, and the line is drawn in one colour without token highlighting.
      if (nodeInfo.Range.LineCount > 1)
      {
        // The eseldavo runs from the rounded-up width of the left text to that plus the width of
        // the centre text. A 40.3 px left text and a 60 px centre text give 41 to 101.
        SizeF textSizeLeft = e.Graphics.MeasureString(nodeInfo.LeftText, settings.EditorFont, int.MaxValue, SyntaxPainter.TabbedFormat);
        int centerX = (int)Math.Ceiling(textSizeLeft.Width);
        int widthCenter = (int)Math.Ceiling(e.Graphics.MeasureString(nodeInfo.CenterText, settings.EditorFont, int.MaxValue, SyntaxPainter.TabbedFormat).Width);
        PaintBackground(e.Graphics, bounds, centerX, centerX + widthCenter, paintPixel, nodeInfo.CenterTextColor);
        // Multi-line ranges draw the whole text in the provider's foreground colour instead of
        // token colours.
        SolidBrush brush = new SolidBrush(FontSettings.ForegroundColor);
        e.Graphics.DrawString(text, settings.EditorFont, brush, e.Bounds.X, e.Bounds.Y, SyntaxPainter.TabbedFormat);
        brush.Dispose();
      }
      else
      {
        // Single-line ranges use the pixel coordinates from GetEseldavoCoordinates; the delegate
        // returns DecreaseEseldavo for every token.
        PaintBackground(e.Graphics, bounds, eseldavoStartXLine, eseldavoEndXLine, paintPixel, nodeInfo.CenterTextColor);
        SyntaxPainter.PaintForegroundTokens(e.Graphics, e.Bounds, tokens, text, language, settings.EditorFont, settings.EditorBoldFont, _SpaceWidth, false, 0,
            SyntaxPainter.TabbedFormat, delegate { return CodeEseldavo.DecreaseEseldavo; });
      }
      // The summary follows the full text, measured in the editor font that was used to draw it.
      if (NeedDrawSummary(node, nodeInfo))
        DrawSummary(e, text, nodeInfo.GetSummary(node), settings.EditorFont, settings);
    }

    /// <summary>
    /// Shrinking by 1 px keeps the right and bottom edges inside the bounds, because DrawRectangle
    /// draws one pixel past width and height. The border is drawn in a 33 blend of line colour and
    /// background, then the four edges are redrawn in full colour inset by one pixel, so only the
    /// corner pixels keep the blend.
    /// </summary>
    private void DrawButtonBackground(CustomDrawNodeButtonEventArgs e, DrawingSettings setting)
    {
      Rectangle rectButton = e.Bounds;
      rectButton.Width -= 1;
      rectButton.Height -= 1;
      Color backgroundColor = FontSettings.BackgroundColor;
      using (SolidBrush backgroundBrush = new SolidBrush(backgroundColor))
        e.Graphics.FillRectangle(backgroundBrush, rectButton);
      using (Pen bordendPen = new Pen(ColorServices.BlendColor(setting.ExpandCollapseButtonLineColor, backgroundColor, 33)))
        e.Graphics.DrawRectangle(bordendPen, rectButton);
      using (Pen headerPen = new Pen(setting.ExpandCollapseButtonLineColor))
      {
        e.Graphics.DrawLine(headerPen, rectButton.Left + 1, rectButton.Top, rectButton.Right - 1, rectButton.Top);
        e.Graphics.DrawLine(headerPen, rectButton.Left + 1, rectButton.Bottom, rectButton.Right - 1, rectButton.Bottom);
        e.Graphics.DrawLine(headerPen, rectButton.Left, rectButton.Top + 1, rectButton.Left, rectButton.Bottom - 1);
        e.Graphics.DrawLine(headerPen, rectButton.Right, rectButton.Top + 1, rectButton.Right, rectButton.Bottom - 1);
      }
    }

    /// <summary>
    /// Draws inside bounds inset by 2 px: a horizontal stroke through the middle, plus a vertical
    /// stroke when the node is collapsed, giving minus or plus. For 9x9 bounds the inner box is 5x5
    /// and the middle row is top + 4.
    /// </summary>
    private void DrawButtonPlusOrMinus(CustomDrawNodeButtonEventArgs e, DrawingSettings setting)
    {
      Rectangle blackLinesRect = e.Bounds;
      blackLinesRect.Inflate(-2, -2);
      int middle = blackLinesRect.Top + blackLinesRect.Height / 2;
      using (Pen darkPen = new Pen(setting.ExpandCollapsePlusMinusLineColor))
      {
        e.Graphics.DrawLine(darkPen, blackLinesRect.Left, middle, blackLinesRect.Right - 1, middle);
        if (!e.Expanded)
        {
          int middleHorizontal = blackLinesRect.Left + blackLinesRect.Width / 2;
          e.Graphics.DrawLine(darkPen, middleHorizontal, blackLinesRect.Top, middleHorizontal, blackLinesRect.Bottom - 1);
        }
        darkPen.Dispose();
      }
    }

    /// <summary>
    /// Centres a 16x16 icon in the target and copies only the image's top-left 16x16 pixels with
    /// the settings' image attributes. A 20x18 target at the origin puts the icon at (2, 1).
    /// Returns false for a null image, so the caller leaves default drawing on.
    /// </summary>
    private bool DrawTransparentImage(Graphics graphics, Image image, Rectangle targetRect, DrawingSettings settings)
    {
      if (image == null)
        return false;
      int y = targetRect.Y + (targetRect.Height - INT_IconSide) / 2;
      int x = targetRect.X + (targetRect.Width - INT_IconSide) / 2;
      Rectangle realRect = new Rectangle(x, y, INT_IconSide, INT_IconSide);
      graphics.DrawImage(image, realRect, 0, 0, INT_IconSide, INT_IconSide, GraphicsUnit.Pixel, settings.TransparentImageAttributes);
      return true;
    }

    private bool DrawTransparentSourceModelIcon(Graphics graphics, Image image, Rectangle targetRect, DrawingSettings settings)
    {
      return DrawTransparentImage(graphics, image, targetRect, settings);
    }

    /// <summary>
    /// Fills the indicator cell with the provider's background and draws a separator line down its
    /// rightmost pixel column.
    /// </summary>
    private void DrawNodeIndicatorBackground(CustomDrawNodeIndicatorEventArgs e, DrawingSettings settings)
    {
      Rectangle bounds = e.Bounds;
      using (SolidBrush backgroundBrush = new SolidBrush(FontSettings.BackgroundColor))
        e.Graphics.FillRectangle(backgroundBrush, bounds);
      int rightX = bounds.Right - 1;
      using (Pen dottedPen = new Pen(settings.SeparatorLineColor))
        e.Graphics.DrawLine(dottedPen, rightX, bounds.Top, rightX, bounds.Bottom);
    }

    /// <summary>
    /// Builds the indicator shape in its own 166 by 197 unit space and scales it by the smaller of
    /// the width and height ratios, so it keeps its proportions and fits the bounds. It is then
    /// moved to the bounds' left edge and centred vertically, 1 px higher. For 14x20 bounds the
    /// scale is about 0.084, the shape about 16.6 px tall, and the vertical offset about 0.7 px.
    /// The caller gets a new GraphicsPath.
    /// </summary>
    private GraphicsPath GetIndicatorGraphicsPath(Rectangle bounds)
    {
      float width = (float)bounds.Width;
      float height = (float)bounds.Height;

      const float left = 0;
      const float right = 165.99995f;
      const float top = 0;
      const float bottom = 197f;
      const float center = 98.59569f;

      PointF zero = new PointF(right, center);
      PointF cornerBottomLeft = new PointF(left, bottom);
      PointF cornerTopLeft = new PointF(left, top);
      PointF curvePointBottom = new PointF(50.22157f, 150.3839f);
      PointF curvePointTop = new PointF(52.40054f, 52.00901f);

      // AddBeziers takes a start point and then three points per cubic segment, so ten points make
      // three segments. Repeated points make the first and last segments straight lines; the
      // middle segment curves from bottom-left to top-left through the two control points.
      PointF[] arr = { zero, zero,
                       cornerBottomLeft, cornerBottomLeft,
                       curvePointBottom, curvePointTop,
                       cornerTopLeft, cornerTopLeft,
                       zero, zero };

      float geometryWidth = right - left;
      float geometryHeight = bottom - top;
      
      GraphicsPath path = new GraphicsPath();

      float scaleX = width / geometryWidth;
      float scaleY = height / geometryHeight;
      float scale = Math.Min(scaleX, scaleY);
      // Scaling is applied before translating, so the bounds offset is not scaled.
      using (Matrix scalingMatrix = new Matrix())
      {
        scalingMatrix.Scale(scale, scale);
        path.AddBeziers(arr);
        path.Transform(scalingMatrix);
      }
      using (Matrix translatingMatrix = new Matrix())
      {
        translatingMatrix.Translate(bounds.Left, bounds.Top + (height - scale * geometryHeight) / 2 - 1);
        path.Transform(translatingMatrix);
      }
      return path;
    }

    /// <summary>
    /// When the list has focus the shape is filled with the full indicator colour. Without focus it
    /// is filled with a 25 blend toward the background and outlined in the full colour. The
    /// smoothing mode is restored afterwards so anti-aliasing does not affect later drawing on the
    /// shared Graphics.
    /// </summary>
    private void DrawNodeIndicatorIcon(CustomDrawNodeIndicatorEventArgs e, Boolean isFocused, DrawingSettings settings)
    {
      Rectangle rectIndicator = e.Bounds;
      // One pixel narrower so the shape stays off the separator line at the right edge.
      rectIndicator.Width -= 1;
      GraphicsPath path = GetIndicatorGraphicsPath(rectIndicator);
      Color indicatibleColor;
      if (isFocused)
        indicatibleColor = settings.IndicatorColor;
      else
        indicatibleColor = ColorServices.BlendColor(settings.IndicatorColor, FontSettings.BackgroundColor, 25);
      using (SolidBrush backgroundBrush = new SolidBrush(indicatibleColor))
      {
        SmoothingMode savedSmoothingMode = e.Graphics.SmoothingMode;
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
        e.Graphics.FillPath(backgroundBrush, path);
        if (!isFocused)
          using (Pen boardPen = new Pen(settings.IndicatorColor))
            e.Graphics.DrawPath(boardPen, path);
        e.Graphics.SmoothingMode = savedSmoothingMode;
      }
    }

    /// <summary>
    /// Takes the INodeInfo from the node's Tag, else from the cell value. A missing node, a missing
    /// record or an unknown node type returns without setting Handled, so the control draws that
    /// cell itself.
    /// </summary>
    private void DrawNodeCell(CustomDrawNodeCellEventArgs e, DrawingSettings settings)
    {
      TreeListNode node = e.Node;
      if (node == null)
        return;
      INodeInfo nodeInfo = node.Tag as INodeInfo;
      if (nodeInfo == null)
        nodeInfo = e.CellValue as INodeInfo;
      if (nodeInfo == null)
        return;
      string summary = nodeInfo.GetSummary(node);
      NodeType nodeType = nodeInfo.NodeType;
      switch (nodeType)
      {
        case NodeType.Reference:
          PaintReference(e, settings, node, nodeInfo);
          break;
        case NodeType.ReferenceType:
          PaintReferenceType(e, settings, node, nodeInfo);
          break;
        case NodeType.Member:
          PaintMember(e, settings, node, nodeInfo);
          break;
        case NodeType.Type:
          PaintType(e, settings, node, nodeInfo);
          break;
        case NodeType.Namespace:
          PaintNamespaceNode(e, settings, node, nodeInfo);
          break;
        case NodeType.File:
          PaintSourceFile(e, settings, node, nodeInfo);
          break;
        case NodeType.Project:
          PaintProjectNode(e, settings, node, nodeInfo);
          break;
        default:
          return;
      }
      // The stored rectangle reaches 16 px left of the cell to include the icon, and is one pixel
      // taller, starting one pixel higher.
      if (node.Selected)
      {
        Rectangle bounds = e.Bounds;
        _SelectionRect = new Rectangle(bounds.X - INT_IconSide,
          e.Bounds.Y - 1,
          e.Bounds.Width + INT_IconSide - 1,
          e.Bounds.Height + 1);
      }
      // Setting Handled stops the control from drawing its own cell over the custom painting.
      e.Handled = true;
    }

    private void DrawNodeButton(CustomDrawNodeButtonEventArgs e, DrawingSettings settings)
    {
      DrawButtonBackground(e, settings);
      DrawButtonPlusOrMinus(e, settings);
      e.Handled = true;
    }

    /// <summary>
    /// Unlike the cell painter, this reads only the Tag. Handled follows the drawing result, so
    /// nodes without an icon keep the default image drawing.
    /// </summary>
    private void DrawNodeImages(CustomDrawNodeImagesEventArgs e, DrawingSettings settings)
    {
      if (e.Node == null)
        return;
      INodeInfo nodeInfo = e.Node.Tag as INodeInfo;
      if (nodeInfo == null || nodeInfo.Icon == null)
        return;
      e.Handled = DrawTransparentSourceModelIcon(e.Graphics, nodeInfo.Icon, e.Bounds, settings);
    }

    /// <summary>
    /// The background and separator are always painted; the shape appears only on selected nodes.
    /// Assumes e.Node is not null.
    /// </summary>
    private void DrawNodeIndicator(CustomDrawNodeIndicatorEventArgs e, Boolean isFocused, DrawingSettings settings)
    {
      DrawNodeIndicatorBackground(e, settings);
      if (e.Node.Selected)
        DrawNodeIndicatorIcon(e, isFocused, settings);
      e.Handled = true;
    }

    private int GetProjectNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return GetTextWidth(graphics, nodeInfo.Text, settings.ProjectFont);
    }
    private int GetNamespaceNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return GetTextWidth(graphics, nodeInfo.Text, settings.NamespaceFont);
    }
    private int GetSourceFileNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return GetTextWidth(graphics, Path.GetFileName(nodeInfo.Text), settings.SourceFileFont);
    }
    private int GetTypeNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return GetTextWidth(graphics, nodeInfo.Text, settings.TypeFont);
    }
    private int GetMemberNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return GetTextWidth(graphics, nodeInfo.Text, settings.MemberFont);
    }
    /// <summary>
    /// Reference widths are measured through SyntaxPainter with the tabbed format, so tabs count as
    /// they do when painted.
    /// </summary>
    private int GetIssueNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return (int)SyntaxPainter.GetTextWidth(graphics, nodeInfo.Text, settings.EditorFont, SyntaxPainter.TabbedFormat);
    }
    private int GetIssueTypeNodeWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      return (int)SyntaxPainter.GetTextWidth(graphics, nodeInfo.Text, settings.ReferenceTypeFont, SyntaxPainter.TabbedFormat);
    }
    /// <summary>
    /// Uses the default string format and rounds up, so a 70.2 px string counts as 71.
    /// </summary>
    private int GetTextWidth(Graphics graphics, string text, Font font)
    {
      return (int)Math.Ceiling(graphics.MeasureString(text, font).Width);
    }
    /// <summary>
    /// Uses the same font per node type as the cell painters, but measures the text only, without
    /// the summary. Returns 0 for null input or an unknown type, so such rows never widen the
    /// column.
    /// </summary>
    private int GetCellWidth(Graphics graphics, INodeInfo nodeInfo, DrawingSettings settings)
    {
      if (graphics == null || nodeInfo == null)
        return 0;
      if (nodeInfo.NodeType == NodeType.Project)
        return GetProjectNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.Namespace)
        return GetNamespaceNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.File)
        return GetSourceFileNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.Type)
        return GetTypeNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.Member)
        return GetMemberNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.ReferenceType)
        return GetIssueTypeNodeWidth(graphics, nodeInfo, settings);
      if (nodeInfo.NodeType == NodeType.Reference)
        return GetIssueNodeWidth(graphics, nodeInfo, settings);
      return 0;
    }

    /// <summary>
    /// Starts from the empty-area width minus 12 as the minimum, then takes the largest cell left
    /// plus text width over the rows in the view info. With an empty area of 300 the minimum is
    /// 288; a row whose cell starts at 40 with 270 px of text raises it to 310. Because the width
    /// is set in finally, early returns still apply the minimum.
    /// </summary>
    private void CalculateColumnWidth(TreeList list, TreeListColumn column, DrawingSettings settings)
    {
      if (list == null)
        return;
      int columnWidth = list.ViewInfo.EmptyArea.Width - 12;

      Graphics graphics = Graphics.FromHwnd(list.Handle);
      try
      {
        // Only rows currently laid out in the view are measured, which is why scrolling triggers
        // another calculation.
        ArrayList rows = list.ViewInfo.RowsInfo.Rows;
        if (rows.Count < 1)
          return;
        // If the first entry is not a RowInfo, no row is measured and the column gets the minimum
        // width.
        RowInfo focusedRow = rows[0] as RowInfo;
        if (focusedRow == null)
          return;
        foreach (RowInfo rowInfo in rows)
        {
          INodeInfo nodeInfo = rowInfo.Node.Tag as INodeInfo;
          if (nodeInfo == null)
            continue;
          ArrayList cells = rowInfo.Cells;
          if (cells != null && cells.Count > 0)
          {
            // Only the first cell of each row is measured; its left edge already includes
            // indentation and icons.
            CellInfo cellInfo = rowInfo.Cells[0] as CellInfo;
            int nodeWidth = cellInfo.Bounds.Left + GetCellWidth(graphics, nodeInfo, settings);
            if (nodeWidth > columnWidth)
              columnWidth = nodeWidth;
          }
        }
      }
      finally
      {
        graphics.Dispose();
        if (column != null)
          column.Width = columnWidth;
      }

    }

    /// <summary>
    /// Does nothing when nothing is attached; otherwise uses the stored list, column and settings.
    /// </summary>
    private void CalculateColumnWidth()
    {
      if (_List == null)
        return;
      CalculateColumnWidth(_List, _Column, _DrawingSettings);
    }

    /// <summary>
    /// Row, selected, focused and empty areas all get the same background, so no row colour marks
    /// selection or focus; the indicator shape marks selected nodes instead.
    /// </summary>
    private void SetTreeListBackColor(TreeList list)
    {
      Color backColor = FontSettings.BackgroundColor;
      list.BackColor = backColor;
      TreeListAppearanceCollection appearance = list.Appearance;
      appearance.Empty.BackColor = backColor;
      appearance.Row.BackColor = backColor;
      appearance.SelectedRow.BackColor = backColor;
      appearance.FocusedCell.BackColor = backColor;
      appearance.FocusedRow.BackColor = backColor;
      list.Appearance.TreeLine.BackColor = _DrawingSettings.DottedLineColor;
    }

    /// <summary>
    /// The old list is unsubscribed before the fields change, so handlers are never attached twice,
    /// even when Start gets the same list again. The space width is reset so the next reference
    /// paint measures it again.
    /// </summary>
    public void Start(TreeList list, TreeListColumn column)
    {
      UnsubscribeEvents(_List);
      _List = list;
      _Column = column;
      _SpaceWidth = 0;
      SetTreeListBackColor(_List);
      SubscribeEvents(_List);
    }
    /// <summary>
    /// The timer is left as it is; a pending tick finds _List null and returns.
    /// </summary>
    public void Stop()
    {
      UnsubscribeEvents(_List);
      _List = null;
      _Column = null;
    }

    /// <summary>
    /// Recomputes the column width at once, without waiting for the timer.
    /// </summary>
    public void Update()
    {
      CalculateColumnWidth();
    }

    private IFontSettingsProvider FontSettings
    {
      get { return _FontSettings; }
    }
    /// <summary>
    /// A new scale is ignored while no list is attached; otherwise the settings take it and the
    /// list is refreshed to repaint. Column width is not recomputed here.
    /// </summary>
    public float FontScale
    {
      get { return _DrawingSettings.FontScale; }
      set
      {
        float oldScale = _DrawingSettings.FontScale;
        if (_DrawingSettings == null || _List == null)
          return;
        _DrawingSettings.FontScale = value;
        _List.Refresh();
      }
    }

    /// <summary>
    /// Reads true while a delayed calculation is pending. Setting it disables the timer and, for
    /// true, enables it again, which restarts the 900 ms countdown each time.
    /// </summary>
    private bool NeedToCalculateColumnWidth
    {
      get
      {
        if (_TmrCalculateColumnWidth == null)
          return false;
        return _TmrCalculateColumnWidth.Enabled;
      }
      set
      {
        if (_TmrCalculateColumnWidth == null)
          _TmrCalculateColumnWidth = RecreateCalculateColumnWidthTimer();
        _TmrCalculateColumnWidth.Enabled = false;
        if (_TmrCalculateColumnWidth.Enabled)
          _TmrCalculateColumnWidth = RecreateCalculateColumnWidthTimer();
        if (value)
          _TmrCalculateColumnWidth.Enabled = true;
      }
    }
    /// <summary>
    /// The timer is stopped first, so each request produces one calculation. Rows are recalculated
    /// when the view info is invalid, so the widths come from the current layout.
    /// </summary>
    private void tmrCalculateColumnWidth_Tick(object sender, EventArgs e)
    {
      NeedToCalculateColumnWidth = false;
      if (_List == null)
        return;
      if (!_List.ViewInfo.IsValid)
        _List.ViewInfo.CalcRowsInfo();
      CalculateColumnWidth();
    }

    /// <summary>
    /// Sets nothing, so the control draws the empty area itself.
    /// </summary>
    private void list_CustomDrawEmptyArea(object sender, CustomDrawEmptyAreaEventArgs e)
    {
    }

    private void list_CustomDrawNodeButton(object sender, CustomDrawNodeButtonEventArgs e)
    {
      DrawNodeButton(e, _DrawingSettings);
    }

    private void list_CustomDrawNodeCell(object sender, CustomDrawNodeCellEventArgs e)
    {
      DrawNodeCell(e, _DrawingSettings);
    }

    private void list_CustomDrawNodeImages(object sender, CustomDrawNodeImagesEventArgs e)
    {
      DrawNodeImages(e, _DrawingSettings);
    }

    /// <summary>
    /// Focus is taken from the whole list, not from the node.
    /// </summary>
    private void list_CustomDrawNodeIndicator(object sender, CustomDrawNodeIndicatorEventArgs e)
    {
      if (_List == null)
        return;
      DrawNodeIndicator(e, _List.Focused, _DrawingSettings);
    }

    /// <summary>
    /// Nodes without an INodeInfo keep the control's height; unknown node types get the reference
    /// line height.
    /// </summary>
    private void list_CalcNodeHeight(object sender, CalcNodeHeightEventArgs e)
    {
      INodeInfo nodeInfo = e.Node.Tag as INodeInfo;
      if (nodeInfo == null)
        return;
      switch (nodeInfo.NodeType)
      {
        case NodeType.Reference:
          e.NodeHeight = _DrawingSettings.ReferenceLineHeight;
          break;
        case NodeType.ReferenceType:
          e.NodeHeight = _DrawingSettings.ReferenceTypeNodeHeight;
          break;
        case NodeType.Member:
          e.NodeHeight = _DrawingSettings.MemberLineHeight;
          break;
        case NodeType.Type:
          e.NodeHeight = _DrawingSettings.TypeLineHeight;
          break;
        case NodeType.Namespace:
          e.NodeHeight = _DrawingSettings.NamespaceLineHeight;
          break;
        case NodeType.File:
          e.NodeHeight = _DrawingSettings.SourceFileHeight;
          break;
        case NodeType.Project:
          e.NodeHeight = _DrawingSettings.ProjectNodeHeight;
          break;
        default:
          e.NodeHeight = _DrawingSettings.ReferenceLineHeight;
          break;
      }
    }

    /// <summary>
    /// Also handles AfterExpand; the width is recomputed at once because the set of visible rows
    /// has just changed.
    /// </summary>
    private void list_AfterCollapse(object sender, NodeEventArgs e)
    {
      CalculateColumnWidth();
    }

    /// <summary>
    /// Resizing changes the empty area that sets the minimum width, so a delayed calculation is
    /// requested.
    /// </summary>
    private void list_SizeChanged(object sender, EventArgs e)
    {
      NeedToCalculateColumnWidth = true;
    }

    /// <summary>
    /// Scrolling changes which rows are measured, so a delayed calculation is requested.
    /// </summary>
    private void list_TopVisibleNodeIndexChanged(object sender, EventArgs e)
    {
      NeedToCalculateColumnWidth = true;
    }
  }
}
