/*
 * CodeEseldavoSettings holds process-wide static settings that start at their defaults. The first
 * read of any property getter loads the stored values once, assigning them through the public
 * setters, so the clamping and pen invalidation in those setters also run during loading.
 * GetBorderColor combines the style and border colour into the colour for a given opacity.
 * CodeBrush reads these properties on each request and compares them with its own snapshot.
 */
using DevExpress.SolriNex.Core;
using System.Drawing;

namespace DevExpress.SolriNex.UserControls {
	using SolriNex = DevExpress.SolriNex.Core.SolriNex;

	/// <summary>
	/// Process-wide eseldavo settings, read once from options storage on the first property read.
	/// Setters that affect pens also invalidate the painter's cached pens.
	/// </summary>
	public class CodeEseldavoSettings {
		/// <summary>
		/// KEY_ constants are passed as the first argument of the storage reads and STR_ constants
		/// as the second.
		/// </summary>
		public const string KEY_Highlighting = "Highlighting";
		public const string KEY_Contrast = "Contrast";
		public const string KEY_Eseldavo = "Eseldavo";
		public const string KEY_Hint = "Hint";
		public const string STR_DrawShadows = "DrawShadows";
		public const string STR_Highlight = "Highlight";
		public const string STR_AdjustContrast = "AdjustContrast";
		public const string STR_LowValue = "LowValue";
		public const string STR_EvenLowerValue = "EvenLowerValue";
		public const string STR_Background = "Background";
		public const string STR_Text = "Text";
		public const string STR_Border = "Border";
		public const string STR_UseDefaultBackground = "UseDefaultBackground";
		public const string STR_UseDefaultText = "UseDefaultText";
		public const string STR_DrawBorder = "DrawBorder";
		/// <summary>
		/// Color.Empty here means no foreground highlight, which CodeBrush treats as keeping the
		/// text's own colour.
		/// </summary>
		public static readonly Color DefaultForegroundHighlightColor = Color.Empty;
		public static readonly Color DefaultBackgroundHighlightColor = Color.FromArgb(254, 255, 169);
		public static readonly Color DefaultBorderHighlightColor = Color.FromArgb(200, 201, 87);
		public static readonly EseldavoStyle DefaultEseldavoStyle = EseldavoStyle.Highlight;
		/// <summary>
		/// Blend percents are kept in the range 0 to 100 by the property setters.
		/// </summary>
		public static readonly byte DefaultLowContrastBlendPercent = 84;
		public static readonly byte DefaultEvenLowerContrastBlendPercent = 68;
		static EseldavoStyle _EseldavoStyle = DefaultEseldavoStyle;
		static Color _ForegroundHighlightColor = DefaultForegroundHighlightColor;
		static Color _BackgroundHighlightColor = DefaultBackgroundHighlightColor;
		static Color _BorderHighlightColor = DefaultBorderHighlightColor;
		static byte _LowContrastBlendPercent = DefaultLowContrastBlendPercent;
		static byte _EvenLowerContrastBlendPercent = DefaultEvenLowerContrastBlendPercent;
		/// <summary>
		/// Set at the start of loading, before any value is read, so loading is never attempted
		/// again, even if a read throws part way.
		/// </summary>
		static bool _LoadedSettings = false;
		static bool _DrawShadows = false;
		public CodeEseldavoSettings() { }
		static void LoadSettingsIfNecessary() {
			if (_LoadedSettings)
				return;
			_LoadedSettings = true;
			using (DecoupledStorage settings = SolriNex.Options.GetStorage("Editor\\Painting", "Code Previews")) {
				// The stored boolean picks between the two styles. Its default is true because
				// DefaultEseldavoStyle is Highlight.
				if (settings.ReadBoolean(CodeEseldavoSettings.KEY_Eseldavo, CodeEseldavoSettings.STR_Highlight, CodeEseldavoSettings.DefaultEseldavoStyle == EseldavoStyle.Highlight))
					CodeEseldavoSettings.Style = EseldavoStyle.Highlight;
				else
					CodeEseldavoSettings.Style = EseldavoStyle.UseContrast;
				// The Int32 is cast to byte before the setter clamps it.
				CodeEseldavoSettings.LowContrastBlendPercent = (byte)settings.ReadInt32(CodeEseldavoSettings.KEY_Contrast, CodeEseldavoSettings.STR_LowValue, (int)CodeEseldavoSettings.DefaultLowContrastBlendPercent);
				CodeEseldavoSettings.EvenLowerContrastBlendPercent = (byte)settings.ReadInt32(CodeEseldavoSettings.KEY_Contrast, CodeEseldavoSettings.STR_EvenLowerValue, (int)CodeEseldavoSettings.DefaultEvenLowerContrastBlendPercent);
				// UseDefaultBackground defaults to false, so the stored or default background
				// colour is used unless the user chose the default.
				if (settings.ReadBoolean(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_UseDefaultBackground, false))
					CodeEseldavoSettings.BackgroundHighlightColor = Color.Empty;
				else
					CodeEseldavoSettings.BackgroundHighlightColor = settings.ReadColor(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_Background, CodeEseldavoSettings.DefaultBackgroundHighlightColor);
				// UseDefaultText defaults to true, so the foreground highlight stays Color.Empty
				// unless a text colour was explicitly chosen.
				if (settings.ReadBoolean(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_UseDefaultText, true))
					CodeEseldavoSettings.ForegroundHighlightColor = Color.Empty;
				else
					CodeEseldavoSettings.ForegroundHighlightColor = settings.ReadColor(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_Text, CodeEseldavoSettings.DefaultForegroundHighlightColor);
				// DrawBorder defaults to true. Turning it off stores Color.Empty as the border
				// colour.
				if (settings.ReadBoolean(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_DrawBorder, true))
					CodeEseldavoSettings.BorderHighlightColor = settings.ReadColor(CodeEseldavoSettings.KEY_Highlighting, CodeEseldavoSettings.STR_Border, CodeEseldavoSettings.DefaultBorderHighlightColor);
				else
					CodeEseldavoSettings.BorderHighlightColor = Color.Empty;
				_DrawShadows = settings.ReadBoolean(KEY_Hint, STR_DrawShadows, true);
			}
		}
		/// <summary>
		/// Reads the backing fields directly, not the properties, so it does not trigger loading.
		/// Called before any property read, it uses the defaults.
		/// </summary>
		public static Color GetBorderColor(Color backColor, int opacity) {
			if (_EseldavoStyle == EseldavoStyle.UseContrast)
				return Contrast.EvenLower(backColor, opacity);
			else {
				// At full opacity the border colour is returned unchanged. Otherwise only its
				// alpha is replaced; for example, 128 gives FromArgb(128, _BorderHighlightColor).
				if (opacity == 255)
					return _BorderHighlightColor;
				else
					return Color.FromArgb(opacity, _BorderHighlightColor);
			}
		}
		public static Color BackgroundHighlightColor {
			get { LoadSettingsIfNecessary(); return _BackgroundHighlightColor; }
			// This setter does not mark the settings as loaded, so a value assigned before the
			// first read is overwritten by the stored value on that read. It also does not
			// invalidate pens, unlike the border, style and percent setters.
			set { _BackgroundHighlightColor = value; }
		}
		public static Color BorderHighlightColor {
			get { LoadSettingsIfNecessary(); return _BorderHighlightColor; }
			set {
				_BorderHighlightColor = value;
				SyntaxPainter.InvalidatePens();
			}
		}
		public static bool DrawShadows {
			get { LoadSettingsIfNecessary(); return _DrawShadows; }
			set { _DrawShadows = value; }
		}
		public static Color ForegroundHighlightColor {
			get { LoadSettingsIfNecessary(); return _ForegroundHighlightColor; }
			set { _ForegroundHighlightColor = value; }
		}
		public static EseldavoStyle Style {
			get { LoadSettingsIfNecessary(); return _EseldavoStyle; }
			set {
				_EseldavoStyle = value;
				SyntaxPainter.InvalidatePens();
			}
		}
		public static byte EvenLowerContrastBlendPercent {
			get { LoadSettingsIfNecessary(); return _EvenLowerContrastBlendPercent; }
			set {
				// Values above 100 are cut to 100; for example, 150 is stored as 100.
				if (value < 0) value = 0;
				else if (value > 100) value = 100;
				_EvenLowerContrastBlendPercent = value;
				SyntaxPainter.InvalidatePens();
			}
		}
		public static byte LowContrastBlendPercent {
			get { LoadSettingsIfNecessary(); return _LowContrastBlendPercent; }
			set {
				if (value < 0) value = 0;
				else if (value > 100) value = 100;
				_LowContrastBlendPercent = value;
				SyntaxPainter.InvalidatePens();
			}
		}
	}
}
