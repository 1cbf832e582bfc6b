/*
 * Paints one line of syntax-coloured source text and its background with GDI+, colouring and
 * sizing each token from the editor's font and colour settings. The PaintForegroundTokens
 * overloads fill in defaults one after another (editor fonts, a cached space width, tab stops from
 * the language's tab size) and end in the full overload. That overload walks the tokens left to
 * right, advances an x position by measured widths plus column gaps, and hands each token to
 * PaintTextSegment. The PaintLineBackground overloads chain the same way. Fonts, pens, the space
 * width and a palette cache are static, shared, and rebuilt lazily through Validate.
 */
using System;
using System.Collections;
using System.Drawing;

namespace DevExpress.SolriNex.UserControls
{
    using DevExpress.SolriNex.Core;
    using DevExpress.SolriNex.Diagnostics.General;
    using DevExpress.SolriNex.StructuralParser;

    /// <summary>
    /// Every member is static, so all callers share one set of fonts, pens, palette cache and
    /// tabbed format; an instance of the class carries no state of its own.
    /// </summary>
    public class SyntaxPainter
    {
        /// <summary>
        /// Highlight category names. GetTextPalette(string) maps each one to an editor
        /// font-and-colour setting. STR_XMLDocTag and STR_XMLTag share one setting, and any
        /// unmatched string falls back to plain text.
        /// </summary>
        public const string STR_PlainText = "Plain Text";
        public const string STR_XMLDocComment = "XML Doc Comment";
        public const string STR_XMLDocTag = "XML Doc Tag";
        public const string STR_XMLTag = "XML Tag";

        public const string STR_Comment = "Comment";
        public const string STR_Number = "Number";
        public const string STR_String = "String";
        public const string STR_Operator = "Operator";
        public const string STR_PreprocessorKeyword = "Preprocessor Keyword";
        public const string STR_Identifier = "Identifier";
        public const string STR_Keyword = "Keyword";

        public const string STR_HTMLAttributeName = "HTML Attribute Name";
        public const string STR_HTMLTagDelimiter = "HTML Tag Delimiter";
        public const string STR_HTMLElementName = "HTML Element Name";
        public const string STR_HTMLAttributeValue = "HTML Attribute Value";
        public const string STR_HTMLString = "HTML String";
        public const string STR_HTMLComment = "HTML Comment";
        public const string STR_HTMLServerSideScript = "HTML Server-Side Script";
        public const string STR_HTMLOperator = "HTML Operator";
        public const string STR_HTMLEntity = "HTML Entity";

        public const string STR_UserTypes = "User Types";
        public const string STR_UserTypesDelegates = "User Types (Delegates)";
        public const string STR_UserTypesInterfaces = "User Types (Interfaces)";
        public const string STR_UserTypesEnums = "User Types (Enums)";
        public const string STR_UserTypesValueTypes = "User Types (Value types)";

        public const string STR_CSSSelector = "CSS Selector";
        public const string STR_CSSPropertyName = "CSS Property Name";
        public const string STR_CSSPropertyValue = "CSS Property Value";
        public const string STR_CSSStringValue = "CSS String Value";
        public const string STR_CSSComment = "CSS Comment";
        public const string STR_CSSKeyword = "CSS Keyword";

        /// <summary>
        /// Shared StringFormat used to measure and draw tokens. The eight-parameter
        /// PaintForegroundTokens overload rewrites its tab stops on every call, so the tab width
        /// set last applies to every later use, including callers of TabbedFormat.
        /// </summary>
        static StringFormat _TabbedFormat;
        static Font _EditorFont;
        static Font _EditorBoldFont;
        /// <summary>
        /// Cache from category string to TextPalette. GetTextPalette(Token, string) fills it, and
        /// VSColorSettingsChanged empties it so colours are re-read after a preference change.
        /// </summary>
        static Hashtable _TextPalettes;
        /// <summary>
        /// A value of -1 means not yet measured. PaintForegroundTokens measures it once, and
        /// SetFontFromEditor puts it back to -1 so the next paint measures with the new font.
        /// </summary>
        static int _EditorSpaceWidth = -1;
        static Pen _BorderPen;
        static Pen _TransitionBorderPen;
        /// <summary>
        /// Cleared when the unloading event fires. Validate then re-subscribes and reloads fonts
        /// and palettes before anything is painted.
        /// </summary>
        static bool _Valid = false;
        /// <summary>
        /// Set only when SetEditorFont built the fallback font itself, so that only that font is
        /// disposed on the next reload and the font obtained from the editor settings is left
        /// alone.
        /// </summary>
        static bool _OwnsEditorFont = false;

        /// <summary>
        /// Runs once before first use. It subscribes to the events but loads no fonts; the fonts
        /// are loaded lazily by EditorFont and EditorBoldFont or by a preference change.
        /// </summary>
        static SyntaxPainter()
        {
            _TextPalettes = new Hashtable();
            _TabbedFormat = StringFormat.GenericTypographic;
            _TabbedFormat.Trimming = StringTrimming.None;
            // MeasureTrailingSpaces lets a whitespace-only string such as " " or the leading
            // indent measure its real width instead of zero. NoWrap keeps a line on one row, and
            // NoClip lets glyphs draw past the layout bounds.
            _TabbedFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces | StringFormatFlags.NoWrap | StringFormatFlags.NoClip;
            Start();
        }
        static void Start()
        {
            // A font or colour preference change rebuilds fonts, pens and palettes at once.
            // Unloading only marks the state invalid and leaves the rebuild to the next Validate.
            EventNexus.FontAndColorPrefsChanged += EventNexus_FontAndColorPrefsChanged;
            EventNexus.ZenmeRixUnloading += EventNexus_ZenmeRixUnloading;
            _Valid = true;
        }

