using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A font with its vertical metrics in document units: ascent, descent and the free space above
	/// the ascent that makes up the line spacing.
	/// </summary>
	public class FontInfo : IDisposable {
		readonly Font font;
		public FontInfo(string fontName, int size, bool bold, bool italic) {
			FontStyle style = (bold ? FontStyle.Bold : FontStyle.Regular) | (italic ? FontStyle.Italic : FontStyle.Regular);
			font = new Font(fontName, size, style, GraphicsUnit.Point);
			FontFamily family = font.FontFamily;
			float scale = size * Units.DocumentsPerInch / 72f / family.GetEmHeight(style);
			int ascent = (int)Math.Round(family.GetCellAscent(style) * scale);
			Descent = (int)Math.Round(family.GetCellDescent(style) * scale);
			LineSpacing = (int)Math.Round(family.GetLineSpacing(style) * scale);
			AscentAndFree = LineSpacing - Descent;
			Free = AscentAndFree - ascent;
			// GDI+ gives no strikeout metrics, so the line is put at a quarter of the em above the
			// base line, a twentieth of the em thick.
			int em = (int)Math.Round(size * Units.DocumentsPerInch / 72f);
			StrikeoutPosition = em / 4;
			StrikeoutThickness = Math.Max(1, em / 20);
		}
		public Font Font { get { return font; } }
		public int Descent { get; private set; }
		public int AscentAndFree { get; private set; }
		public int Free { get; private set; }
		public int LineSpacing { get; private set; }
		public int StrikeoutPosition { get; private set; }
		public int StrikeoutThickness { get; private set; }
		public void Dispose() {
			font.Dispose();
		}
	}
	/// <summary>
	/// The fonts of a document, one per name, size, bold and italic.
	/// </summary>
	public class FontCache : IDisposable {
		readonly List<FontInfo> items = new List<FontInfo>();
		readonly Dictionary<string, int> indices = new Dictionary<string, int>();
		public FontInfo this[int index] { get { return items[index]; } }
		public int Count { get { return items.Count; } }
		public int CalcFontIndex(string fontName, int size, bool bold, bool italic) {
			string key = string.Format("{0}|{1}|{2}|{3}", fontName, size, bold, italic);
			int index;
			if (!indices.TryGetValue(key, out index)) {
				items.Add(new FontInfo(fontName, size, bold, italic));
				index = indices[key] = items.Count - 1;
			}
			return index;
		}
		public void Dispose() {
			foreach (FontInfo info in items)
				info.Dispose();
			items.Clear();
			indices.Clear();
		}
	}
}
