using System.Drawing;
using System.Drawing.Imaging;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
	/// <summary>
	/// Conversions of the model's unit, the document unit (1/300 inch), to twips (1/1440 inch)
	/// and pixels.
	/// </summary>
	public static class Units {
		public const int DocumentsPerInch = 300;
		public static int DocumentsToTwips(int value) {
			return (int)System.Math.Round(value * 1440.0 / DocumentsPerInch);
		}
		public static int PixelsToDocuments(int value, float dpi) {
			return (int)System.Math.Round(value * DocumentsPerInch / dpi);
		}
	}
	public static class MetafileHelper {
		/// <summary>
		/// A metafile's frame size in document units, from its header's bounds and resolution.
		/// </summary>
		public static Size CalcSizeInDocuments(Metafile metafile) {
			MetafileHeader header = metafile.GetMetafileHeader();
			return new Size(Units.PixelsToDocuments(header.Bounds.Width, header.DpiX), Units.PixelsToDocuments(header.Bounds.Height, header.DpiY));
		}
	}
}