        static void EventNexus_FontAndColorPrefsChanged(EventArgs ea)
        {
            ResetSettings();
        }
        static void EventNexus_ZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
        {
            _Valid = false;
        }
        /// <summary>
        /// Called at the start of painting, palette lookups and the font getters. It costs nothing
        /// while _Valid holds, and after unloading it re-subscribes and reloads settings before
        /// use.
        /// </summary>
        static void Validate()
        {
            if (_Valid)
                return;
            Start();
            ResetSettings();
        }
        /// <summary>
        /// The order of steps matters. The opaque border pen is dropped so GetBorderPen rebuilds it
        /// from the current background colour. Next the fonts are reloaded, which also resets the
        /// space width. Last, cached palettes and shared brushes are cleared so that new colours
        /// take effect.
        /// </summary>
        static void ResetSettings()
        {
            if (_BorderPen != null)
                _BorderPen.Dispose();
            _BorderPen = null;
            SetFontFromEditor();
            VSColorSettingsChanged();
        }
        static void VSColorSettingsChanged()
        {
            _TextPalettes.Clear();
            TextPalette.InvalidateSharedBrushes();
        }

        /// <summary>
        /// When SolriNex is initialized the font comes from the editor settings and is not owned
        /// here. Otherwise a Courier New 10 font is created, marked as owned, and disposed on the
        /// next call.
        /// </summary>
        static void SetEditorFont()
        {
            if (_OwnsEditorFont && _EditorFont != null)
                _EditorFont.Dispose();
            if (SolriNex.Initialized)
            {
                _EditorFont = SolriNex.VSSettings.Font;
                _OwnsEditorFont = false;
            }
            else
            {
                _EditorFont = new Font("Courier New", 10);
                _OwnsEditorFont = true;
            }
        }

        /// <summary>
        /// Builds the bold variant from _EditorFont, loading the regular font first if it is still
        /// null. If the Font constructor throws, the regular font is reused, so _EditorBoldFont and
        /// _EditorFont can then be the same object.
        /// </summary>
        static void CreateBoldFont()
        {
            if (_EditorBoldFont != null)
            {
                _EditorBoldFont.Dispose();
                _EditorBoldFont = null;
            }
            if (_EditorFont == null)
                SetEditorFont();
            try
            {
                _EditorBoldFont = new Font(_EditorFont, FontStyle.Bold);
            }
            catch
            {
                _EditorBoldFont = _EditorFont;
            }
        }

        /// <summary>
        /// SetEditorFont has to run first because the bold font is derived from the regular one.
        /// Resetting the space width makes the next paint measure a space in the new font.
        /// </summary>
        static void SetFontFromEditor()
        {
            SetEditorFont();
            CreateBoldFont();
            _EditorSpaceWidth = -1;
        }

        /// <summary>
        /// Background-layer brush for a token: the palette's back brush, adjusted for eseldavo and
        /// transition.
        /// </summary>
        static Brush GetBackBrush(TextPalette textPalette, CodeEseldavo codeEseldavo, bool isTransitioning, int transitionOpacity)
        {
            return GetEseldavoBrush(textPalette.BackBrush, codeEseldavo, isTransitioning, transitionOpacity, TextLayer.Background);
        }
        /// <summary>
        /// The layer decides which variant GetDecreasedEseldavoBrush or GetIncreasedEseldavoBrush
        /// returns; a Normal value keeps the brush unchanged. For example, DecreaseEseldavo while
        /// transitioning at opacity 128 yields the decreased brush's transparent brush at 128.
        /// </summary>
        static Brush GetEseldavoBrush(CodeBrush codeBrush, CodeEseldavo codeEseldavo, bool isTransitioning, int transitionOpacity, TextLayer textLayer)
        {
            CodeBrush adjustedBrush = codeBrush;
            if (codeBrush != null)
            {
                if (codeEseldavo == CodeEseldavo.DecreaseEseldavo)
                    adjustedBrush = codeBrush.GetDecreasedEseldavoBrush(textLayer);
                else if (codeEseldavo == CodeEseldavo.IncreaseEseldavo)
                    adjustedBrush = codeBrush.GetIncreasedEseldavoBrush(textLayer);
            }
            return GetTransitionBrush(adjustedBrush, isTransitioning, transitionOpacity);
        }
        /// <summary>
        /// Foreground-layer brush for a token's glyphs, built the same way as the back brush but
        /// from the palette's text brush.
        /// </summary>
        static Brush GetTextBrush(TextPalette textPalette, CodeEseldavo codeEseldavo, bool isTransitioning, int transitionOpacity)
        {
            return GetEseldavoBrush(textPalette.TextBrush, codeEseldavo, isTransitioning, transitionOpacity, TextLayer.Foreground);
        }
        /// <summary>
        /// A transitioning draw uses a brush with the given opacity, otherwise an opaque one.
        /// codeBrush must not be null here, because the eseldavo step passes a null brush straight
        /// through.
        /// </summary>
        static Brush GetTransitionBrush(CodeBrush codeBrush, bool isTransitioning, int transitionOpacity)
        {
            if (isTransitioning)
                return codeBrush.GetTransparentBrush(transitionOpacity);
            else
                return codeBrush.GetOpaqueBrush();
        }

