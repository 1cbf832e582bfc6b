// Stand-in for the vendor platform's conversions between its drawing values and those of
// System.Drawing, and its hue/saturation/lightness colour model (DevExpress.ZenmeRix.Platform).
using System;
using DevExpress.ZenmeRix.Platform.Drawing;
using SD = System.Drawing;

namespace DevExpress.ZenmeRix.Platform
{
    public static class PlatformEngine
    {
        /// <summary>A System.Drawing colour or point as the platform's; anything else as it is.</summary>
        public static object Convert(object value)
        {
            if (value is SD.Color color) return Color.ConvertFrom(color);
            if (value is SD.Point point) return Drawing.Point.ConvertFrom(point);
            return value;
        }

        /// <summary>A platform colour or point as T (a System.Drawing one).</summary>
        public static T ConvertBack<T>(object value)
        {
            if (value is Color color) return color.ConvertTo<T>();
            if (value is Drawing.Point point) return point.ConvertTo<T>();
            return (T)value;
        }
    }

    /// <summary>A colour as hue (0..360), saturation and lightness (0..1).</summary>
    public class HueSatLight
    {
        double _Lightness;

        public HueSatLight(Color color)
        {
            double r = color.R / 255d, g = color.G / 255d, b = color.B / 255d;
            double max = Math.Max(r, Math.Max(g, b)), min = Math.Min(r, Math.Min(g, b)), delta = max - min;
            Alpha = color.A;
            _Lightness = (max + min) / 2;
            GrayScale = 0.299 * r + 0.587 * g + 0.114 * b;
            if (delta == 0) return;
            Saturation = delta / (1 - Math.Abs(2 * _Lightness - 1));
            Hue = max == r ? 60 * (((g - b) / delta + 6) % 6) : max == g ? 60 * ((b - r) / delta + 2) : 60 * ((r - g) / delta + 4);
        }

        public byte Alpha { get; }
        public double Hue { get; set; }
        public double Saturation { get; set; }
        /// <summary>The brightness the eye sees (0 black, 1 white), from the colour as made.</summary>
        public double GrayScale { get; }
        public bool IsLight { get { return GrayScale > 0.5; } }

        public double Lightness
        {
            get { return _Lightness; }
            set { _Lightness = Math.Max(0, Math.Min(1, value)); }
        }

        public Color AsRGB
        {
            get
            {
                double c = (1 - Math.Abs(2 * _Lightness - 1)) * Saturation, x = c * (1 - Math.Abs(Hue / 60 % 2 - 1)), m = _Lightness - c / 2;
                double r = 0, g = 0, b = 0;
                if (Hue < 60) { r = c; g = x; } else if (Hue < 120) { r = x; g = c; } else if (Hue < 180) { g = c; b = x; }
                else if (Hue < 240) { g = x; b = c; } else if (Hue < 300) { r = x; b = c; } else { r = c; b = x; }
                return Color.FromArgb(Alpha, (int)Math.Round((r + m) * 255), (int)Math.Round((g + m) * 255), (int)Math.Round((b + m) * 255));
            }
        }
    }
}
