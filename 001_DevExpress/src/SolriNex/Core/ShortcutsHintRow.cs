/*
 * Models one row of a shortcuts hint and lays out its text. The key text comes lazily from
 * ActionName and is cached in _KeyName: either the literal after a leading "$", or the action's
 * bound key names joined with OrText. CalculateSize measures the key text with the key font, and
 * the behavior text with the normal and eseldavo fonts. It uses the same routine as
 * PaintBehaviorText, so painted width matches measured width. It stores Height, KeyWidth,
 * BehaviorWidth and Width, which stay zero until it or SetDefaultSize runs.
 */
using DevExpress.SolriNex.Core;
using System.Drawing;
using System;
using DevExpress.SolriNex.Core.Design;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// One row of a shortcuts hint: a key column built from an action's bound shortcuts (or a
    /// literal "$" text) and a behavior column whose text may carry &lt;b&gt;…&lt;/b&gt; eseldavo,
    /// plus an optional icon.
    /// </summary>
    [TypeConverter(typeof(ShortcutsHintRowConverter))]
    public class ShortcutsHintRow :
         ICloneable
    {
        #region Fields
        private string _RowName;
        private string _ActionName;
        private string _KeyName;
        private string _Behavior;
        private BehaviorIcon _Icon;
        private RowStyle _RowStyle;
        private int _Height;
        private int _Width;
        private int _KeyWidth;
        private int _BehaviorWidth;
        private int _IconWidth;
        private int _IconHeight;
        private bool _Visible = true;
        /// <summary>
        /// Shown in the key column when the action has no bound keys. It can be changed through
        /// UndefinedText.
        /// </summary>
        private string _Undefined = "{undefined}";
        /// <summary>
        /// Placed between key names when an action has several bindings. It can be changed through
        /// OrText.
        /// </summary>
        private string _Or = " or ";
        #endregion

        #region Private SizeF MeasureOrPaintBehaviorText(Graphics graphics, Font normalFont, Font eseldavoFont, Brush behaviorBrush, int xPos, int yPos, bool doPaint)
        /// <summary>
        /// Walks Behavior, splitting it at &lt;b&gt; and &lt;/b&gt; tags. Text outside the tags
        /// uses normalFont and text between them eseldavoFont, and each piece is drawn at xPos plus
        /// the width so far. Width is the sum of the pieces' widths, each truncated to int, and
        /// height is that of the tallest piece. Example: "Press &lt;b&gt;Enter&lt;/b&gt; now"
        /// yields "Press " in normalFont, "Enter" in eseldavoFont and " now" in normalFont. With
        /// doPaint false nothing is drawn, and the brush may be null.
        /// </summary>
        private SizeF MeasureOrPaintBehaviorText(Graphics graphics, Font normalFont, Font eseldavoFont, Brush behaviorBrush, int xPos, int yPos, bool doPaint)
        {
            string text = Behavior;
            if (text == null)
                return SizeF.Empty;

            int width = 0;
            int height = 0;
            // An empty Behavior skips the loop and gives a zero size.
            while (text.Length > 0)
            {
                int boldTagStart = text.IndexOf("<b>");
                if (boldTagStart >= 0)
                {
                    string preText = text.Substring(0, boldTagStart);
                    // Drops the preceding text together with the three-character <b> tag.
                    text = text.Remove(0, boldTagStart + 3);
                    if (preText.Length > 0)
                    {
                        if (doPaint)
                            graphics.DrawString(preText, normalFont, behaviorBrush, xPos + width, yPos);
                        SizeF measuredText = SolriNex.Graphics.MeasureString(graphics, preText, normalFont);
                        if ((int)measuredText.Height > height)
                            height = (int)measuredText.Height;
                        width += (int)measuredText.Width;
                    }
                    // When no closing tag follows, the rest stays in text and the next pass parses
                    // it as ordinary text in normalFont.
                    int boldTagEnd = text.IndexOf("</b>");
                    if (boldTagEnd >= 0)
                    {
                        string emphasizedText = text.Substring(0, boldTagEnd);
                        // The extra four characters remove the </b> tag itself.
                        text = text.Remove(0, boldTagEnd + 4);
                        if (doPaint)
                            graphics.DrawString(emphasizedText, eseldavoFont, behaviorBrush, xPos + width, yPos);
                        SizeF measuredText = SolriNex.Graphics.MeasureString(graphics, emphasizedText, eseldavoFont);
                        if ((int)measuredText.Height > height)
                            height = (int)measuredText.Height;
                        width += (int)measuredText.Width;
                    }
                }
                else
                {
                    if (doPaint)
                        graphics.DrawString(text, normalFont, behaviorBrush, xPos + width, yPos);
                    SizeF measuredText = SolriNex.Graphics.MeasureString(graphics, text, normalFont);
                    if ((int)measuredText.Height > height)
                        height = (int)measuredText.Height;
                    width += (int)measuredText.Width;
                    // No tags remain, so the whole tail was handled as one piece.
                    break;
                }
            }

            return new SizeF(width, height);
        }
        #endregion
        #region private static string GetActionDescription(string actionName)
        private static string GetActionDescription(string actionName)
        {
            Action action = SolriNex.Actions.Get(actionName);
            if (action == null)
                return "";
            return action.Description;
        }
        #endregion
        #region private string GetKeyName(string actionName)
        /// <summary>
        /// Joins every key bound to the action with OrText. With the default text, {"Ctrl+A", "F5"}
        /// becomes "Ctrl+A or F5". No bindings give UndefinedText.
        /// </summary>
        private string GetKeyName(string actionName)
        {
            string[] keyNames = SolriNex.Key.ActionToKeyNames(actionName);
            if (keyNames == null || keyNames.Length == 0)
                return _Undefined;

            string result = "";
            for (int i = 0; i < keyNames.Length; i++)
            {
                result += keyNames[i];
                if (i < keyNames.Length - 1)
                    result += _Or;
            }
            return result;
        }
        #endregion

        #region public ShortcutsHintRow()
        /// <summary>
        /// Leaves _KeyName null and both icon sizes zero, so KeyName resolves on first read and the
        /// row reserves no icon space.
        /// </summary>
        public ShortcutsHintRow()
        {
            _ActionName = "";
            _RowName = "";
            _Behavior = "";
            _Icon = BehaviorIcon.None;
            _IconWidth = 0;
            _IconHeight = 0;
        }
        #endregion
        #region public ShortcutsHintRow(string actionName)
        /// <summary>
        /// Uses the action's Description at construction time as the behavior text, or an empty
        /// string when SolriNex.Actions.Get finds no action.
        /// </summary>
        public ShortcutsHintRow(string actionName)
            : this(actionName, GetActionDescription(actionName), BehaviorIcon.None)
        {
        }
        #endregion
        #region public ShortcutsHintRow(string actionName, string behavior)
        public ShortcutsHintRow(string actionName, string behavior)
            : this(actionName, behavior, BehaviorIcon.None)
        {
        }
        #endregion
        #region public ShortcutsHintRow(string actionName, string behavior, BehaviorIcon icon)
        public ShortcutsHintRow(string actionName, string behavior, BehaviorIcon icon)
        {
            _ActionName = actionName;
            _Behavior = behavior;
            _Icon = icon;
            SetDefaultIconSize();
        }
        #endregion

        #region private void SetDefaultIconSize()
        /// <summary>
        /// Rows without an icon reserve no space. Otherwise both width and height take
        /// FrmShortcutsHint.INT_IconWidth.
        /// </summary>
        private void SetDefaultIconSize()
        {
            _IconWidth = (Icon != BehaviorIcon.None)
                ? FrmShortcutsHint.INT_IconWidth
                : 0;
            _IconHeight = (Icon != BehaviorIcon.None)
                    ? FrmShortcutsHint.INT_IconWidth
                    : 0;
        }
        #endregion

        #region Implementation for ICloneable
        /// <summary>
        /// RowName, Visible, the undefined and "or" texts and the total width are not copied; the
        /// clone keeps constructor defaults for them until its size is recalculated.
        /// </summary>
        public object Clone()
        {
            ShortcutsHintRow shortcutsHintRow = new ShortcutsHintRow();
            shortcutsHintRow._ActionName = this._ActionName;
            // Copying the cached key text lets the clone show the same key without resolving it
            // again, since KeyName only rebuilds an empty value.
            shortcutsHintRow._KeyName = this._KeyName;
            shortcutsHintRow._Behavior = this._Behavior;
            shortcutsHintRow._Icon = this._Icon;
            shortcutsHintRow._IconWidth = this._IconWidth;
            shortcutsHintRow._IconHeight = this._IconHeight;
            shortcutsHintRow._RowStyle = this._RowStyle;
            shortcutsHintRow._Height = this._Height;
            shortcutsHintRow._KeyWidth = this._KeyWidth;
            shortcutsHintRow._BehaviorWidth = this._BehaviorWidth;
            return shortcutsHintRow;
        }
        #endregion

        #region public void CalculateSize(Graphics graphics, Font keyFont, Font normalFont, Font eseldavoFont)
        /// <summary>
        /// Must run before Width, Height, KeyWidth or BehaviorWidth are read. Height is the tallest
        /// of the key text, behavior text and icon, plus the top and bottom margin. Width adds 4
        /// more plus the icon width when there is an icon. Example: key 40.3x12.6, behavior 100x14
        /// and a 16x16 icon give Height 16 + 2 × TextTopBottomMargin and Width 40 + 100 + 4 + 16 =
        /// 160.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void CalculateSize(Graphics graphics, Font keyFont, Font normalFont, Font eseldavoFont)
        {
            SizeF keyTextSize = SolriNex.Graphics.MeasureString(graphics, KeyName, keyFont);
            SizeF behaviorSize = GetBehaviorSize(graphics, normalFont, eseldavoFont);
            float iconHeight = Math.Max(behaviorSize.Height, _IconHeight);

            _Height = 
              (int)Math.Max(keyTextSize.Height, iconHeight) + 
              FrmShortcutsHint.TextTopBottomMargin * 2;
            _KeyWidth = (int)keyTextSize.Width;
            _BehaviorWidth = (int)behaviorSize.Width;

            _Width = _KeyWidth + _BehaviorWidth;
            if (_IconWidth > 0)
                _Width += 4 + _IconWidth;
        }
        #endregion
        #region public Size GetDefaultSize(Graphics graphics, Font keyFont, Font normalFont, Font eseldavoFont)
        /// <summary>
        /// Computes the same width as CalculateSize without storing anything. Its height uses only
        /// the key and behavior text and leaves the icon height out.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Size GetDefaultSize(Graphics graphics, Font keyFont, Font normalFont, Font eseldavoFont)
        {
            SizeF keyTextSize = SolriNex.Graphics.MeasureString(graphics, KeyName, keyFont);
            SizeF behaviorSize = GetBehaviorSize(graphics, normalFont, eseldavoFont);

            float iconHeight = Math.Max(behaviorSize.Height, _IconHeight);
            int height = 
              (int)Math.Max(keyTextSize.Height, behaviorSize.Height) + 
              FrmShortcutsHint.TextTopBottomMargin * 2;
            int keyWidth = (int)keyTextSize.Width;
            int behaviorWidth = (int)behaviorSize.Width;

            int width = keyWidth + behaviorWidth;
            if (_IconWidth > 0)
                width += 4 + _IconWidth;

            return new Size(width, height);
        }
        #endregion
        #region public void SetDefaultSize(int width, int height)
        /// <summary>
        /// Zeroes both column widths, so KeyWidth and BehaviorWidth read 0 afterwards until
        /// CalculateSize runs again.
        /// </summary>
        public void SetDefaultSize(int width, int height)
        {
              _Height = height;
              _KeyWidth = 0;
              _BehaviorWidth = 0;
              _Width = width;
        }
        #endregion
        #region public void SetIconSize(int width, int height)
        /// <summary>
        /// Applies only to rows whose Icon is None. Rows with an icon keep the size from
        /// SetDefaultIconSize, and setting Icon later replaces any size set here.
        /// </summary>
        public void SetIconSize(int width, int height)
        {
            if (Icon != BehaviorIcon.None)
                return;
            
            _IconWidth = width;
            _IconHeight = height;
        }
        #endregion

        #region public void UpdateKeyName()
        /// <summary>
        /// A leading "$" makes the rest of ActionName the literal key text, so "$Esc" shows "Esc"
        /// with no binding lookup. Otherwise the text comes from the action's key bindings.
        /// </summary>
        public void UpdateKeyName()
        {
            if (_ActionName != null && _ActionName.Length > 0 && _ActionName[0] == '$')
            {
                _KeyName = _ActionName.Substring(1, _ActionName.Length-1);
                return;
            }
            _KeyName = GetKeyName(_ActionName);
        }
        #endregion
        #region public SizeF GetBehaviorSize(Graphics graphics, Font normalFont, Font eseldavoFont)
        /// <summary>
        /// Runs the shared routine in measure-only mode, so the result matches what
        /// PaintBehaviorText draws with the same graphics and fonts.
        /// </summary>
        public SizeF GetBehaviorSize(Graphics graphics, Font normalFont, Font eseldavoFont)
        {
            return MeasureOrPaintBehaviorText(graphics, normalFont, eseldavoFont, null, 0, 0, false);
        }
        #endregion
        #region public void PaintBehaviorText(Graphics graphics, Font normalFont, Font eseldavoFont, Brush brush, int xPos, int yPos)
        public void PaintBehaviorText(Graphics graphics, Font normalFont, Font eseldavoFont, Brush brush, int xPos, int yPos)
        {
            MeasureOrPaintBehaviorText(graphics, normalFont, eseldavoFont, brush, xPos, yPos, true);
        }
        #endregion

        #region public string ActionName { get; set; }
        [Description("The name of the Action documented by this row. The shortcut(s) associated with this Action will appear in the Key column of the ShortcutsHint. If you want to bypass Action name look-up and specify a literal string to appear in this column, precede the string with the \"$\" character.")]
        [Localizable(true)]
        public string ActionName
         {
          set { _ActionName = value; }
          get { return _ActionName; }
         }
        #endregion
        #region public string RowName { get; set; }
        [Description("The name of the row.")]
        [Localizable(true)]
        public string RowName
         {
            set { _RowName = value; }
            get { return _RowName; }
         }
        #endregion
        #region public string Behavior { get; set; }
        [Localizable(true)]
        public string Behavior
         {
            set { _Behavior = value; }
            get { return _Behavior; }
         }
        #endregion
        #region public BehaviorIcon Icon { get; set; }
        [Description("The Icon to show in the Behavior column of this row.")]
        public BehaviorIcon Icon
        {
            set 
            { 
                _Icon = value; 
                // Resets the icon size to the default for the new icon, discarding any size set
                // through SetIconSize.
                SetDefaultIconSize();
            }
            get { return _Icon; }
        }
        #endregion

        #region public string KeyName { get; }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string KeyName
        {
            get 
            {
                // The cached text is rebuilt only while it is null or empty. After ActionName or
                // the key bindings change, UpdateKeyName must be called, or the old text stays. A
                // "$" alone yields an empty key text, which is rebuilt on every read.
                if (_KeyName == "" || _KeyName == null)
                    UpdateKeyName();
                return _KeyName; 
            }
        }
        #endregion
        #region public int KeyWidth
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int KeyWidth
        {
            get { return _KeyWidth; }
        }
        #endregion
        #region public int BehaviorWidth
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int BehaviorWidth
        {
            get { return _BehaviorWidth; }
        }
        #endregion
        #region public int IconWidth
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int IconWidth
        {
            get { return _IconWidth; }
        }
        #endregion
        #region public int IconHeight
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int IconHeight
        {
            get { return _IconHeight; }
        }
        #endregion
        #region public int Width
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Width
        {
            get { return _Width; }
        }
        #endregion
        #region public int Height
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Height
        {
            get { return _Height; }
        }
        #endregion

        #region public string UndefinedText { get; set; }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string UndefinedText
        {
            // Affects only key text built after this point. A cached KeyName keeps the old wording
            // until UpdateKeyName runs.
            set { _Undefined = value; }
            get { return _Undefined; }
        }
        #endregion
        #region public string OrText { get; set; }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string OrText
        {
            set { _Or = value; }
            get { return _Or; }
        }
        #endregion
        #region public RowStyle RowStyle { get; set; }
        public RowStyle RowStyle
        {
            set 
            { 
                // ShortcutsHintRows.AddSeparator sets this to RowStyle.GroupSeparator on the last
                // row of a group.
                if (_RowStyle == value)
                    return;
                _RowStyle = value; 
            }
            get { return _RowStyle; }
        }
        #endregion
        #region public bool Visible { get; set; }
        [Category("Appearance")]
        [Description("True if this row is visible.")]
        [DefaultValue(true)]
        public bool Visible
        {
            set
            {
                if (_Visible == value)
                    return;
                _Visible = value;
            }
            get { return _Visible; }
        }
        #endregion
    }
}
