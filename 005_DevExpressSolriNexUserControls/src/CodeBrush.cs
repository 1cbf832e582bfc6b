/*
 * Each CodeBrush keeps one colour and builds its GDI+ brushes only when first asked, reusing them
 * until an input changes. The opaque brush depends only on the colour, and the transparent brush
 * also on the last requested opacity. The decreased and increased brushes are separate CodeBrush
 * objects rebuilt from a snapshot of the static CodeEseldavoSettings values and the text layer, so
 * changing a global setting takes effect on the next request. Setting Color disposes the cached
 * brushes and drops the derived ones, so all of them are rebuilt lazily.
 */
using System;
using System.Drawing;

namespace DevExpress.SolriNex.UserControls {
	/// <summary>
	/// Wraps one colour and lazily caches an opaque brush, a transparent brush, and derived brushes
	/// for decreased and increased eseldavo. Dispose frees only this instance's own brushes, not
	/// the derived CodeBrush objects.
	/// </summary>
	public class CodeBrush : IDisposable {
		/// <summary>
		/// Alpha value the current _TransparentBrush was built with; compared on every
		/// GetTransparentBrush call.
		/// </summary>
		int _LastBrushOpacity;
		Brush _TransparentBrush = null;
		Brush _OpaqueBrush = null;
		Color _Color;
		/// <summary>
		/// These _Last* fields snapshot the inputs used for the derived brushes; a mismatch with
		/// the current settings forces a rebuild.
		/// </summary>
		Color _LastIncreaseBackColor = Color.Empty;
		Color _LastIncreaseTextColor = Color.Empty;
		TextLayer _LastDecreaseTextLayer;
		TextLayer _LastIncreaseTextLayer;
		EseldavoStyle _LastDecreaseEseldavoStyle;
		EseldavoStyle _LastIncreaseEseldavoStyle;
		byte _LastDecreaseLowContrastBlendPercent;
		CodeBrush _DecreaseEseldavoBrush;
		CodeBrush _IncreaseEseldavoBrush;
		public CodeBrush(Color color) {
			_Color = color;
		}
		/// <summary>
		/// Only the text layer, style and low contrast blend percent are compared, so a highlight
		/// colour change alone does not rebuild the decreased brush.
		/// </summary>
		bool EseldavoSettingsChangedSinceLastDecrease(TextLayer textLayer) {
			return (_LastDecreaseTextLayer != textLayer || _LastDecreaseEseldavoStyle != CodeEseldavoSettings.Style || _LastDecreaseLowContrastBlendPercent != CodeEseldavoSettings.LowContrastBlendPercent);
		}
		bool EseldavoSettingsChangedSinceLastIncrease(TextLayer textLayer) {
			return (_LastIncreaseTextLayer != textLayer || _LastIncreaseEseldavoStyle != CodeEseldavoSettings.Style || _LastIncreaseBackColor != CodeEseldavoSettings.BackgroundHighlightColor || _LastIncreaseTextColor != CodeEseldavoSettings.ForegroundHighlightColor);
		}
		public Brush GetOpaqueBrush() {
			if (_OpaqueBrush == null)
				_OpaqueBrush = new SolidBrush(_Color);
			return _OpaqueBrush;
		}
		public Brush GetTransparentBrush(int opacity) {
			// A new opacity replaces the brush. For example, requesting 128 and then 200 disposes
			// the 128 brush and builds a 200 one, while repeating 200 reuses it.
			if (_TransparentBrush == null || _LastBrushOpacity != opacity) {
				DisposeBrush(ref _TransparentBrush);
				_LastBrushOpacity = opacity;
				// Color.FromArgb throws ArgumentException for an opacity outside 0 to 255.
				_TransparentBrush = new SolidBrush(Color.FromArgb(opacity, _Color));
			}
			return _TransparentBrush;
		}
		public CodeBrush GetDecreasedEseldavoBrush(TextLayer textLayer) {
			// The cached brush is reused until the text layer, eseldavo style or low contrast
			// blend percent changes; a replaced brush is not disposed here.
			if (_DecreaseEseldavoBrush == null || EseldavoSettingsChangedSinceLastDecrease(textLayer)) {
				_LastDecreaseTextLayer = textLayer;
				_LastDecreaseEseldavoStyle = CodeEseldavoSettings.Style;
				_LastDecreaseLowContrastBlendPercent = CodeEseldavoSettings.LowContrastBlendPercent;
				Color decreaseBrushColor;
				if (CodeEseldavoSettings.Style == EseldavoStyle.UseContrast)
					decreaseBrushColor = Contrast.Lower(_Color);
				else
					decreaseBrushColor = _Color;
				_DecreaseEseldavoBrush = new CodeBrush(decreaseBrushColor);
			}
			return _DecreaseEseldavoBrush;
		}
		public CodeBrush GetIncreasedEseldavoBrush(TextLayer textLayer) {
			// Unlike the decrease check, both highlight colours are part of the snapshot because
			// they can become the brush colour.
			if (_IncreaseEseldavoBrush == null || EseldavoSettingsChangedSinceLastIncrease(textLayer)) {
				_LastIncreaseTextLayer = textLayer;
				_LastIncreaseEseldavoStyle = CodeEseldavoSettings.Style;
				_LastIncreaseBackColor = CodeEseldavoSettings.BackgroundHighlightColor;
				_LastIncreaseTextColor = CodeEseldavoSettings.ForegroundHighlightColor;
				Color increaseBrushColor = _Color;
				// Only the Highlight style replaces the colour, choosing the background or
				// foreground highlight by layer; other styles keep _Color.
				if (CodeEseldavoSettings.Style == EseldavoStyle.Highlight) {
					if (textLayer == TextLayer.Background)
						increaseBrushColor = CodeEseldavoSettings.BackgroundHighlightColor;
					else
						increaseBrushColor = CodeEseldavoSettings.ForegroundHighlightColor;
					// Color.Empty means no highlight colour is configured, so the brush keeps its
					// own colour; with the default settings this happens for foreground text.
					if (increaseBrushColor == Color.Empty)
						increaseBrushColor = _Color;
				}
				_IncreaseEseldavoBrush = new CodeBrush(increaseBrushColor);
			}
			return _IncreaseEseldavoBrush;
		}
		/// <summary>
		/// Taking the field by ref lets the caller's field be set to null, so a later Dispose or
		/// rebuild skips it.
		/// </summary>
		static void DisposeBrush(ref Brush brush) {
			if (brush != null) {
				brush.Dispose();
				brush = null;
			}
		}
		public void Dispose() {
			DisposeBrush(ref _TransparentBrush);
			DisposeBrush(ref _OpaqueBrush);
		}
		public Color Color {
			get { return _Color; }
			set {
				// Assigning the same colour keeps every cache intact.
				if (_Color == value)
					return;
				_Color = value;
				DisposeBrush(ref _TransparentBrush);
				DisposeBrush(ref _OpaqueBrush);
				// Derived brushes are only dropped here; the null makes the next Get call rebuild
				// them from the new colour.
				_DecreaseEseldavoBrush = null;
				_IncreaseEseldavoBrush = null;
			}
		}
	}
}
