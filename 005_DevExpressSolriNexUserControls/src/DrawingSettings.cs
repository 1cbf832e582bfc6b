/*
 * Holds the colors, fonts, line heights and image attributes used to draw nodes, lines and
 * highlights. The constructor seeds the colors from an IFontSettingsProvider and fixed defaults,
 * and Load can then overwrite them from DecoupledStorage. Fonts are built lazily from
 * FontFamilyName or CategoryFontFamilyName, at ScaledFontSize times a per-kind factor. Each line
 * height is cached from its font's Height the first time it is read. Setting FontScale disposes
 * every cached font and zeroes every cached height, so the next read rebuilds both at the new
 * size.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.UserControls
{
  public class DrawingSettings
  {
    #region Settings Keys

    /// <summary>
    /// Section and entry names passed to DecoupledStorage in Load: colors are read under
    /// STR_ColorsKey and the category font family under STR_FontKey. Values saved under an older
    /// name fall back to the defaults once a string is renamed.
    /// </summary>
    const string STR_FontKey = "Font";
    const string STR_ColorsKey = "Colors";
    const string STR_Summary = "Summary";
    const string STR_Member = "Member";
    const string STR_Type = "Type";
    const string STR_Namespace = "Namespace";
    const string STR_File = "File";
    const string STR_Project = "Project";
    const string STR_CategoryName = "CategoryName";
    const string STR_ExpandCollapseButton = "ExpandCollapseButton";
    const string STR_ExpandCollapsePlusMinusLine = "ExpandCollapsePlusMinusLine";
    const string STR_SeparatorLine = "SeparatorLine";
    const string STR_Indicator = "Indicator";
    const string STR_RowHighlight = "Row Highlight";
    const string STR_Line = "Line";
    const string STR_DottedLine = "Dotted Line";
    #endregion Settings Keys

    #region Private Fields

    #region Key Constant

    /// <summary>
    /// Bounds enforced by KeepFontScaleInBounds; for example, a scale of 200 becomes 101 and a
    /// scale of 0.05 becomes 0.1.
    /// </summary>
    const float INT_MaxFontScale = 101.0f;
    const float INT_MinFontScale = 0.1f;
    /// <summary>
    /// Alpha multiplier placed on the diagonal of the TransparentImageAttributes color matrix.
    /// </summary>
    const float FLOAT_ParentIconOpacity = .85f;

    /// <summary>
    /// Factors applied to ScaledFontSize for each category font. With a scaled size of 10 points,
    /// the member font is 11 points and the summary font is 8.5.
    /// </summary>
    const float FLOAT_ProjectScale = 1.05f;
    const float FLOAT_SourceFileScale = 1.05f;
    const float FLOAT_NamespaceScale = 1.05f;
    const float FLOAT_TypeScale = 1.05f;
    const float FLOAT_MemberScale = 1.1f;
    const float FLOAT_ReferenceParentScale = 1.05f;
    const float FLOAT_SummaryScale = 0.85f;
    #endregion Key Constant

    #region Cached Data Fields

    /// <summary>
    /// Source of the fallback font name, size and font. Its Font instance is never disposed by
    /// DisposeFont.
    /// </summary>
    IFontSettingsProvider _FontSettings;

    #region Colors

    /// <summary>
    /// Per-kind colors returned by the Color properties. The constructor sets them first and Load
    /// replaces them.
    /// </summary>
    Color _SummaryColor;
    Color _ProjectNodeColor;
    Color _SourceFileNodeColor;
    Color _NamespaceNodeColor;
    Color _TypeNodeColor;
    Color _MemberNodeColor;

    Color _ExpandCollapseButtonLineColor;
    Color _ExpandCollapsePlusMinusLineColor;
    Color _SeparatorLineColor;
    Color _IndicatorColor;
    Color _RowHighlightColor;
    Color _DottedLineColor;
    Color _LineColor;
    #endregion Colors

    #region Fonts

    /// <summary>
    /// Lazily created fonts, where null means not built yet. ClearTempData disposes them and sets
    /// them back to null.
    /// </summary>
    Font _EditorFont;
    Font _EditorBoldFont;
    Font _ReferenceParentFont;
    Font _MemberFont;
    Font _NamespaceFont;
    Font _ProjectFont;
    Font _SourceFileFont;
    Font _SummaryFont;
    Font _TypeFont;

    #endregion

    #region Font Heights

    /// <summary>
    /// Cached Font.Height values, where zero or less means not measured yet. ClearTempData resets
    /// them to 0.
    /// </summary>
    int _ReferenceLineHeight;
    int _ReferenceTypeNodeHeight;
    int _ReferenceSummaryHeight;
    int _NamespaceLineHeight;
    int _TypeLineHeight;
    int _SourceFileHeight;
    int _ProjectNodeHeight;
    int _MemberHeight;

    #endregion

    #region Transparent Image Attributes

    ImageAttributes _TransparentImageAttributes;

    #endregion

    #region Other Colors

    /// <summary>
    /// Values Load uses when a storage entry is missing. The line and highlight colors also start
    /// from these in the constructor.
    /// </summary>
    Color _DefaultSummaryColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultProjectNodeColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultSourceFileNodeColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultNamespaceNodeColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultTypeNodeColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultMemberNodeColor = Color.FromArgb(0x29, 0x55, 0x99);
    Color _DefaultExpandCollapseButtonLineColor = Color.FromArgb(0xa7, 0xc6, 0xf5);
    Color _DefaultExpandCollapsePlusMinusLineColor = Color.FromArgb(0x68, 0x98, 0xe0);
    Color _DefaultSeparatorLineColor = Color.FromArgb(0xdd, 0xe8, 0xf9);
    Color _DefaultIndicatorColor = Color.FromArgb(0x83, 0x83, 0xfd);
    Color _DefaultRowHighlightColor = Color.FromArgb(0xa1, 0xa1, 0xff);
    Color _DefaultDottedLineColor = Color.FromArgb(0xa2, 0xc4, 0xf8);
    Color _DefaultLineColor = Color.FromArgb(0xcd, 0xdd, 0xf5);
    #endregion Other Colors

    #region Track User Changes

    /// <summary>
    /// User overrides, where zero or null means the provider's value is used instead. FontScale
    /// treats 0 as 1.
    /// </summary>
    float _FontScale;
    float _FontSize;
    string _FontFamilyName;
    string _CategoryFontFamilyName;
    #endregion Track User Changes

    #endregion Cached Data Fields

    #region Other Fonts

    /// <summary>
    /// Starting CategoryFontFamilyName and the value Load uses when no entry is stored.
    /// </summary>
    string _DefaultCategoryFontFamilyName = "Arial";

    #endregion Other Fonts

    #endregion private fields

    #region Constructor

    /// <summary>
    /// fontSettings must be non-null because its properties are read here. Node colors start as the
    /// provider's foreground color, and the summary color is that same color with alpha set to 90
    /// out of 255.
    /// </summary>
    public DrawingSettings(IFontSettingsProvider fontSettings)
    {
      _FontSettings = fontSettings;

      _SummaryColor = Color.FromArgb(90, fontSettings.ForegroundColor);
      _ProjectNodeColor = fontSettings.ForegroundColor;
      _SourceFileNodeColor = fontSettings.ForegroundColor;
      _NamespaceNodeColor = fontSettings.ForegroundColor;
      _TypeNodeColor = fontSettings.ForegroundColor;
      _MemberNodeColor = fontSettings.ForegroundColor;

      _CategoryFontFamilyName = _DefaultCategoryFontFamilyName;

      _ExpandCollapseButtonLineColor = _DefaultExpandCollapseButtonLineColor;
      _ExpandCollapsePlusMinusLineColor = _DefaultExpandCollapsePlusMinusLineColor;
      _SeparatorLineColor = _DefaultSeparatorLineColor;
      _IndicatorColor = _DefaultIndicatorColor;
      _RowHighlightColor = _DefaultRowHighlightColor;
      _LineColor = _DefaultLineColor;
      _DottedLineColor = _DefaultDottedLineColor;

      InitializeTransparentImageAttributes();
    }

    #endregion

    #region Private Methods

    #region FontScale

    /// <summary>
    /// Clamps the stored value in place. Both the getter and the setter of FontScale call it, so
    /// the value read is always within 0.1 to 101 once it has been set.
    /// </summary>
    private void KeepFontScaleInBounds()
    {
      if (_FontScale > INT_MaxFontScale)
        _FontScale = INT_MaxFontScale;

      if (_FontScale < INT_MinFontScale)
        _FontScale = INT_MinFontScale;
    }

    #endregion FontScale

    #region CreateFont

    /// <summary>
    /// Tries the requested style first, then Bold, Regular and Italic in turn, because the Font
    /// constructor throws when a family lacks a style. If the Italic attempt also throws, the
    /// exception reaches the caller of the font property.
    /// </summary>
    private Font CreateFont(string familyName, float fontSize, FontStyle idealFontStyle)
    {
      try
      {
        return new Font(familyName, fontSize, idealFontStyle);
      }
      catch
      {
        try
        {
          return new Font(familyName, fontSize, FontStyle.Bold);
        }
        catch
        {
          try
          {
            return new Font(familyName, fontSize, FontStyle.Regular);
          }
          catch
          {
            return new Font(familyName, fontSize, FontStyle.Italic);
          }
        }
      }
    }

    #endregion CreateFont

    #region InitializeTransparentImageAttributes

    /// <summary>
    /// Builds an identity color matrix except for the alpha row. For example, a pixel with alpha
    /// 255 is drawn at about 217 (255 × 0.85), while its color channels stay unchanged.
    /// </summary>
    private void InitializeTransparentImageAttributes()
    {
      _TransparentImageAttributes = new ImageAttributes();
      float[][] colorValues = new float[][] {
        new float[] {1,0,0,0,0},
        new float[] {0,1,0,0,0},
        new float[] {0,0,1,0,0},
        new float[] {0,0,0,FLOAT_ParentIconOpacity,0},
        new float[] {0,0,0,0,1},
      };
      ColorMatrix colorMatrix = new ColorMatrix(colorValues);
      // ColorAdjustType.Bitmap limits the adjustment to bitmaps drawn with these attributes.
      _TransparentImageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
    }

    #endregion InitializeTransparentImageAttributes

    /// <summary>
    /// Releases a cached font unless it is the provider's shared font.
    /// </summary>
    private void DisposeFont(Font font)
    {
      // EditorFont and EditorBoldFont can cache FontSettings.Font itself as a fallback, and that
      // instance belongs to the provider.
      if (font != null && font != FontSettings.Font)
        font.Dispose();
    }

    /// <summary>
    /// Empties every font and height cache so that the next property read rebuilds it. Only the
    /// FontScale setter calls this.
    /// </summary>
    private void ClearTempData()
    {
      DisposeFont(_EditorFont);
      DisposeFont(_EditorBoldFont);
      DisposeFont(_MemberFont);
      DisposeFont(_ReferenceParentFont);
      DisposeFont(_NamespaceFont);
      DisposeFont(_ProjectFont);
      DisposeFont(_SourceFileFont);
      DisposeFont(_SummaryFont);
      DisposeFont(_TypeFont);
      _EditorFont = null;
      _EditorBoldFont = null;
      _MemberFont = null;
      _ReferenceParentFont = null;
      _NamespaceFont = null;
      _ProjectFont = null;
      _SourceFileFont = null;
      _SummaryFont = null;
      _TypeFont = null;
      _ReferenceLineHeight = 0;
      _ReferenceTypeNodeHeight = 0;
      _ReferenceSummaryHeight = 0;
      _NamespaceLineHeight = 0;
      _TypeLineHeight = 0;
      _SourceFileHeight = 0;
      _ProjectNodeHeight = 0;
      _MemberHeight = 0;
    }
    #endregion Private Methods

    #region StorageBroker methods

    /// <summary>
    /// Each color uses its _Default value when the entry is absent, so the node colors lose the
    /// provider foreground set in the constructor. Fonts already cached are not rebuilt, so a new
    /// category family applies only after FontScale is set.
    /// </summary>
    public void Load(DecoupledStorage storage)
    {
      _MemberNodeColor = storage.ReadColor(STR_ColorsKey, STR_Member, _DefaultMemberNodeColor);
      _TypeNodeColor = storage.ReadColor(STR_ColorsKey, STR_Type, _DefaultTypeNodeColor);
      _SourceFileNodeColor = storage.ReadColor(STR_ColorsKey, STR_File, _DefaultSourceFileNodeColor);
      _NamespaceNodeColor = storage.ReadColor(STR_ColorsKey, STR_Namespace, _DefaultNamespaceNodeColor);
      _SummaryColor = storage.ReadColor(STR_ColorsKey, STR_Summary, _DefaultSummaryColor);
      _ProjectNodeColor = storage.ReadColor(STR_ColorsKey, STR_Project, _DefaultProjectNodeColor);
      _ExpandCollapseButtonLineColor = storage.ReadColor(STR_ColorsKey, STR_ExpandCollapseButton, _DefaultExpandCollapseButtonLineColor);
      _ExpandCollapsePlusMinusLineColor = storage.ReadColor(STR_ColorsKey, STR_ExpandCollapsePlusMinusLine, _DefaultExpandCollapsePlusMinusLineColor);
      _SeparatorLineColor = storage.ReadColor(STR_ColorsKey, STR_SeparatorLine, _DefaultSeparatorLineColor);
      _IndicatorColor = storage.ReadColor(STR_ColorsKey, STR_Indicator, _DefaultIndicatorColor);
      _RowHighlightColor = storage.ReadColor(STR_ColorsKey, STR_RowHighlight, _DefaultRowHighlightColor);
      _LineColor = storage.ReadColor(STR_ColorsKey, STR_Line, _DefaultLineColor);
      _DottedLineColor = storage.ReadColor(STR_ColorsKey, STR_DottedLine, _DefaultDottedLineColor);
      _CategoryFontFamilyName = storage.ReadString(STR_FontKey, STR_CategoryName, _DefaultCategoryFontFamilyName);
    }
    #endregion StorageBroker methods

    #region Public Properties

    #region Colors

    public Color SummaryColor
    {
      get
      {
        return _SummaryColor;
      }
    }

    public Color ProjectNodeColor
    {
      get
      {
        return _ProjectNodeColor;
      }
    }

    public Color SourceFileNodeColor
    {
      get
      {
        return _SourceFileNodeColor;
      }
    }

    public Color TypeNodeColor
    {
      get
      {
        return _TypeNodeColor;
      }
    }

    public Color NamespaceNodeColor
    {
      get
      {
        return _NamespaceNodeColor;
      }
    }

    public Color MemberNodeColor
    {
      get
      {
        return _MemberNodeColor;
      }
    }

    public Color ExpandCollapseButtonLineColor
    {
      get
      {
        return _ExpandCollapseButtonLineColor;
      }
    }

    public Color ExpandCollapsePlusMinusLineColor
    {
      get
      {
        return _ExpandCollapsePlusMinusLineColor;
      }
    }

    public Color SeparatorLineColor
    {
      get
      {
        return _SeparatorLineColor;
      }
    }

    public Color IndicatorColor
    {
      get
      {
        return _IndicatorColor;
      }
    }

    public Color RowHighlightColor
    {
      get
      {
        return _RowHighlightColor;
      }
    }

    public Color DottedLineColor
    {
      get
      {
        return _DottedLineColor;
      }
    }

    public Color LineColor
    {
      get
      {
        return _LineColor;
      }
    }
    #endregion Colors

    #region ImageAttributes

    public ImageAttributes TransparentImageAttributes
    {
      get
      {
        return _TransparentImageAttributes;
      }
    }

    #endregion ImageAttributes

    #region Font & Fonts

    public IFontSettingsProvider FontSettings
    {
      get
      {
        return _FontSettings;
      }
    }

    /// <summary>
    /// For example, a FontScale of 1.5 and a FontSize of 10 give 15.
    /// </summary>
    public float ScaledFontSize
    {
      get
      {
        return FontScale * FontSize;
      }
    }

    /// <summary>
    /// If the scaled bold font cannot be built, this tries the provider's family at its unscaled
    /// size, then takes the provider's font itself. The last case is why DisposeFont skips
    /// FontSettings.Font.
    /// </summary>
    public Font EditorBoldFont
    {
      get
      {
        if (_EditorBoldFont == null)
        {
          try
          {
            _EditorBoldFont = new Font(this.FontFamilyName, this.ScaledFontSize, FontStyle.Bold);
          }
          catch
          {
            try
            {
              _EditorBoldFont = new Font(FontSettings.FontName, FontSettings.FontSize, FontStyle.Bold);
            }
            catch
            {
              _EditorBoldFont = FontSettings.Font;
            }
          }
        }
        return _EditorBoldFont;
      }
    }

    /// <summary>
    /// A null or empty override reads as the provider's name without storing it. A new name affects
    /// only fonts created afterwards, because cached fonts keep their family until FontScale is
    /// set.
    /// </summary>
    public string FontFamilyName
    {
      get
      {
        if (_FontFamilyName == null || _FontFamilyName == "")
          return FontSettings.FontName;
        return _FontFamilyName;
      }
      set
      {
        if (_FontFamilyName == value)
          return;
        _FontFamilyName = value;
      }
    }

    /// <summary>
    /// Unlike FontFamilyName, an empty value here is replaced by the provider's name and stored, so
    /// later changes to the provider's name are not picked up.
    /// </summary>
    public string CategoryFontFamilyName
    {
      get
      {
        if (_CategoryFontFamilyName == null || _CategoryFontFamilyName == "")
          _CategoryFontFamilyName = FontSettings.FontName;
        return _CategoryFontFamilyName;
      }
      set
      {
        if (_CategoryFontFamilyName == value)
          return;
        _CategoryFontFamilyName = value;
      }
    }

    /// <summary>
    /// An unset scale of 0 reads as 1. The setter clamps the value and then clears all cached fonts
    /// and heights, even when the value is unchanged.
    /// </summary>
    public float FontScale
    {
      get
      {
        if (_FontScale <= 0)
          _FontScale = 1;
        KeepFontScaleInBounds();
        return _FontScale;
      }
      set
      {
        _FontScale = value;
        KeepFontScaleInBounds();
        ClearTempData();
      }
    }

    /// <summary>
    /// If the scaled font cannot be built, this caches the provider's font directly, which
    /// DisposeFont then leaves alone.
    /// </summary>
    public Font EditorFont
    {
      get
      {
        if (_EditorFont== null)
        {
          try
          {
            _EditorFont = new Font(this.FontFamilyName, this.ScaledFontSize, FontStyle.Regular);
          }
          catch
          {
            _EditorFont = FontSettings.Font;
          }
        }
        return _EditorFont;
      }
    }

    /// <summary>
    /// Bold category font at 1.05 times ScaledFontSize. Its height becomes ReferenceTypeNodeHeight.
    /// </summary>
    public Font ReferenceTypeFont
    {
      get
      {
        if (_ReferenceParentFont == null)
        {
          float size = ScaledFontSize * FLOAT_ReferenceParentScale;
          _ReferenceParentFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Bold);
        }
        return _ReferenceParentFont;
      }
    }

    /// <summary>
    /// A value of 0 means unset and yields the provider's size. Any other value below 1 is raised
    /// to 1 and stored, so 0.5 or -3 both become 1.
    /// </summary>
    public float FontSize
    {
      get
      {
        if (_FontSize == 0)
          return FontSettings.FontSize;
        if (_FontSize < 1)
          _FontSize = 1;
        return _FontSize;
      }
      set
      {
        if (_FontSize == value)
          return;
        _FontSize = value;
      }
    }

    /// <summary>
    /// Each category font below follows the same pattern: it is built once in
    /// CategoryFontFamilyName at ScaledFontSize times its factor, going through CreateFont's style
    /// fallbacks.
    /// </summary>
    public Font MemberFont
    {
      get
      {
        if (_MemberFont == null)
        {
          float size = ScaledFontSize * FLOAT_MemberScale;
          _MemberFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _MemberFont;
      }
    }

    public Font NamespaceFont
    {
      get
      {
        if (_NamespaceFont == null)
        {
          float size = ScaledFontSize * FLOAT_NamespaceScale;
          _NamespaceFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _NamespaceFont;
      }
    }

    public Font ProjectFont
    {
      get
      {
        if (_ProjectFont == null)
        {
          float size = ScaledFontSize * FLOAT_ProjectScale;
          _ProjectFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _ProjectFont;
      }
    }

    public Font SourceFileFont
    {
      get
      {
        if (_SourceFileFont == null)
        {
          float size = ScaledFontSize * FLOAT_SourceFileScale;
          _SourceFileFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _SourceFileFont;
      }
    }

    /// <summary>
    /// For example, a scaled size of 12 gives a summary font of 10.2, smaller than every other
    /// category font.
    /// </summary>
    public Font SummaryFont
    {
      get
      {
        if (_SummaryFont == null)
        {
          float size = ScaledFontSize * FLOAT_SummaryScale;
          _SummaryFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _SummaryFont;
      }
    }

    public Font TypeFont
    {
      get
      {
        if (_TypeFont == null)
        {
          float size = ScaledFontSize * FLOAT_TypeScale;
          _TypeFont = CreateFont(CategoryFontFamilyName, size, FontStyle.Regular);
        }
        return _TypeFont;
      }
    }

    #endregion Font & Fonts

    #region Font Heights

    /// <summary>
    /// Each height is measured once from the matching font and kept until ClearTempData zeroes it.
    /// Reading a height therefore also creates its font.
    /// </summary>
    public int MemberLineHeight
    {
      get
      {
        if (_MemberHeight <= 0)
          _MemberHeight = MemberFont.Height;
        return _MemberHeight;
      }
    }

    public int NamespaceLineHeight
    {
      get
      {
        if (_NamespaceLineHeight <= 0)
          _NamespaceLineHeight = NamespaceFont.Height;
        return _NamespaceLineHeight;
      }
    }

    public int ProjectNodeHeight
    {
      get
      {
        if (_ProjectNodeHeight <= 0)
          _ProjectNodeHeight= ProjectFont.Height;
        return _ProjectNodeHeight;
      }
    }

    public int ReferenceLineHeight
    {
      get
      {
        // This height comes from EditorFont rather than a category font, so it follows
        // FontFamilyName instead of CategoryFontFamilyName.
        if (_ReferenceLineHeight <= 0)
          _ReferenceLineHeight = EditorFont.Height;
        return _ReferenceLineHeight;
      }
    }

    public int ReferenceTypeNodeHeight
    {
      get
      {
        if (_ReferenceTypeNodeHeight <= 0)
          _ReferenceTypeNodeHeight = ReferenceTypeFont.Height;
        return _ReferenceTypeNodeHeight;
      }
    }

    public int SourceFileHeight
    {
      get
      {
        if (_SourceFileHeight <= 0)
          _SourceFileHeight = SourceFileFont.Height;
        return _SourceFileHeight;
      }
    }

    public int TypeLineHeight
    {
      get
      {
        if (_TypeLineHeight <= 0)
          _TypeLineHeight = TypeFont.Height;
        return _TypeLineHeight;
      }
    }

    public int ReferenceSummaryHeight
    {
      get
      {
        if (_ReferenceSummaryHeight <= 0)
          _ReferenceSummaryHeight = SummaryFont.Height;
        return _ReferenceSummaryHeight;
      }
    }

    #endregion Font Heights
    #endregion public properties
  }
}