        /// <summary>
        /// Fills from lineRect.Left for eseldavoStartPos pixels with the decreased background
        /// brush. For example, Left 10 and start 40 fill x 10 to 50 across the full line height.
        /// </summary>
        static void PaintLeftBackground(Graphics graphics, Brush backgroundBrush,
            Rectangle lineRect, int leftPixel, float eseldavoStartPos,
            bool isTransitioning, int transitionOpacity)
        {
            // Nothing is painted when eseldavo starts at or before the left edge.
            if (eseldavoStartPos <= 0f)
                return;
            RectangleF backRect = new RectangleF(lineRect.Left, lineRect.Top, eseldavoStartPos, lineRect.Height);
            graphics.FillRectangle(GetDecreasedEseldavoBackBrush(backgroundBrush, isTransitioning, transitionOpacity), backRect);
        }
        /// <summary>
        /// A zero or negative width, as when the start and end positions are equal, paints nothing.
        /// </summary>
        static void PaintMiddleBackground(Graphics graphics, Brush backgroundBrush,
            float leftEdge, float topEdge, float fillWidth, float lineHeight,
            bool isTransitioning, int transitionOpacity)
        {
            if (fillWidth <= 0f)
                return;
            RectangleF backRect = new RectangleF(leftEdge, topEdge, fillWidth, lineHeight);
            graphics.FillRectangle(GetIncreasedEseldavoBackBrush(backgroundBrush, isTransitioning, transitionOpacity), backRect);
        }
        static void PaintRightBackground(Graphics graphics, Brush backgroundBrush, Rectangle lineRect, int leftPixel, float eseldavoEndPos,
            bool isTransitioning, int transitionOpacity)
        {
            // For example, Left 10, Width 300 and end position 120 fill from x 130 with width 180,
            // which reaches x 310, the line's right edge.
            float startPos = eseldavoEndPos;
            // The right part runs from the eseldavo end to the line's right edge. Its width is
            // lineRect.Width minus eseldavoEndPos.
            RectangleF backRect = new RectangleF(lineRect.Left + startPos, lineRect.Top, lineRect.Width - startPos, lineRect.Height);
            graphics.FillRectangle(GetDecreasedEseldavoBackBrush(backgroundBrush, isTransitioning, transitionOpacity), backRect);
        }

        /// <summary>
        /// Returns the measured width so the caller can advance its x position. A bold palette
        /// switches to boldFont for both measuring and drawing, so the width always matches the
        /// glyphs actually drawn.
        /// </summary>
        static float PaintTextSegment(Graphics graphics, string text, TextPalette textPalette, Font font, Font boldFont,
            float xPos, float yPos, int lineHeight, CodeEseldavo codeEseldavo,
            bool isTransitioning, int transitionOpacity, StringFormat stringFormat)
        {
            Font fontToUse = textPalette.IsBold ? boldFont : font;
            float textWidth = GetTextWidth(graphics, text, fontToUse, stringFormat);
            // The text background is filled when the palette has no background of its own. It is
            // also filled for eseldavoed tokens in highlight style with a highlight colour set, so
            // the highlight shows even over coloured categories.
            if (!textPalette.UsesBackgroundColor || ((codeEseldavo == CodeEseldavo.IncreaseEseldavo) && (CodeEseldavoSettings.Style == EseldavoStyle.Highlight) && (CodeEseldavoSettings.BackgroundHighlightColor != Color.Empty)))
            {
                // The fill is exactly as wide as the measured text and as tall as the line, so
                // adjacent tokens' fills meet without overlap when their x positions are advanced
                // by these widths.
                RectangleF textRect = new RectangleF(xPos, yPos, textWidth, lineHeight);
                graphics.FillRectangle(GetBackBrush(textPalette, codeEseldavo, isTransitioning, transitionOpacity), textRect);
            }
            // The text is drawn after the fill so the fill cannot cover it.
            graphics.DrawString(text, fontToUse, GetTextBrush(textPalette, codeEseldavo, isTransitioning, transitionOpacity), xPos, yPos, stringFormat);
            return textWidth;
        }

        /// <summary>
        /// Disposes and drops both border pens, so the next GetBorderPen call rebuilds them from
        /// the current background colour and opacity.
        /// </summary>
        internal static void InvalidatePens()
        {
            if (_BorderPen != null)
                _BorderPen.Dispose();
            _BorderPen = null;
            if (_TransitionBorderPen != null)
                _TransitionBorderPen.Dispose();
            _TransitionBorderPen = null;
        }

