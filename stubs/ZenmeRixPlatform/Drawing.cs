// Stand-in for the vendor platform's device-independent drawing types under the editor layer of
// the plug-in core (001): coordinates, points, sizes, rectangles and colors as values, with their
// conversions from and to System.Drawing, an image wrapper, and the drawing surface adornments
// paint on.
using System;
using System.Collections.Generic;
using SD = System.Drawing;

namespace DevExpress.ZenmeRix.Platform.Drawing
{
    /// <summary>
    /// One coordinate in device-independent units; converts to and from double.
    /// </summary>
    public struct Coordinate
    {
        private readonly double _Value;

        public static readonly Coordinate Zero = new Coordinate(0);

        public Coordinate(double value)
        {
            _Value = value;
        }

        public static implicit operator Coordinate(double value)
        {
            return new Coordinate(value);
        }

        public static implicit operator double(Coordinate coordinate)
        {
            return coordinate._Value;
        }

        public override string ToString()
        {
            return _Value.ToString();
        }

        public double Value
        {
            get { return _Value; }
        }
    }

    public struct Point
    {
        /// <summary>
        /// No point at all (both coordinates NaN), unlike Zero, the origin.
        /// </summary>
        public static readonly Point Empty = new Point(double.NaN, double.NaN);
        public static readonly Point Zero = new Point(0, 0);

        private Coordinate _X;
        private Coordinate _Y;

        public Point(Coordinate x, Coordinate y)
        {
            _X = x;
            _Y = y;
        }

        public static Point ConvertFrom(SD.Point point)
        {
            return new Point(point.X, point.Y);
        }

        public T ConvertTo<T>()
        {
            if (typeof(T) == typeof(SD.PointF))
                return (T)(object)new SD.PointF((float)X.Value, (float)Y.Value);
            return (T)(object)new SD.Point((int)Math.Round(X.Value), (int)Math.Round(Y.Value));
        }

        /// <summary>
        /// The point turned about this one by the angle in degrees (positive degrees turn it one
        /// way, negative the other), its distance from this one multiplied.
        /// </summary>
        public Point RotateAndExtend(Point point, double multiplier, double deltaRotation)
        {
            double radians = deltaRotation * Math.PI / -180d;
            double sinus = Math.Sin(radians);
            double cosinus = Math.Cos(radians);
            double dx = point.X - X;
            double dy = point.Y - Y;
            double x = dx * cosinus + dy * sinus;
            double y = -dx * sinus + dy * cosinus;
            return new Point(x * multiplier + X, y * multiplier + Y);
        }

        /// <summary>The point moved by the delta (this one stays).</summary>
        public Point Offset(Point delta)
        {
            return new Point(X + delta.X, Y + delta.Y);
        }

        public Point Offset(Coordinate dx, Coordinate dy)
        {
            return new Point(X + dx, Y + dy);
        }

        public Point Rotate(Point point, double deltaRotation)
        {
            return RotateAndExtend(point, 1, deltaRotation);
        }

        public static bool operator ==(Point a, Point b)
        {
            return a.Equals(b);
        }

