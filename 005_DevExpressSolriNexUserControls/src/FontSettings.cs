/*
 * Supplies the editor's colors and font through IFontSettingsProvider. VSFontSettingsProvider
 * reads each value from the static DevExpress.SolriNex.Core.SolriNex.VSSettings when it is set.
 * When it is null, it falls back to the matching static getter on DefaultFontSettingsProvider. The
 * null check runs on every property read, so nothing is cached and a later change to VSSettings is
 * seen on the next read.
 */
using System.Drawing;

namespace DevExpress.SolriNex.UserControls {
	public interface IFontSettingsProvider {
		Color ForegroundColor { get; }
		Color BackgroundColor { get; }
		string FontName { get; }
		float FontSize { get; }
		Font Font { get; }
	}

	public class VSFontSettingsProvider : IFontSettingsProvider {
		public Color ForegroundColor {
			get { return DevExpress.SolriNex.Core.SolriNex.VSSettings == null ? DefaultFontSettingsProvider.GetDefaultForegroundColor() : DevExpress.SolriNex.Core.SolriNex.VSSettings.PlainText.ForegroundColor; }
		}
		public Color BackgroundColor {
			get { return DevExpress.SolriNex.Core.SolriNex.VSSettings == null ? DefaultFontSettingsProvider.GetDefaultBackgroundColor() : DevExpress.SolriNex.Core.SolriNex.VSSettings.BackgroundColor; }
		}
		public string FontName {
			get { return DevExpress.SolriNex.Core.SolriNex.VSSettings == null ? DefaultFontSettingsProvider.GetDefaultFontName() : DevExpress.SolriNex.Core.SolriNex.VSSettings.FontName; }
		}
		public float FontSize {
			get { return DevExpress.SolriNex.Core.SolriNex.VSSettings == null ? DefaultFontSettingsProvider.GetDefaultFontSize() : DevExpress.SolriNex.Core.SolriNex.VSSettings.FontSize; }
		}
		public Font Font {
			get { return DevExpress.SolriNex.Core.SolriNex.VSSettings == null ? DefaultFontSettingsProvider.GetDefaultFont() : DevExpress.SolriNex.Core.SolriNex.VSSettings.Font; }
		}
	}
}
