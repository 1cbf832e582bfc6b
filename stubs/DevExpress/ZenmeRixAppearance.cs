// Stand-in for the vendor platform's appearance objects (DevExpress.ZenmeRix.Controls.Utils):
// colours, a font and text options, measuring and drawing text with GDI+.
using System.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.Utils.Drawing;
namespace DevExpress.ZenmeRix.Controls.Utils {
	/// <summary>
	/// Appearance settings kept as plain properties: AppearanceObject holds colours, a font that
	/// falls back to the control default, and text options, which GetStringFormat turns into a
	/// StringFormat for measuring and drawing through the cache's Graphics. Center and Far map to
	/// centre and far alignment, Default and Near to near, and text does not wrap unless WordWrap
	/// is set.
	/// </summary>
	public enum HorzAlignment { Default, Near, Center, Far }
	public enum VertAlignment { Default, Top, Center, Bottom }
	public class AppearanceDefault {
		public AppearanceDefault(Color foreColor, Color backColor, Color borderColor) {
			ForeColor = foreColor; BackColor = backColor; BorderColor = borderColor;
		}
		public AppearanceDefault(Color foreColor, Color backColor, Font font) : this(foreColor, backColor, Color.Empty) {
			Font = font;
		}
		public AppearanceDefault(Color foreColor, Color backColor, HorzAlignment hAlignment, VertAlignment vAlignment, Font font) : this(foreColor, backColor, font) {
			HAlignment = hAlignment; VAlignment = vAlignment;
		}
		public Color ForeColor { get; set; }
		public Color BackColor { get; set; }
		public Color BorderColor { get; set; }
		public Font Font { get; set; }
		public HorzAlignment HAlignment { get; set; }
		public VertAlignment VAlignment { get; set; }
	}
	public class TextOptions {
		static readonly TextOptions defaultOptionsMultiLine = new TextOptions { WordWrap = true };
		public static TextOptions DefaultOptionsMultiLine { get { return defaultOptionsMultiLine; } }
		public HorzAlignment HAlignment { get; set; }
		public VertAlignment VAlignment { get; set; }
		public bool WordWrap { get; set; }
		public void Assign(TextOptions options) {
			HAlignment = options.HAlignment; VAlignment = options.VAlignment; WordWrap = options.WordWrap;
		}
		public StringFormat GetStringFormat() {
			StringFormat format = new StringFormat();
			if(!WordWrap) format.FormatFlags |= StringFormatFlags.NoWrap;
			format.Alignment = ToAlignment((int)HAlignment);
			format.LineAlignment = ToAlignment((int)VAlignment);
			return format;
		}
		static StringAlignment ToAlignment(int value) {
			return value == 2 ? StringAlignment.Center : value == 3 ? StringAlignment.Far : StringAlignment.Near;
		}
	}
	public class AppearanceObject {
		public static Font DefaultFont { get { return Control.DefaultFont; } }
		readonly TextOptions textOptions = new TextOptions();
		Font font;
		public AppearanceObject() { }
		public AppearanceObject(AppearanceDefault appearance) {
			ForeColor = appearance.ForeColor; BackColor = appearance.BackColor; BorderColor = appearance.BorderColor;
			font = appearance.Font;
			textOptions.HAlignment = appearance.HAlignment; textOptions.VAlignment = appearance.VAlignment;
		}
		public Color ForeColor { get; set; }
		public Color BackColor { get; set; }
		public Color BorderColor { get; set; }
		public Font Font { get { return font ?? DefaultFont; } set { font = value; } }
		public TextOptions TextOptions { get { return textOptions; } }
		public Color GetBorderColor() { return BorderColor; }
		public Brush GetBackBrush(GraphicsCache cache) { return cache.GetSolidBrush(BackColor); }
		public Brush GetBorderBrush(GraphicsCache cache) { return cache.GetSolidBrush(BorderColor); }
		public SizeF CalcTextSize(GraphicsCache cache, string text, int width) {
			using(StringFormat format = textOptions.GetStringFormat())
				return cache.Graphics.MeasureString(text, Font, width > 0 ? width : int.MaxValue, format);
		}
		public void DrawString(GraphicsCache cache, string text, Rectangle bounds) {
			Color color = ForeColor.IsEmpty ? SystemColors.ControlText : ForeColor;
			using(StringFormat format = textOptions.GetStringFormat())
				cache.Graphics.DrawString(text, Font, cache.GetSolidBrush(color), bounds, format);
		}
	}
}