        public static bool operator !=(Point a, Point b)
        {
            return !a.Equals(b);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is Point))
                return false;
            Point other = (Point)obj;
            if (IsEmpty || other.IsEmpty)
                return IsEmpty && other.IsEmpty;
            return X.Value == other.X.Value && Y.Value == other.Y.Value;
        }

        public override int GetHashCode()
        {
            return X.Value.GetHashCode() ^ Y.Value.GetHashCode();
        }

        public override string ToString()
        {
            return string.Format("{0}, {1}", X, Y);
        }

        public Coordinate X
        {
            get { return _X; }
        }

        public Coordinate Y
        {
            get { return _Y; }
        }

        public bool IsEmpty
        {
            get { return double.IsNaN(_X.Value) || double.IsNaN(_Y.Value); }
        }

        public bool IsZero
        {
            get { return _X.Value == 0 && _Y.Value == 0; }
        }
    }

    public struct Size
    {
        public static readonly Size Empty = new Size(0, 0);

        private readonly Coordinate _Width;
        private readonly Coordinate _Height;

        public Size(Coordinate width, Coordinate height)
        {
            _Width = width;
            _Height = height;
        }

        public SD.Size ToSize()
        {
            return new SD.Size((int)Math.Round(Width.Value), (int)Math.Round(Height.Value));
        }

        public Coordinate Width
        {
            get { return _Width; }
        }

        public Coordinate Height
        {
            get { return _Height; }
        }
    }

    public struct Rect
    {
        public static readonly Rect Empty = new Rect(0, 0, 0, 0);
        public static readonly Rect Zero = new Rect(0, 0, 0, 0);

        private Coordinate _X;
        private Coordinate _Y;
        private Coordinate _Width;
        private Coordinate _Height;

        public Rect(Coordinate x, Coordinate y, Coordinate width, Coordinate height)
        {
            _X = x;
            _Y = y;
            _Width = width;
            _Height = height;
        }

        public Rect(Point location, Size size)
            : this(location.X, location.Y, size.Width, size.Height)
        {
        }

        public static Rect ConvertFrom(SD.Rectangle rectangle)
        {
            return new Rect(rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height);
        }

        public T ConvertTo<T>()
        {
            if (typeof(T) == typeof(SD.RectangleF))
                return (T)(object)new SD.RectangleF((float)X.Value, (float)Y.Value, (float)Width.Value, (float)Height.Value);
            return (T)(object)new SD.Rectangle((int)Math.Round(X.Value), (int)Math.Round(Y.Value), (int)Math.Round(Width.Value), (int)Math.Round(Height.Value));
        }

        /// <summary>
        /// The smallest rectangle of whole units that holds this one.
        /// </summary>
        public Rect Ceiling()
        {
            double left = Math.Floor(Left);
            double top = Math.Floor(Top);
            return new Rect(left, top, Math.Ceiling(Right) - left, Math.Ceiling(Bottom) - top);
        }

        public bool Contains(Point point)
        {
            return point.X >= Left && point.X < Right && point.Y >= Top && point.Y < Bottom;
        }

        public bool IntersectsWith(Rect rect)
        {
            return rect.Left < Right && Left < rect.Right && rect.Top < Bottom && Top < rect.Bottom;
        }

        public void Inflate(Coordinate width, Coordinate height)
        {
            _X = X - width;
            _Y = Y - height;
            _Width = Width + 2 * width;
            _Height = Height + 2 * height;
        }

        public void Offset(Coordinate x, Coordinate y)
        {
            _X = X + x;
            _Y = Y + y;
        }

        public static bool operator ==(Rect a, Rect b)
        {
            return a.Equals(b);
        }

        public static bool operator !=(Rect a, Rect b)
        {
            return !a.Equals(b);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is Rect))
                return false;
            Rect other = (Rect)obj;
            return X.Value == other.X.Value && Y.Value == other.Y.Value && Width.Value == other.Width.Value && Height.Value == other.Height.Value;
        }

        public override int GetHashCode()
        {
            return X.Value.GetHashCode() ^ Y.Value.GetHashCode() ^ Width.Value.GetHashCode() ^ Height.Value.GetHashCode();
        }

        public override string ToString()
        {
            return string.Format("{0}, {1}, {2}, {3}", X, Y, Width, Height);
        }

        public Coordinate X { get { return _X; } }
        public Coordinate Y { get { return _Y; } }
        public Coordinate Width { get { return _Width; } }
        public Coordinate Height { get { return _Height; } }
        public Coordinate Left { get { return _X; } }
        public Coordinate Top { get { return _Y; } }
        public Coordinate Right { get { return _X + _Width; } }
        public Coordinate Bottom { get { return _Y + _Height; } }
        public Point Location { get { return new Point(_X, _Y); } }
        public Point BottomRight { get { return new Point(Right, Bottom); } }
        public Point TopLeft { get { return new Point(Left, Top); } }
        public Point BottomLeft { get { return new Point(Left, Bottom); } }
        public Size Size { get { return new Size(_Width, _Height); } }

        public bool IsEmpty
        {
            get { return _Width.Value <= 0 || _Height.Value <= 0; }
        }
    }

    public struct Color
    {
        /// <summary>
        /// No color (not set), unlike Zero, which is fully transparent black.
        /// </summary>
        public static readonly Color Empty = new Color(0, 0, 0, 0, false);
        public static readonly Color Zero = FromArgb(0, 0, 0, 0);
        public static readonly Color Black = FromArgb(255, 0, 0, 0);
        public static readonly Color White = FromArgb(255, 255, 255, 255);
        public static readonly Color Gray = FromArgb(255, 128, 128, 128);
        public static readonly Color Red = FromArgb(255, 255, 0, 0);
        public static readonly Color Blue = FromArgb(255, 0, 0, 255);
        public static readonly Color Transparent = FromArgb(0, 255, 255, 255);

        private readonly byte _A;
        private readonly byte _R;
        private readonly byte _G;
        private readonly byte _B;
        private readonly bool _IsSet;

        private Color(byte a, byte r, byte g, byte b, bool isSet)
        {
            _A = a;
            _R = r;
            _G = g;
            _B = b;
            _IsSet = isSet;
        }

        public static Color FromArgb(int a, int r, int g, int b)
        {
            return new Color((byte)a, (byte)r, (byte)g, (byte)b, true);
        }

        public static Color FromArgb(int r, int g, int b)
        {
            return FromArgb(255, r, g, b);
        }

        /// <summary>The color with another alpha.</summary>
        public static Color FromArgb(int a, Color color)
        {
            return FromArgb(a, color.R, color.G, color.B);
        }

        public static Color FromRgb(int r, int g, int b)
        {
            return FromArgb(255, r, g, b);
        }

        public static Color ConvertFrom(SD.Color color)
        {
            if (color.IsEmpty)
                return Empty;
            return FromArgb(color.A, color.R, color.G, color.B);
        }

        public T ConvertTo<T>()
        {
            return (T)(object)(_IsSet ? SD.Color.FromArgb(_A, _R, _G, _B) : SD.Color.Empty);
        }

        public byte A { get { return _A; } }
        public byte R { get { return _R; } }
        public byte G { get { return _G; } }
        public byte B { get { return _B; } }

        public bool IsEmpty
        {
            get { return !_IsSet; }
        }

        public bool IsZero
        {
            get { return _IsSet && _A == 0 && _R == 0 && _G == 0 && _B == 0; }
        }

        public static bool operator ==(Color a, Color b)
        {
            return a._IsSet == b._IsSet && a._A == b._A && a._R == b._R && a._G == b._G && a._B == b._B;
        }

        public static bool operator !=(Color a, Color b)
        {
            return !(a == b);
        }

        public override bool Equals(object obj)
        {
            return obj is Color && (Color)obj == this;
        }

        public override int GetHashCode()
        {
            return (_A << 24) | (_R << 16) | (_G << 8) | _B;
        }
    }

    public static class Colors
    {
        public static readonly Color Black = Color.Black;
        public static readonly Color White = Color.White;
        public static readonly Color Gray = Color.Gray;
        public static readonly Color Red = Color.Red;
        public static readonly Color Blue = Color.Blue;
        public static readonly Color Transparent = Color.Transparent;
        public static readonly Color SteelBlue = Color.FromArgb(70, 130, 180);
        public static readonly Color DodgerBlue = Color.FromArgb(30, 144, 255);
        public static readonly Color AliceBlue = Color.FromArgb(240, 248, 255);
    }

    /// <summary>
    /// A color as a settable property of a painter or an adornment; a color stands where its
    /// property is asked for.
    /// </summary>
    public class ColorProperty : DevExpress.ZenmeRix.Property
    {
        public ColorProperty(Color value)
        {
            Value = value;
        }

        public Color Value { get; set; }

        public override object ObjValue
        {
            get { return Value; }
            set { Value = (Color)value; }
        }

        public static implicit operator ColorProperty(Color color)
        {
            return new ColorProperty(color);
        }
    }

    /// <summary>
    /// An image of the platform, over a System.Drawing image.
    /// </summary>
    public class Image
    {
        private readonly SD.Image _Native;

        private Image(SD.Image native)
        {
            _Native = native;
        }

        public static Image ConvertFrom(SD.Image image)
        {
            return image == null ? null : new Image(image);
        }

        public static T ConvertTo<T>(Image image) where T : SD.Image
        {
            return image == null ? null : (T)image._Native;
        }
    }

    /// <summary>
    /// What adornment painters draw on: lines, Bezier curves and lines, rectangles and text.
    /// </summary>
    public interface IDrawingSurface
    {
        void DrawLine(ColorProperty color, Point start, Point end);
        void DrawBezier(ColorProperty fill, ColorProperty outline, IEnumerable<Point> points);
        void DrawBezierLine(ColorProperty color, IEnumerable<Point> points, double width);
        void DrawRectangle(Color fill, Color outline, Rect bounds);
        void DrawString(string text, string fontName, float fontSize, Color color, Point location);
        void DrawBezierLineWithArrowCap(ColorProperty color, IEnumerable<Point> points);
        void DrawPolygon(ColorProperty fill, ColorProperty outline, IEnumerable<Point> points);
        void DrawPolygon(ColorProperty fill, ColorProperty outline, double outlineWidth, IEnumerable<Point> points);
        void DrawLine(ColorProperty color, Point start, Point end, float transparence);
        void DrawPixel(ColorProperty color, Point point, float transparence);
        void DrawRectangle(ColorProperty fill, ColorProperty outline, ColorProperty border, float transparence, double borderWidth, Rect bounds, double cornerRadius);
        void DrawSelectionBar(CornerDirection direction, ColorProperty color, DoubleProperty thickness, DoubleProperty offset, DoubleProperty length, PointProperty corner);
        void DrawArrow(ColorProperty fill, ColorProperty border, double fillOpacity, double borderOpacity, PointProperty start, double sideLength, double angle);
    }
}

namespace DevExpress.ZenmeRix
{
    /// <summary>
    /// A named value of an adornment, read and set as an object. The platform's values here are
    /// held by the property itself: no provider supplies them, so there is none to detach.
    /// </summary>
    public abstract class Property
    {
        public abstract object ObjValue { get; set; }

        public virtual void UnregisterProviders()
        {
        }
    }
}
