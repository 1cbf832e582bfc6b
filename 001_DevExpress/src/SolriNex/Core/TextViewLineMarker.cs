/*
 * Marks one line of a text view as added, deleted or modified code. A marker records an edit point
 * when it is constructed. Activate may insert text at that point (a comment line for deletions,
 * indentation for additions), attaches adornments over the line's text range, and listens for
 * option changes to recolor them; Deactivate removes the adornments and stops listening. Draw
 * paints the same look directly with GDI on an editor paint event, and the static Draw overloads
 * paint a standalone marker at any point on a Graphics.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarker
{
    private const string STR_Options = "Editor\\Painting\\Code Difference";
    /// <summary>
    /// Icon width and height in pixels. Together with _IconOffset it gives the 11-pixel gap (8 + 3)
    /// that the static drawing methods leave to the left of the text for the icon.
    /// </summary>
    private static int _IconSize = 8;
    private static int _IconOffset = 3;
    /// <summary>
    /// Added to the measured font height to get a marker row height, so a 15-pixel font height
    /// gives a 20-pixel row.
    /// </summary>
    private static int _BorderWidth = 5;
    private bool _IsActive;
    private CodeChangeKind _ChangeKind;
    private TextView _View;
    /// <summary>
    /// Line given at construction. MarkerLine reports it only when no edit point could be created.
    /// </summary>
    private int _MarkerLine;
    private string _MarkerText;
    private Color _MarkerColor;
    private Color _IconColor;
    /// <summary>
    /// Null when the view, its document or the point was missing. In that case most methods return
    /// early, and the marker inserts and draws nothing.
    /// </summary>
    private EditPoint _MarkerPoint;
    /// <summary>
    /// Indentation to the left of the marker point when the marker was constructed. It is empty
    /// when the point was at column 1.
    /// </summary>
    private string _LeadingWhiteSpace;
    private bool _KeepSpacesForNextLine;
    private TextViewLineMarkerDeletedTextAdornment _DeletedTextAdornment;
    private TextViewLineMarkerEmptyLineAdornment _EmptyLineAdornment;
    private TextViewLineMarkerIconAdornment _IconAdornment;
    private SourceRange _TextRange;
    private SourceRange _LineRange;
    private StrikeThrough _StrikeThrough;
    private Underline _Underline;

    private static TextViewLineMarkerAppearance _Appearance = new TextViewLineMarkerAppearance();

    /// <summary>
    /// Shared by both public constructors. The colors that Draw uses are fixed here from the
    /// current Appearance.
    /// </summary>
    private TextViewLineMarker(TextView view, CodeChangeKind changeKind, string markerText)
    {
        _IsActive = false;
        _View = view;
        _ChangeKind = changeKind;
        _MarkerText = markerText;
        _KeepSpacesForNextLine = true;
        DefineActiveColor();
    }
    public TextViewLineMarker(TextView view, SourcePoint markerPoint, CodeChangeKind changeKind, string markerText) : this(view, changeKind, markerText)
    {
        _MarkerLine = markerPoint.Line;
        _MarkerPoint = DropMarkerPoint(view, markerPoint);
        _LeadingWhiteSpace = GetLeadingWhiteSpace(_MarkerPoint);
    }
    /// <summary>
    /// Line-based form that puts the edit point at column 1 of the line.
    /// </summary>
    public TextViewLineMarker(TextView view, int markerLine, CodeChangeKind changeKind, string markerText)  : this(view, changeKind, markerText)
    {
        _MarkerLine = markerLine;
        _MarkerPoint = DropMarkerPoint(view, _MarkerLine);
        _LeadingWhiteSpace = GetLeadingWhiteSpace(_MarkerPoint);
    }
    private void DefineActiveColor()
    {
        _MarkerColor = GetMarkerColor(_ChangeKind);
        _IconColor = GetIconColor(_ChangeKind);
    }
    /// <summary>
    /// Returns the 1-based column of the first non-whitespace character, which is the leading
    /// whitespace count plus one, so four leading spaces give 5. An out-of-range line, a missing
    /// view or document, or an empty line gives 0, and DrawIcon then draws no icon.
    /// </summary>
    private int GetLineStartOffset(TextView view, int line)
    {
        if ((view == null) || (view.TextDocument == null) ||
            (line < 1) || (line > view.Lines.Count)) return 0;

        TextDocument textDoc = view.TextDocument;
        string sLine = textDoc.GetLine(line);
        if ((sLine == null) || (sLine == string.Empty)) return 0;

        int offset = SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(sLine) + 1;
        return offset;
    }
    /// <summary>
    /// Covers the trimmed marker text, starting at the line's first non-whitespace column. For
    /// example, column 5 and the trimmed text "x = 1;" (6 characters) give columns 5 to 11.
    /// </summary>
    private SourceRange GetMarkerTextRange(TextView view)
    {
        if (_MarkerPoint == null) return SourceRange.Empty;

        int offset = GetLineStartOffset(view, _MarkerPoint.Line);
        int count = _MarkerText.Trim().Length;
        return new SourceRange(_MarkerPoint.Line, offset, _MarkerPoint.Line, offset + count);
    }
    /// <summary>
    /// Runs from the first non-whitespace column to one past the last character. A 20-character
    /// line indented by four spaces gives columns 5 to 21.
    /// </summary>
    private SourceRange GetMarkerLineRange(TextView view)
    {
        if (_MarkerPoint == null) return SourceRange.Empty;

        int offset = GetLineStartOffset(view, _MarkerPoint.Line);
        int count = view.LengthOfLine(_MarkerPoint.Line);
        return new SourceRange(_MarkerPoint.Line, offset, _MarkerPoint.Line, count + 1);
    }
    /// <summary>
    /// Returns an empty rectangle when the range is empty or the view does not implement
    /// IGdiTextView. Callers skip drawing when they get an empty rectangle.
    /// </summary>
    private Rectangle GetMarkerTextRect(TextView view)
    {
        SourceRange sourceRange = GetMarkerTextRange(view);
        if (sourceRange.IsEmpty)
            return Rectangle.Empty;

        IGdiTextView iGdiTextView = view as IGdiTextView;
        if (iGdiTextView == null)
            return Rectangle.Empty;

        Rectangle containRect = iGdiTextView.GetRectangleFromRange(sourceRange);
        return containRect;
    }
    private Rectangle GetMarkerLineRect(TextView view)
    {
        SourceRange sourceRange = GetMarkerLineRange(view);
        if (sourceRange.IsEmpty)
            return Rectangle.Empty;

        IGdiTextView iGdiTextView = view as IGdiTextView;
        if (iGdiTextView == null)
            return Rectangle.Empty;

        Rectangle containRect = iGdiTextView.GetRectangleFromRange(sourceRange);
        return containRect;
    }
    private string GetLineStartWhiteSpaces(TextView view, int line)
    {
        if ((view == null) || (view.TextDocument == null) ||
            (line < 1) || (line > view.Lines.Count)) return string.Empty;

        TextDocument textDoc = view.TextDocument;
        string sLine = textDoc.GetLine(line);
        if ((sLine == null) || (sLine == string.Empty)) return string.Empty;

        return SolriNex.StrUtil.GetLeadingWhiteSpace(sLine);
    }
    private EditPoint DropMarkerPoint(TextView view, int line)
    {
        return DropMarkerPoint(view, new SourcePoint(line, 1));
    }
    /// <summary>
    /// Returns null for a missing view or document or an empty point. The new point is made
    /// pushable, and AddCodeIfNeeded turns that off only around its own insertion.
    /// </summary>
    private EditPoint DropMarkerPoint(TextView view, SourcePoint point)
    {
        if ((view == null) || (view.TextDocument == null) || (point.IsEmpty)) return null;
        TextDocument textDoc = view.TextDocument;
        EditPoint ep = SolriNex.EditPoints.New(textDoc, point);
        ep.SetOption(EditPointOptions.Pushable, true);
        return ep;
    }
    private string GetLeadingWhiteSpace(EditPoint point)
    {
        // A point at offset 1 has nothing to its left, so it has no indentation.
        if ((point == null) || (point.Offset == 1))
            return string.Empty;

        // Only the leading whitespace left of the point is taken as the indent.
        string lineTextLeft = point.LineTextLeft;
        return SolriNex.StrUtil.GetLeadingWhiteSpace(lineTextLeft);
    }
    /// <summary>
    /// Builds the text inserted for a deletion: the marker text's own indentation, then the trimmed
    /// text passed through Language.GetComment, then a line break. If the marker text has no
    /// indentation but the point had some, and KeepSpacesForNextLine is set, the point's
    /// indentation is appended after the break. For example, with the point after four spaces on "
    /// foo();", the result is "    &lt;comment&gt;" followed by a line "    foo();".
    /// </summary>
    private string GetPastedCodeForDeletion()
    {
        if (_MarkerPoint == null) return string.Empty;

        string spacesI = SolriNex.StrUtil.GetLeadingWhiteSpace(_MarkerText);
        string textI = SolriNex.Language.GetComment(_MarkerText.Trim());
        if (!SolriNex.StrUtil.EndsWithLineTerminator(textI)) textI += "\r\n";
        if ((spacesI.Length == 0) && (_LeadingWhiteSpace.Length > 0) && (_KeepSpacesForNextLine)) textI += _LeadingWhiteSpace;
        textI = spacesI + textI;
        return textI;
    }
    /// <summary>
    /// Builds the text inserted for an addition. It returns the stored indentation only when
    /// nothing now lies to the left of the point on its line and the point had indentation at
    /// construction. Otherwise it returns an empty string, and AddCodeIfNeeded inserts nothing.
    /// </summary>
    private string GetPastedCodeForInsertion()
    {
        if (_MarkerPoint == null) return string.Empty;

        string line = _MarkerPoint.LineTextLeft;
        if ((line == null) || (line == string.Empty))
        {
            if (_LeadingWhiteSpace != string.Empty)
                return _LeadingWhiteSpace;
        }
        return string.Empty;
    }
    private string GetPastedCode()
    {
        if (_ChangeKind == CodeChangeKind.Delete)
            return GetPastedCodeForDeletion();
        if (_ChangeKind == CodeChangeKind.Add)
            return GetPastedCodeForInsertion();
        return string.Empty;
    }
    /// <summary>
    /// Inserts at the marker point's current line and column. Pushable is turned off for the insert
    /// and restored in finally, even when InsertText throws.
    /// </summary>
    private void AddCodeIfNeeded()
    {
        if (_MarkerPoint == null) return;

        string text = GetPastedCode();
        if ((text == null) || (text == string.Empty))
            return;

        _MarkerPoint.SetOption(EditPointOptions.Pushable, false);
        try  { _View.TextDocument.InsertText(_MarkerPoint.Line, _MarkerPoint.Offset, text); }
        finally { _MarkerPoint.SetOption(EditPointOptions.Pushable, true); }
    }
    /// <summary>
    /// Reapplies colors from the current Appearance to whichever of the strike-through, underline
    /// and icon adornments exist. The empty-line and deleted-text adornments draw with their own
    /// fixed colors.
    /// </summary>
    private void UpdateAdornmentsColors()
    {
        if (_StrikeThrough != null)
        {
            _StrikeThrough.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
            _StrikeThrough.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
        }
        if (_Underline != null)
        {
            _Underline.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
            _Underline.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
        }
        if (_IconAdornment != null)
        {
            _IconAdornment.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetIconColor(_ChangeKind));
            _IconAdornment.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetIconColor(_ChangeKind));
        }
    }
    private void ehOptionsChanged(OptionsChangedEventArgs ea)
    {
        UpdateAdornmentsColors();
    }
    /// <summary>
    /// Ranges are measured on the document as it is now. Any kind other than Add gets three
    /// adornments in the foreground holder: a background-colored block over the line, the trimmed
    /// marker text, and a strike-through over that text. Add gets an underline and an icon over the
    /// text range through plain Add, which uses the default holder.
    /// </summary>
    private void AddMarkerDecorations()
    {
        if (_View == null)
            return;

        _TextRange = GetMarkerTextRange(_View);
        _LineRange = GetMarkerLineRange(_View);

        if (_ChangeKind != CodeChangeKind.Add)
        {
            _EmptyLineAdornment = new TextViewLineMarkerEmptyLineAdornment(_LineRange);
            _EmptyLineAdornment.AddToForeground(_View);

            _DeletedTextAdornment = new TextViewLineMarkerDeletedTextAdornment(_TextRange, _MarkerText.Trim());
            _DeletedTextAdornment.AddToForeground(_View);

            _StrikeThrough = new StrikeThrough();
            _StrikeThrough.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
            _StrikeThrough.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
            _StrikeThrough.Range = _TextRange;
            _StrikeThrough.AddToForeground(_View);
            return;
        }
        _Underline = new Underline();
        _Underline.Range = _TextRange;
        _Underline.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
        _Underline.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetMarkerColor(_ChangeKind));
        _Underline.Add(_View);

        _IconAdornment = new TextViewLineMarkerIconAdornment(_TextRange);
        _IconAdornment.OutlineColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetIconColor(_ChangeKind));
        _IconAdornment.FillColor = DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(GetIconColor(_ChangeKind));
        _IconAdornment.Add(_View);
    }
    /// <summary>
    /// Removes each adornment that exists and clears its field, so a later Activate builds new
    /// ones.
    /// </summary>
    private void HideMarkerDecorations()
    {
        if (_View == null)
            return;

        if (_EmptyLineAdornment != null)
        {
            _EmptyLineAdornment.Remove();
            _EmptyLineAdornment = null;
        }
        if (_DeletedTextAdornment != null)
        {
            _DeletedTextAdornment.Remove();
            _DeletedTextAdornment = null;
        }
        if (_StrikeThrough != null)
        {
            _StrikeThrough.Remove();
            _StrikeThrough = null;
        }
        if (_Underline != null)
        {
            _Underline.Remove();
            _Underline = null;
        }
        if (_IconAdornment != null)
        {
            _IconAdornment.Remove();
            _IconAdornment = null;
        }
    }
    /// <summary>
    /// Fills either the whole line rectangle (when totalLine is set) or only the text rectangle.
    /// Nothing is drawn when the chosen rectangle is empty.
    /// </summary>
    private void FillCodeLine(EditorPaintEventArgs ea, Color color, bool totalLine)
    {
        if ((ea == null) || (_MarkerPoint == null)) return;

        Rectangle containRect = GetMarkerLineRect(ea.TextView);
        if (!totalLine)
            containRect = GetMarkerTextRect(ea.TextView);
        if (containRect.IsEmpty) return;

        using (SolidBrush brush = new SolidBrush(color))
        {
            ea.Graphics.FillRectangle(brush, containRect);
        }
    }
    /// <summary>
    /// Draws the text 11 pixels to the right of fromPoint to leave room for the icon. The returned
    /// height comes from measuring the sample string "Marker" plus _BorderWidth, not the text
    /// itself, so it is the same for any text in a given font. It stays 0 when nothing is drawn.
    /// </summary>
    private static void DrawText(Graphics gr, Point fromPoint,
                                             string text, Color textColor,
                                                          out int textHeight)
    {
        textHeight = 0;
        if ((gr == null) || (fromPoint.IsEmpty) ||
            (text == null) || (text == string.Empty)
           ) return;

        Font textFont = SolriNex.VSSettings.Font;
        int rowOffset = _IconSize + _IconOffset;

        fromPoint.Offset(rowOffset, 0);

        using (SolidBrush brush = new SolidBrush(textColor))
        {
            gr.DrawString(text, textFont, brush, fromPoint);
        }

        SizeF textSize = gr.MeasureString("Marker", textFont);
        textHeight = (int) textSize.Height + _BorderWidth;
    }
    /// <summary>
    /// Overlays the trimmed marker text at the line's first non-whitespace column.
    /// </summary>
    private void DrawText(EditorPaintEventArgs ea, Color textColor)
    {
        if ((ea == null) || (_MarkerPoint == null)) return;

        int offset = GetLineStartOffset(ea.TextView, _MarkerPoint.Line);
        ea.OverlayText(_MarkerText.Trim(), _MarkerPoint.Line, offset, textColor);
    }
    /// <summary>
    /// Centers the icon vertically in a marker row. With a 20-pixel row, dy is (20 - 8) / 2 = 6.
    /// </summary>
    private static void DrawIcon(Graphics gr, Point fromPoint, Color color)
    {
        if ((gr == null) || (fromPoint.IsEmpty))
            return;

        Font textFont = SolriNex.VSSettings.Font;
        SizeF textSize = gr.MeasureString("Marker", textFont);
        int textHeight = (int) textSize.Height + _BorderWidth;
        int dy = (textHeight - _IconSize) / 2;
        Point iconPoint = fromPoint;
        iconPoint.Offset(0, dy);
        Rectangle iconRect = new Rectangle(iconPoint, new Size(_IconSize, _IconSize));
        DrawIcon(gr, iconRect, color);
    }
    /// <summary>
    /// Draws a two-stroke check mark with a 2-pixel antialiased pen. For an 8-pixel square at (0,
    /// 0), the strokes run from (0, 5) to (4, 8) and on to (8, 0). The smoothing mode is restored
    /// in finally, so the caller's Graphics is left as it was.
    /// </summary>
    private static void DrawIcon(Graphics gr, Rectangle iconRect, Color color)
    {
        if ((gr == null) || (iconRect.IsEmpty)) return;

        using (Pen pen = new Pen(color, 2))
        {
            SmoothingMode oldSmoothingMode = gr.SmoothingMode;
            gr.SmoothingMode = SmoothingMode.AntiAlias;
            try
            {
                gr.DrawLine(pen, iconRect.Left, iconRect.Top + (int)(iconRect.Height * 0.66),
                                    iconRect.Left + (int)(iconRect.Width * 0.5), iconRect.Bottom);
                gr.DrawLine(pen, iconRect.Left + (int)(iconRect.Width * 0.5), iconRect.Bottom,
                                    iconRect.Right, iconRect.Top);
            }
            finally { gr.SmoothingMode = oldSmoothingMode; }
        }
    }
    private void DrawIcon(EditorPaintEventArgs ea, Color color)
    {
        if ((ea == null) || (_MarkerPoint == null)) return;
        int iconSize = _IconSize;
        // The clamped size only affects the horizontal shift; the drawn square is still _IconSize
        // on each side.
        if (iconSize > ea.TextView.LineHeight)
            iconSize = ea.TextView.LineHeight;

        int offset = GetLineStartOffset(ea.TextView, _MarkerPoint.Line);
        if (offset < 1) return;

        // Puts the icon left of the first non-whitespace character and centers it in the line.
        // With a 16-pixel line height, dx = -(8 + 3) = -11 and dy = (16 - 8) / 2 = 4.
        int dy = (ea.TextView.LineHeight - _IconSize) / 2;
        int dx = -(iconSize + _IconOffset);

        Point iconPoint = ea.TextView.GetPoint(new SourcePoint(_MarkerPoint.Line, offset));
        iconPoint.Offset(dx, dy);

        Rectangle iconRect = new Rectangle(iconPoint, new Size(_IconSize, _IconSize));
        DrawIcon(ea.Graphics, iconRect, color);
    }
    /// <summary>
    /// Underlines the measured text along its bottom edge, shifted by the same 11 pixels as
    /// DrawText.
    /// </summary>
    private static void DrawUnderLine(Graphics gr, Point fromPoint, string text, Color color, int lineWidth)
    {
        if ((gr == null) || (fromPoint.IsEmpty) ||
            (text == null) || (text == string.Empty)
           ) return;

        Font textFont = SolriNex.VSSettings.Font;
        SizeF textSize = gr.MeasureString(text, textFont);

        fromPoint.Offset(_IconSize + _IconOffset, (int) textSize.Height);

        using (Pen pen = new Pen(color, lineWidth))
        {
            gr.DrawLine(pen, fromPoint.X, fromPoint.Y, fromPoint.X + textSize.Width, fromPoint.Y);
        }
    }
    private void DrawUnderLine(EditorPaintEventArgs ea, Color color)
    {
        if (_MarkerPoint == null) return;
        Rectangle containRect = GetMarkerTextRect(ea.TextView);
        if (containRect.IsEmpty) return;

        using (Pen pen = new Pen(color, 2))
        {
            ea.Graphics.DrawLine(pen, containRect.Left, containRect.Bottom, containRect.Right, containRect.Bottom);
        }
    }
    /// <summary>
    /// Strikes through a rectangle the size of the measured text, shifted 11 pixels right to line
    /// up with DrawText.
    /// </summary>
    private static void DrawCrossLine(Graphics gr, Point fromPoint, string text, Color color, int lineWidth)
    {
        if ((gr == null) || (fromPoint.IsEmpty) ||
            (text == null) || (text == string.Empty)
           ) return;

        Font textFont = SolriNex.VSSettings.Font;
        SizeF textSize = gr.MeasureString(text, textFont);
        Rectangle containRect = new Rectangle(fromPoint, textSize.ToSize());
        containRect.Offset(_IconSize + _IconOffset, 0);

        using (GdiStrikeThrough strikeThrough = new GdiStrikeThrough())
        {
            strikeThrough.Paint(gr, containRect, containRect.Height, color);
        }
    }
    /// <summary>
    /// Uses the view's own layout for the marker text range. The brush is disposed after painting.
    /// </summary>
    private void DrawCrossLine(EditorPaintEventArgs ea, Color color)
    {
        if ((_MarkerPoint == null) || (ea == null) || (ea.TextView == null)) return;

        SourceRange sourceRange = GetMarkerTextRange(ea.TextView);
        if (sourceRange.IsEmpty) return;

        Brush brush = new SolidBrush(color);
        using (GdiStrikeThrough strikeThrough = new GdiStrikeThrough())
        {
            strikeThrough.Paint(ea.Graphics, ea.TextView, sourceRange, brush);
        }
        brush.Dispose();
    }
    /// <summary>
    /// The alpha comes from the per-kind opacity in Appearance, and kinds other than Add, Delete
    /// and Modify use the default pair. Color.FromArgb throws when the opacity is outside 0 to 255.
    /// </summary>
    protected static Color GetMarkerColor(CodeChangeKind changeKind)
    {
        switch (changeKind)
        {
            case CodeChangeKind.Add: return Color.FromArgb(Appearance.AddMarkerOpacity, Appearance.AddMarkerColor);
            case CodeChangeKind.Delete: return Color.FromArgb(Appearance.DeleteMarkerOpacity, Appearance.DeleteMarkerColor);
            case CodeChangeKind.Modify: return Color.FromArgb(Appearance.ModifyMarkerOpacity, Appearance.ModifyMarkerColor);
            default: return Color.FromArgb(Appearance.DefaultMarkerOpacity, Appearance.DefaultMarkerColor);
        }
    }
    /// <summary>
    /// Add icons use 65% of the add opacity, truncated, so 255 gives 165 and 200 gives 130. Every
    /// other kind uses the default color and opacity.
    /// </summary>
    protected static Color GetIconColor(CodeChangeKind changeKind)
    {
        if (changeKind == CodeChangeKind.Add) return Color.FromArgb((int)(Appearance.AddMarkerOpacity * 0.65), Appearance.AddMarkerColor);
        return Color.FromArgb(Appearance.DefaultMarkerOpacity, Appearance.DefaultMarkerColor);
    }
    /// <summary>
    /// Text is inserted before the decorations are built, so their ranges are measured on the
    /// edited document.
    /// </summary>
    public void Activate()
    {
        _IsActive = true;
        AddCodeIfNeeded();
        AddMarkerDecorations();
        EventNexus.OptionsChanged += ehOptionsChanged;
    }
    public void Deactivate()
    {
        _IsActive = false;
        HideMarkerDecorations();
        EventNexus.OptionsChanged -= ehOptionsChanged;
    }
    /// <summary>
    /// The width is the text width plus 11 pixels for the icon. The height is the text's own
    /// measured height, without _BorderWidth.
    /// </summary>
    public static Size MeasureMarker(Graphics gr, string text)
    {
        if ((gr == null) || (text == null) || (text == string.Empty)) return Size.Empty;
        Font textFont = SolriNex.VSSettings.Font;
        SizeF textSize = gr.MeasureString(text, textFont);
        return new Size((int)textSize.Width + _IconSize + _IconOffset, (int)textSize.Height);
    }
    /// <summary>
    /// Tests against the line range, which starts at the first non-whitespace column and ends one
    /// past the last character.
    /// </summary>
    public bool Contains(SourcePoint point)
    {
        if ((point.IsEmpty) || (_MarkerPoint == null)) return false;
        SourceRange sourceRange = GetMarkerLineRange(_View);
        return (!sourceRange.IsEmpty) && (sourceRange.Contains(point));
    }
    /// <summary>
    /// Paints only while the marker is active and only for the view it was made for. Add draws the
    /// icon and an underline. Every other kind blanks the whole line with the editor background,
    /// draws the text in gray and strikes it through.
    /// </summary>
    public void Draw(EditorPaintEventArgs ea)
    {
        if ((!_IsActive) || (_View == null) ||
            (_View != ea.TextView)) return;

        if (_ChangeKind == CodeChangeKind.Add)
        {
            DrawIcon(ea, _IconColor);
            DrawUnderLine(ea, _MarkerColor);
        }
        else
        {
            FillCodeLine(ea, ea.BackgroundColor, true);
            DrawText(ea, Color.Gray);
            DrawCrossLine(ea, _MarkerColor);
        }
    }
    public static void Draw(Graphics gr, Point fromPoint, CodeChangeKind changeKind,
                                                          string text, out int markerHeight)
    {
        Color markerColor = GetMarkerColor(changeKind);
        Color iconColor = GetIconColor(changeKind);
        TextViewLineMarker.Draw(gr, fromPoint, changeKind, iconColor, markerColor, text, out markerHeight);
    }
    /// <summary>
    /// Uses one color for both the icon and the line.
    /// </summary>
    public static void Draw(Graphics gr, Point fromPoint, CodeChangeKind changeKind,
                                                          Color markerColor, string text, out int markerHeight)
    {
        TextViewLineMarker.Draw(gr, fromPoint, changeKind, markerColor, markerColor, text, out markerHeight);
    }
    /// <summary>
    /// Add draws the text in the plain-text foreground color (black when VSSettings is null), then
    /// the icon and a 2-pixel underline. Other kinds draw gray text with a 1-pixel strike-through.
    /// markerHeight comes from DrawText and stays 0 for a null Graphics, an empty point or empty
    /// text.
    /// </summary>
    public static void Draw(Graphics gr, Point fromPoint, CodeChangeKind changeKind,
                                                          Color iconColor, Color markerColor, string text, out int markerHeight)
    {
        markerHeight = 0;
        if ((gr == null) || (fromPoint.IsEmpty) ||
            (text == null) || (text == string.Empty)
           ) return;

        if (changeKind == CodeChangeKind.Add)
        {
            Color textColor = Color.Black;
            if (SolriNex.VSSettings != null)
                textColor = SolriNex.VSSettings.PlainText.ForegroundColor;
            TextViewLineMarker.DrawText(gr, fromPoint, text, textColor, out markerHeight);
            TextViewLineMarker.DrawIcon(gr, fromPoint, iconColor);
            TextViewLineMarker.DrawUnderLine(gr, fromPoint, text, markerColor, 2);
        }
        else
        {
            TextViewLineMarker.DrawText(gr, fromPoint, text, Color.Gray, out markerHeight);
            TextViewLineMarker.DrawCrossLine(gr, fromPoint, text, markerColor, 1);
        }
    }
    public bool IsActive
    {
        get { return _IsActive; }
    }
    public CodeChangeKind ChangeKind
    {
        get { return _ChangeKind; }
    }
    public TextView View
    {
        get { return _View; }
    }
    /// <summary>
    /// Follows the edit point's current line and falls back to the construction-time line when
    /// there is no point.
    /// </summary>
    public int MarkerLine
    {
        get { return (_MarkerPoint != null) ? _MarkerPoint.Line : _MarkerLine; }
    }
    /// <summary>
    /// Read only by GetPastedCodeForDeletion, so changing it has an effect only before Activate on
    /// a deletion marker.
    /// </summary>
    public bool KeepSpacesForNextLine
    {
        get { return _KeepSpacesForNextLine; }
        set { _KeepSpacesForNextLine = value; }
    }
    /// <summary>
    /// Every read first calls LoaderEngine.Demand with DemandType.Options and the STR_Options key.
    /// The setter replaces the shared instance without that call, and GetMarkerColor and
    /// GetIconColor read the property on each use.
    /// </summary>
    public static TextViewLineMarkerAppearance Appearance
    {
        get 
        { 
            SolriNex.LoaderEngine.Demand(DemandType.Options, STR_Options);
            return _Appearance; 
        }
        set 
        { 
            _Appearance = value; 
        }
    }
}
