/*
 * Supplies the operating system's window text color, window background color and default font as
 * IFontSettingsProvider values. Each instance property calls the matching static method on every
 * read, so this class caches nothing itself.
 */
using System.Drawing;

namespace DevExpress.SolriNex.UserControls
{
  public class DefaultFontSettingsProvider : IFontSettingsProvider
  {
    #region Properties

    public static Color GetDefaultForegroundColor()
    {
      return SystemColors.WindowText;
    }

    public static Color GetDefaultBackgroundColor()
    {
      return SystemColors.Window;
    }

    public static string GetDefaultFontName()
    {
      return SystemFonts.DefaultFont.Name;
    }

    public static float GetDefaultFontSize()
    {
      return SystemFonts.DefaultFont.Size;
    }

    public static Font GetDefaultFont()
    {
      return SystemFonts.DefaultFont;
    }

    #endregion

    #region IFontSettingsProvider Implementation

    public Color ForegroundColor
    {
      get
      {
        return GetDefaultForegroundColor();
      }
    }

    public Color BackgroundColor
    {
      get
      {
        return GetDefaultBackgroundColor();
      }
    }

    public string FontName
    {
      get
      {
        return GetDefaultFontName();
      }
    }

    public float FontSize
    {
      get
      {
        return GetDefaultFontSize();
      }
    }

    public Font Font
    {
      get
      {
        return GetDefaultFont();
      }
    }

    #endregion
  }
}