        /// <summary>
        /// Repeats the painting walk without drawing and returns pixel bounds for a column range,
        /// measured from x = 0. Both outputs stay -1 when any reference argument is null.
        /// </summary>
        public static void GetEseldavoCoordinates(Graphics graphics, TokenCollection tokens, string lineText, string languageID,
            int highlightColumStart, int highlightColumEnd, Font font, Font boldFont, StringFormat stringFormat, int spaceWidth,
            out int eseldavoStartX, out int eseldavoEndX)
        {
            eseldavoStartX = -1;
            eseldavoEndX = -1;
            if (graphics == null || tokens == null || lineText == null || font == null || boldFont == null)
                return;
            float xPos = 0;
            int lineLength = lineText.Length;
            int tokenColumn0;
            // Starting at int.MaxValue makes the first token's gap negative, so no virtual space
            // is added before it.
            int previousTokenColumn1 = int.MaxValue;
            foreach (Token token in tokens)
            {
                tokenColumn0 = token.Column - 1;
                // A token that starts past the line or runs beyond it is skipped entirely: it
                // moves no x position and does not update previousTokenColumn1.
                if (tokenColumn0 >= lineLength || (tokenColumn0 + token.Length) > lineLength)
                    continue;
                int virtualSpaces = 0;
                // The gap between tokens is counted in columns and converted with spaceWidth. For
                // example, a previous token at Column 3 with Length 4 gives previousTokenColumn1
                // 7; a next token at Column 9 gives emptySpace 2, which is 16 pixels at spaceWidth
                // 8.
                int emptySpace = token.Column - previousTokenColumn1;
                if (emptySpace > 0)
                    virtualSpaces = spaceWidth * emptySpace;
                // The start is set at the first token whose 0-based column reaches
                // highlightColumStart, including that token's gap. Every later token then sets the
                // end to its own left x before its gap, until a token at or past highlightColumEnd
                // arrives with the end already set. For example, three adjacent 40-pixel tokens at
                // 0-based columns 0, 5 and 10 with a range of 0 to 10 give start 0 and end 40.
                if (eseldavoStartX == -1)
                {
                    if (tokenColumn0 >= highlightColumStart)
                        eseldavoStartX = (int)Math.Round(xPos) + virtualSpaces;
                }
                else
                {
                    if ((tokenColumn0 >= highlightColumEnd) && (eseldavoEndX != -1))
                        break;
                    else
                        eseldavoEndX = (int)Math.Round(xPos);
                }
                xPos += virtualSpaces;
                string tokenText;
                // A zero-length token takes its text from Column to EndColumn, clipped to the
                // line's end; a negative span skips the token. Its previousTokenColumn1 becomes
                // its own Column, so the next gap is counted from that column.
                if (token.Length == 0)
                {
                    int tokenLength = token.EndColumn - token.Column;
                    if (tokenLength < 0)
                        continue;
                    if ((tokenColumn0 + tokenLength) > lineLength)
                        tokenLength = (lineLength - tokenColumn0);
                    tokenText = lineText.Substring(tokenColumn0, tokenLength);
                }
                else
                    tokenText = lineText.Substring(tokenColumn0, token.Length);
                TextPalette tokenPalette = GetTextPalette(token, languageID);
                Font fontToUse = (tokenPalette.IsBold) ? boldFont : font;
                xPos += GetTextWidth(graphics, tokenText, fontToUse, stringFormat);
                previousTokenColumn1 = token.Column + token.Length;
            }
            // If no token reached highlightColumEnd, the eseldavo runs to the end of the measured
            // text. If no token reached highlightColumStart, both results stay -1.
            if ((eseldavoStartX >= 0) && (eseldavoEndX == -1))
                eseldavoEndX = (int)Math.Round(xPos);
        }
        /// <summary>
        /// Returns 4 before SolriNex is initialized or when reading a setting throws, and logs the
        /// exception in the second case. A language ID with no branch of its own uses the active
        /// language's tab size, or the plain-text tab size if there is no active language.
        /// </summary>
        public static int GetTabSize(string languageID)
        {
            if (!SolriNex.Initialized)
                return 4;
            try
            {
                if (languageID == "Basic")
                    return SolriNex.VSSettings.TextEditor.Basic.TabSize;
                else if (languageID == "CSharp")
                    return SolriNex.VSSettings.TextEditor.CSharp.TabSize;
                else if (languageID == "C/C++")
                    return SolriNex.VSSettings.TextEditor.CSharp.TabSize;
                else if (languageID == "Visual JSharp")
                    return SolriNex.VSSettings.TextEditor.VisualJSharp.TabSize;
                else if (languageID == "HTML")
                    return SolriNex.VSSettings.TextEditor.HTML.TabSize;
                else if (languageID == "HTML/XML")
                    return SolriNex.VSSettings.TextEditor.HTML_XML.TabSize;
                else if (languageID == STR_PlainText)
                    return SolriNex.VSSettings.TextEditor.PlainText.TabSize;
                else
                {
                    TextEditorLanguageSettings activeSettings = SolriNex.VSSettings.TextEditor.ActiveLanguage;
                    if (activeSettings != null)
                        return activeSettings.TabSize;
                    else
                        return SolriNex.VSSettings.TextEditor.PlainText.TabSize;
                }
            }
            catch (Exception ex)
            {
                Log.SendException(string.Format("SyntaxPainter: exception while retrieving TabSize value for {0} language.", languageID), ex);
                return 4;
            }
        }
        /// <summary>
        /// A width limit of int.MaxValue keeps the measurement on one row. Whether trailing spaces
        /// count depends on stringFormat; with _TabbedFormat they do, and tabs expand to its tab
        /// stops.
        /// </summary>
        public static float GetTextWidth(Graphics graphics, string text, Font font, StringFormat stringFormat)
        {
            return graphics.MeasureString(text, font, int.MaxValue, stringFormat).Width;
        }
        /// <summary>
        /// Each PaintLineBackground overload fills in one group of defaults and calls the next:
        /// leftPixel 0, then a Normal line with both positions at 0, then null brushes, then no
        /// transition at opacity 0.
        /// </summary>
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect)
        {
            const int leftPixel = 0;
            PaintLineBackground(graphics, lineRect, leftPixel);
        }
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect, int leftPixel)
        {
            const LineEseldavo lineEseldavo = LineEseldavo.Normal;
            const int eseldavoStartPos = 0;
            const int eseldavoEndPos = 0;
            PaintLineBackground(graphics, lineRect, leftPixel, lineEseldavo, eseldavoStartPos, eseldavoEndPos);
        }
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect, int leftPixel, LineEseldavo lineEseldavo, int eseldavoStartPos, int eseldavoEndPos)
        {
            Brush decreaseEseldavoBrush = null;
            Brush eseldavoBrush = null;
            PaintLineBackground(graphics, lineRect, leftPixel, lineEseldavo, eseldavoStartPos, eseldavoEndPos, decreaseEseldavoBrush, eseldavoBrush);
        }
        /// <summary>
        /// The lowContrastBrush argument is passed on in the decreaseEseldavoBrush position, so it
        /// is used for the faded parts of the line.
        /// </summary>
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect, int leftPixel, LineEseldavo lineEseldavo, int eseldavoStartPos, int eseldavoEndPos,
                                               Brush lowContrastBrush, Brush eseldavoBrush)
        {
            const bool isTransitioning = false;
            const int transitionOpacity = 0;
            PaintLineBackground(graphics, lineRect, leftPixel, lineEseldavo, eseldavoStartPos, eseldavoEndPos, lowContrastBrush, eseldavoBrush, isTransitioning, transitionOpacity);
        }
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect, int leftPixel, LineEseldavo lineEseldavo, int eseldavoStartPos, int eseldavoEndPos,
                                               bool isTransitioning, int transitionOpacity)
        {
            Brush decreaseEseldavoBrush = null;
            Brush eseldavoBrush = null;
            PaintLineBackground(graphics, lineRect, leftPixel, lineEseldavo, eseldavoStartPos, eseldavoEndPos, decreaseEseldavoBrush, eseldavoBrush, isTransitioning, transitionOpacity);
        }
        public static void PaintLineBackground(Graphics graphics, Rectangle lineRect, int leftPixel, LineEseldavo lineEseldavo, int eseldavoStartPos, int eseldavoEndPos,
            Brush decreaseEseldavoBrush, Brush eseldavoBrush, bool isTransitioning, int transitionOpacity)
        {
            // Normal lines use the default or override brush. Mixed lines are split into faded
            // left and right parts around an eseldavoed middle. Any other value fades the whole
            // line.
            if (lineEseldavo == LineEseldavo.Normal)
            {
                graphics.FillRectangle(GetDefaultBackBrush(eseldavoBrush, isTransitioning, transitionOpacity), lineRect);
                return;
            }
            else if (lineEseldavo == LineEseldavo.Mixed)
            {
                // The left and right parts are painted first and the middle last. For example,
                // Left 10, Width 300, start 40 and end 120 fill 10 to 50 and 130 to 310 with the
                // faded brush, and 50 to 130 (width 80) with the eseldavo brush.
                PaintLeftBackground(graphics, decreaseEseldavoBrush, lineRect, leftPixel, eseldavoStartPos, isTransitioning, transitionOpacity);
                PaintRightBackground(graphics, decreaseEseldavoBrush, lineRect, leftPixel, eseldavoEndPos, isTransitioning, transitionOpacity);
                float fillWidth = eseldavoEndPos - eseldavoStartPos;
                float leftEdge = lineRect.Left + eseldavoStartPos;
                float topEdge = lineRect.Top;
                PaintMiddleBackground(graphics, eseldavoBrush, leftEdge, topEdge, fillWidth, lineRect.Height, isTransitioning, transitionOpacity);
            }
            else
                graphics.FillRectangle(GetDecreasedEseldavoBackBrush(decreaseEseldavoBrush, isTransitioning, transitionOpacity), lineRect);
        }

        /// <summary>
        /// When SolriNex is initialized the line is tokenized by the language service and painted
        /// token by token. Otherwise it is drawn in one piece in the editor font with the system
        /// window-text brush, laid out inside rect.
        /// </summary>
        public static void PaintForeground(Graphics graphics, Rectangle rect, string lineText, string languageID)
        {
            if (SolriNex.Initialized)
            { 
                TokenCollection lineTokens = SolriNex.Language.GetTokens(lineText, languageID);
                PaintForegroundTokens(graphics, rect, lineTokens, lineText, languageID);
            }
            else
                graphics.DrawString(lineText, EditorFont, SystemBrushes.WindowText, rect);
        }

        public static void PaintForegroundTokens(Graphics graphics, Rectangle rect, TokenCollection tokens, string lineText, string languageID)
        {
            PaintForegroundTokens(graphics, rect, tokens, lineText, languageID, EditorFont, EditorBoldFont);
        }

        /// <summary>
        /// The space width is measured only while the cache holds -1. It is then kept for later
        /// calls with any font until SetFontFromEditor resets it; without a Graphics to measure
        /// with, 8 pixels is assumed.
        /// </summary>
        public static void PaintForegroundTokens(Graphics graphics, Rectangle rect, TokenCollection tokens, string lineText, string languageID, Font font, Font boldFont)
        {
            Validate();
            if (_EditorSpaceWidth == -1)
            {
                if (graphics != null)
                    _EditorSpaceWidth = (int)GetTextWidth(graphics, " ", font, _TabbedFormat);
                else
                    _EditorSpaceWidth = 8;      // Just a fallback value.
            }
            PaintForegroundTokens(graphics, rect, tokens, lineText, languageID, font, boldFont, _EditorSpaceWidth);
        }

        public static void PaintForegroundTokens(Graphics graphics, Rectangle rect, TokenCollection tokens, string lineText, string languageID, Font font, Font boldFont, float spaceWidth)
        {
            // For example, a tab size of 4 and a space width of 8 give one tab stop of 32 pixels
            // starting at offset 0. The stop is written into the shared format before painting.
            float tabWidth = GetTabSize(languageID) * spaceWidth;
            _TabbedFormat.SetTabStops(0, new float[] { tabWidth });
            // Paints with the shared tabbed format, no transition, and no eseldavo callback, so
            // every token is drawn as normal.
            PaintForegroundTokens(graphics, rect, tokens, lineText, languageID, font, boldFont, spaceWidth, false, 0, _TabbedFormat, null);
        }

        public static void PaintForegroundTokens(Graphics graphics, Rectangle rect, TokenCollection tokens, string lineText, string languageID,
             Font font, Font boldFont, float spaceWidth, bool isTransitioning, int transitionOpacity, StringFormat stringFormat, EseldavoCallback eseldavoCallback)
        {
            // Nothing is drawn while the string utility is unavailable.
            if (SolriNex.StrUtil == null)
                return;  // IDE is closing...
            float xPos = rect.X;
            float yPos = rect.Y;
            // Without tokens the whole line is drawn as one plain-text segment with normal
            // eseldavo, and its width is discarded.
            if (tokens == null)
            {
                PaintTextSegment(graphics, lineText, GetTextPalette(STR_PlainText), font, boldFont, xPos, yPos, rect.Height, CodeEseldavo.Normal,
                    isTransitioning, transitionOpacity, stringFormat);
                return;
            }
            // Leading whitespace is measured, not counted in columns, and always with
            // _TabbedFormat and the regular font, so an indent tab advances x to the tab stop. The
            // first token gets no gap of its own, so the indent is added only here.
            string leadingSpace = SolriNex.StrUtil.GetLeadingWhiteSpace(lineText);
            xPos += GetTextWidth(graphics, leadingSpace, font, _TabbedFormat);

            int previousTokenColumn1 = int.MaxValue;
            int lineLength = lineText.Length;
            int tokenColumn0;
            foreach (Token token in tokens)
            {
                tokenColumn0 = token.Column - 1;
                if ((tokenColumn0 >= lineLength) || ((tokenColumn0 + token.Length) > (lineLength)))
                    continue;
                string tokenText;
                if (token.Length == 0)
                {
                    int tokenLength = token.EndColumn - token.Column;
                    if (tokenLength < 0)
                        continue;
                    if ((tokenColumn0 + tokenLength) > lineLength)
                        tokenLength = (lineLength - tokenColumn0);
                    tokenText = lineText.Substring(tokenColumn0, tokenLength);
                }
                else
                    tokenText = lineText.Substring(tokenColumn0, token.Length);

                // Same gap rule as in GetEseldavoCoordinates. For example, a previous token ending
                // at column 7 and a token at Column 9 give diff 2, which adds two space widths to
                // x.
                int diff = (tokenColumn0 + 1) - previousTokenColumn1;
                if (diff > 0)
                    xPos += spaceWidth * diff;
                // The callback decides eseldavo per token by its 1-based start column. Without
                // one, every token is drawn as normal.
                CodeEseldavo codeEseldavo = (eseldavoCallback != null) ? eseldavoCallback(token.Column) : CodeEseldavo.Normal;
                TextPalette tokenPalette = GetTextPalette(token, languageID);
                float tokenWidth = PaintTextSegment(graphics, tokenText, tokenPalette, font, boldFont, xPos, yPos, rect.Height, codeEseldavo,
                    isTransitioning, transitionOpacity, stringFormat);
                // Recorded only for tokens that were painted, so the next gap is counted from the
                // last token drawn.
                previousTokenColumn1 = token.Column + token.Length;
                xPos += tokenWidth;
            }
        }
        /// <summary>
        /// The caller keeps lastTransitionOpacity between calls, so the transition pen is rebuilt
        /// only when the opacity changes.
        /// </summary>
        public static void HorizontalLine(Graphics graphics, float yPos, float left, float right,
            bool isTransitioning, int transitionOpacity, ref int lastTransitionOpacity)
        {
            graphics.DrawLine(GetBorderPen(isTransitioning, transitionOpacity, ref lastTransitionOpacity), left, yPos, right, yPos);
        }
        public static void VerticalLine(Graphics graphics, float xPos, float top, float bottom,
             bool isTransitioning, int transitionOpacity, ref int lastTransitionOpacity)
        {
            graphics.DrawLine(GetBorderPen(isTransitioning, transitionOpacity, ref lastTransitionOpacity), xPos, top, xPos, bottom);
        }
        /// <summary>
        /// Returns the opaque border pen, built at full opacity 255 from the editor background
        /// colour.
        /// </summary>
        public static Pen GetBorderPen()
        {
            bool isTransitioning = false;
            int transitionOpacity = 0;
            int lastTransitionOpacity = 0;
            return GetBorderPen(isTransitioning, transitionOpacity, ref lastTransitionOpacity);
        }
        /// <summary>
        /// The colour comes from the editor background, or the system window colour before
        /// initialization. The opaque pen is cached until InvalidatePens or ResetSettings. The
        /// transition pen is rebuilt whenever the opacity differs from the caller's last value,
        /// which is then updated. Both pens are shared and disposed on rebuild, so callers must not
        /// dispose them or keep them across calls.
        /// </summary>
        public static Pen GetBorderPen(bool isTransitioning, int transitionOpacity, ref int lastTransitionOpacity)
        {
            Color backColor;
            if (SolriNex.Initialized)
                backColor = SolriNex.VSSettings.BackgroundColor;
            else
                backColor = SystemColors.Window;
            if (isTransitioning)
            {
                if (_TransitionBorderPen == null || transitionOpacity != lastTransitionOpacity)
                {
                    if (_TransitionBorderPen != null)
                        _TransitionBorderPen.Dispose();
                    lastTransitionOpacity = transitionOpacity;
                    _TransitionBorderPen = new Pen(CodeEseldavoSettings.GetBorderColor(backColor, transitionOpacity));
                }
                return _TransitionBorderPen;
            }
            else
            {
                if (_BorderPen == null)
                    _BorderPen = new Pen(CodeEseldavoSettings.GetBorderColor(backColor, 255));
                return _BorderPen;
            }
        }
        public static Brush GetDefaultBackBrush(bool transitioning, int transitionOpacity)
        {
            Brush overrideBrush = null;
            return GetDefaultBackBrush(overrideBrush, transitioning, transitionOpacity);
        }
        /// <summary>
        /// A non-null override brush is returned as is, whether or not a transition is running;
        /// otherwise the palette's default back brush is returned at the transition opacity or
        /// opaque.
        /// </summary>
        public static Brush GetDefaultBackBrush(Brush overrideBrush, bool transitioning, int transitionOpacity)
        {
            if (overrideBrush != null)
                return overrideBrush;
            else if (transitioning)
                return TextPalette.DefaultBackBrush.GetTransparentBrush(transitionOpacity);
            else
                return TextPalette.DefaultBackBrush.GetOpaqueBrush();
        }
        public static Brush GetDecreasedEseldavoBackBrush(bool isTransitioning, int transitionOpacity)
        {
            Brush overrideBrush = null;
            return GetDecreasedEseldavoBackBrush(overrideBrush, isTransitioning, transitionOpacity);
        }
        /// <summary>
        /// Same precedence as GetDefaultBackBrush, but using the decreased-eseldavo variant of the
        /// default background.
        /// </summary>
        public static Brush GetDecreasedEseldavoBackBrush(Brush overrideBrush, bool isTransitioning, int transitionOpacity)
        {
            if (overrideBrush != null)
                return overrideBrush;
            else if (isTransitioning)
                return TextPalette.DefaultBackBrush.GetDecreasedEseldavoBrush(TextLayer.Background).GetTransparentBrush(transitionOpacity);
            else
                return TextPalette.DefaultBackBrush.GetDecreasedEseldavoBrush(TextLayer.Background).GetOpaqueBrush();
        }
        public static Brush GetIncreasedEseldavoBackBrush(bool isTransitioning, int transitionOpacity)
        {
            Brush overrideBrush = null;
            return GetIncreasedEseldavoBackBrush(overrideBrush, isTransitioning, transitionOpacity);
        }
        /// <summary>
        /// Same precedence as GetDefaultBackBrush, but using the increased-eseldavo variant of the
        /// default background.
        /// </summary>
        public static Brush GetIncreasedEseldavoBackBrush(Brush overrideBrush, bool isTransitioning, int transitionOpacity)
        {
            if (overrideBrush != null)
                return overrideBrush;
            else if (isTransitioning)
                return TextPalette.DefaultBackBrush.GetIncreasedEseldavoBrush(TextLayer.Background).GetTransparentBrush(transitionOpacity);
            else
                return TextPalette.DefaultBackBrush.GetIncreasedEseldavoBrush(TextLayer.Background).GetOpaqueBrush();
        }

        /// <summary>
        /// Builds a new palette on each call and caches nothing itself. Before initialization it
        /// returns a palette built from null. For an unmatched category it prefers a cached
        /// plain-text palette and otherwise builds one from the plain-text setting.
        /// </summary>
        public static TextPalette GetTextPalette(string highlightCategory)
        {
            if (!SolriNex.Initialized)
                return new TextPalette(null);
            TextPalette result;
            if (highlightCategory == STR_Keyword)
                result = new TextPalette(SolriNex.VSSettings.Keyword);
            else if (highlightCategory == STR_Identifier)
            {
                FontAndColorSetting identifierSetting = SolriNex.VSSettings.Identifier;
                // When the identifier's foreground and background colours are equal the text would
                // not be visible, so plain-text settings are used instead.
                if (identifierSetting.ForegroundColor == identifierSetting.BackgroundColor)
                    identifierSetting = SolriNex.VSSettings.PlainText;  // Bug in VS implementation ('Find All' window on localized systems).
                result = new TextPalette(identifierSetting);
            }
            else if (highlightCategory == STR_PreprocessorKeyword)
                result = new TextPalette(SolriNex.VSSettings.PreprocessorKeyword);
            else if (highlightCategory == STR_Operator)
                result = new TextPalette(SolriNex.VSSettings.Operator);
            else if (highlightCategory == STR_String)
                result = new TextPalette(SolriNex.VSSettings.String);
            else if (highlightCategory == STR_Number)
                result = new TextPalette(SolriNex.VSSettings.Number);
            else if (highlightCategory == STR_Comment)
                result = new TextPalette(SolriNex.VSSettings.Comment);
            else if (highlightCategory == STR_XMLDocComment)
                result = new TextPalette(SolriNex.VSSettings.XMLDocComment);
            else if ((highlightCategory == STR_XMLDocTag) || (highlightCategory == STR_XMLTag))
                result = new TextPalette(SolriNex.VSSettings.XMLTag);
            else if (highlightCategory == STR_HTMLElementName)
                result = new TextPalette(SolriNex.VSSettings.HTMLElementName);
            else if (highlightCategory == STR_HTMLTagDelimiter)
                result = new TextPalette(SolriNex.VSSettings.HTMLTagDelimiter);
            else if (highlightCategory == STR_HTMLAttributeName)
                result = new TextPalette(SolriNex.VSSettings.HTMLAttributeName);
            else if (highlightCategory == STR_HTMLAttributeValue)
                result = new TextPalette(SolriNex.VSSettings.HTMLAttributeValue);
            else if (highlightCategory == STR_HTMLString)
                result = new TextPalette(SolriNex.VSSettings.HTMLString);
            else if (highlightCategory == STR_HTMLComment)
                result = new TextPalette(SolriNex.VSSettings.HTMLComment);
            else if (highlightCategory == STR_HTMLServerSideScript)
                result = new TextPalette(SolriNex.VSSettings.HTMLServerSideScript);
            else if (highlightCategory == STR_HTMLOperator)
                result = new TextPalette(SolriNex.VSSettings.HTMLOperator);
            else if (highlightCategory == STR_HTMLEntity)
                result = new TextPalette(SolriNex.VSSettings.HTMLEntity);
            else if (highlightCategory == STR_UserTypes)
                result = new TextPalette(SolriNex.VSSettings.UserTypes);
            else if (highlightCategory == STR_UserTypesDelegates)
                result = new TextPalette(SolriNex.VSSettings.UserTypesDelegates);
            else if (highlightCategory == STR_UserTypesInterfaces)
                result = new TextPalette(SolriNex.VSSettings.UserTypesInterfaces);
            else if (highlightCategory == STR_UserTypesEnums)
                result = new TextPalette(SolriNex.VSSettings.UserTypesEnums);
            else if (highlightCategory == STR_UserTypesValueTypes)
                result = new TextPalette(SolriNex.VSSettings.UserTypesValueTypes);
            else if (highlightCategory == STR_CSSSelector)
                result = new TextPalette(SolriNex.VSSettings.CSSSelector);
            else if (highlightCategory == STR_CSSPropertyName)
                result = new TextPalette(SolriNex.VSSettings.CSSPropertyName);
            else if (highlightCategory == STR_CSSPropertyValue)
                result = new TextPalette(SolriNex.VSSettings.CSSPropertyValue);
            else if (highlightCategory == STR_CSSStringValue)
                result = new TextPalette(SolriNex.VSSettings.CSSStringValue);
            else if (highlightCategory == STR_CSSComment)
                result = new TextPalette(SolriNex.VSSettings.CSSComment);
            else if (highlightCategory == STR_CSSKeyword)
                result = new TextPalette(SolriNex.VSSettings.CSSKeyword);
            else
            {
                Validate();
                if (_TextPalettes.ContainsKey(STR_PlainText))
                    result = (TextPalette)_TextPalettes[STR_PlainText];
                else
                    result = new TextPalette(SolriNex.VSSettings.PlainText);
            }
            return result;
        }
        /// <summary>
        /// Looks up the cache by the token's category and builds and stores a palette on a miss.
        /// The Contains check keeps Hashtable.Add from throwing on a duplicate key.
        /// </summary>
        public static TextPalette GetTextPalette(Token token, string languageID)
        {
            Validate();
            string highlightCategory = GetTokenCategory(token, languageID);
            if (_TextPalettes.ContainsKey(highlightCategory))
                return (TextPalette)_TextPalettes[highlightCategory];
            else
            {
                TextPalette result = GetTextPalette(highlightCategory);
                if (!_TextPalettes.Contains(highlightCategory))
                    _TextPalettes.Add(highlightCategory, result);
                return result;
            }
        }
        /// <summary>
        /// Before initialization every token is treated as plain text, so painting then uses the
        /// plain-text palette throughout.
        /// </summary>
        public static string GetTokenCategory(Token token, string languageID)
        {
            if (!SolriNex.Initialized)
                return SyntaxPainter.STR_PlainText;
            return SolriNex.Language.GetTokenCategory(token, languageID);
        }
        /// <summary>
        /// A null font triggers a full reload, which loads both the regular and bold fonts and
        /// resets the space width.
        /// </summary>
        public static Font EditorFont
        {
            get
            {
                Validate();
                if (_EditorFont == null)
                    SetFontFromEditor();

                return _EditorFont;
            }
        }
        /// <summary>
        /// Loaded together with EditorFont. This can be the same object as EditorFont when the bold
        /// variant could not be created.
        /// </summary>
        public static Font EditorBoldFont
        {
            get
            {
                Validate();
                if (_EditorBoldFont == null)
                    SetFontFromEditor();

                return _EditorBoldFont;
            }
        }
        /// <summary>
        /// Exposes the shared instance rather than a copy. Its tab stops reflect the last
        /// PaintForegroundTokens call, and any change a caller makes affects all later painting.
        /// </summary>
        public static StringFormat TabbedFormat
        {
            get { return _TabbedFormat; }
        }
    }
}
