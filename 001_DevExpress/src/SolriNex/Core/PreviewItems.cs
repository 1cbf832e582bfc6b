/*
 * Models preview marks drawn over source text. Each item records a source range, a fill color, an
 * optional outline color and a DrawPreviewItems flag naming its kind. Each subclass turns its item
 * into the matching ZenmeRix adornment in CreatePreviewAdornment, converting System.Drawing colors
 * along the way, while every CreateGdiPainter here returns null. Arrow, reverse-arrow and
 * insert-symbol items take a single point and store it as a zero-length range; the others take a
 * range. Shorter constructors chain to longer ones, filling omitted colors from PreviewColors.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Resources;
	using System.Drawing;

	using DevExpress.SolriNex.Common;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.VSCore;

	using DevExpress.ZenmeRix.Adornments;
	using DevExpress.ZenmeRix.Constants;
	using DevExpress.ZenmeRix.Platform.Drawing;

	using Color = System.Drawing.Color;

	internal abstract class PreviewItem {
		private SourceRange _Range;
		private Color _Color;
		private Color _OutlineColor;
		private DrawPreviewItems _DrawItems;
		/// <summary>
		/// Items built through this overload get Color.Empty as outline. The fill-only subclasses
		/// that use it set no OutlineColor on their adornments.
		/// </summary>
		public PreviewItem(DrawPreviewItems drawItem, SourceRange range, Color color) : this(drawItem, range, color, Color.Empty) { }
		public PreviewItem(DrawPreviewItems drawItem, SourceRange range, Color color, Color outlineColor) {
			_Range = range;
			_Color = color;
			_OutlineColor = outlineColor;
			_DrawItems = drawItem;
		}
		/// <summary>
		/// Adornments take the ZenmeRix color type, so every System.Drawing color passes through
		/// here.
		/// </summary>
		protected DevExpress.ZenmeRix.Platform.Drawing.Color ToZenmeRixColor(Color color) {
			return DevExpress.ZenmeRix.Platform.Drawing.Color.ConvertFrom(color);
		}
		/// <summary>
		/// The base and every subclass in this file return null, so a caller never receives a GDI
		/// painter for these item types.
		/// </summary>
		internal virtual GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		/// <summary>
		/// True only when every bit of flag is present in DrawItem. A value with no bits set always
		/// returns true, since anything AND zero equals zero.
		/// </summary>
		public bool IsSet(DrawPreviewItems flag) {
			return (_DrawItems & flag) == flag;
		}
		/// <summary>
		/// The base returns null; each subclass here builds the adornment matching its
		/// DrawPreviewItems flag.
		/// </summary>
		public virtual ITextViewAdornment CreatePreviewAdornment() {
			return null;
		}
		/// <summary>
		/// Start of the range. Point-based items store an empty range whose start and end are the
		/// same point.
		/// </summary>
		public SourcePoint Point { get { return _Range.Start; } }
		public SourceRange Range { get { return _Range; } }
		public Color Color { get { return _Color; } }
		public Color OutlineColor { get { return _OutlineColor; } }
		public DrawPreviewItems DrawItem { get { return _DrawItems; } }
	}
	internal class Arrow180PreviewItem : PreviewItem {
		/// <summary>
		/// Defaults chain toward the three-argument constructor, with omitted fill and outline
		/// taken from PreviewColors.ArrowFill and ArrowOutline.
		/// </summary>
		public Arrow180PreviewItem(SourcePoint point) : this(point, PreviewColors.ArrowFill, PreviewColors.ArrowOutline) { }
		public Arrow180PreviewItem(SourcePoint point, Color color) : this(point, color, PreviewColors.ArrowOutline) { }
		/// <summary>
		/// The single point becomes a zero-length range, which the adornment receives as its Range.
		/// </summary>
		public Arrow180PreviewItem(SourcePoint point, Color color, Color outlineColor) : base(DrawPreviewItems.Arrow180, new SourceRange(point, point), color, outlineColor) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			// Fill and outline are converted separately, and Range is passed through unchanged.
			return new Arrow180() { FillColor = ToZenmeRixColor(Color), OutlineColor = ToZenmeRixColor(OutlineColor), Range = Range };
		}
	}
	internal class BrushStrokeHighlighterPreviewItem : PreviewItem {
		/// <summary>
		/// Fill-only item marking a range. Its default color is PreviewColors.ChangeCode and its
		/// adornment gets no outline.
		/// </summary>
		public BrushStrokeHighlighterPreviewItem(SourceRange range) : this(range, PreviewColors.ChangeCode) { }
		public BrushStrokeHighlighterPreviewItem(SourceRange range, Color color) : base(DrawPreviewItems.BrushStrokeHighlighter, range, color) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new BrushStrokeHighlighter() { FillColor = ToZenmeRixColor(Color), Range = Range };
		}
	}
	internal class Arrow90PreviewItem : PreviewItem {
		/// <summary>
		/// Same defaults and zero-length range as the 180-degree arrow; only the flag and the
		/// adornment type differ.
		/// </summary>
		public Arrow90PreviewItem(SourcePoint point) : this(point, PreviewColors.ArrowFill, PreviewColors.ArrowOutline) { }
		public Arrow90PreviewItem(SourcePoint point, Color color) : this(point, color, PreviewColors.ArrowOutline) { }
		public Arrow90PreviewItem(SourcePoint point, Color color, Color outlineColor) : base(DrawPreviewItems.Arrow90, new SourceRange(point, point), color, outlineColor) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new Arrow90() { FillColor = ToZenmeRixColor(Color), OutlineColor = ToZenmeRixColor(OutlineColor), Range = Range };
		}
	}
	internal class CurvedCodeArrowPreviewItem : PreviewItem {
		/// <summary>
		/// Extra state copied onto the CurvedCodeArrow adornment along with the colors and range.
		/// </summary>
		private CurvedCodeArrowDirection _Direction;
		private bool _Mirror;
		public CurvedCodeArrowPreviewItem(SourceRange range, CurvedCodeArrowDirection direction, bool mirror) : this(range, direction, mirror, PreviewColors.ArrowFill, PreviewColors.ArrowOutline) { }
		public CurvedCodeArrowPreviewItem(SourceRange range, CurvedCodeArrowDirection direction, bool mirror, Color color) : this(range, direction, mirror, color, PreviewColors.ArrowOutline) { }
		/// <summary>
		/// Unlike the other arrows, this one spans the given range rather than a single point.
		/// </summary>
		public CurvedCodeArrowPreviewItem(SourceRange range, CurvedCodeArrowDirection direction, bool mirror, Color color, Color outlineColor) : base(DrawPreviewItems.CurvedCodeArrow, range, color, outlineColor) {
			_Direction = direction;
			_Mirror = mirror;
		}
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new CurvedCodeArrow() { FillColor = ToZenmeRixColor(Color), OutlineColor = ToZenmeRixColor(OutlineColor), Range = Range, Direction = Direction, Mirror = Mirror };
		}
		public CurvedCodeArrowDirection Direction { get { return _Direction; } }
		public bool Mirror { get { return _Mirror; } }
	}
	internal class ReverseArrowsPreviewItem : PreviewItem {
		/// <summary>
		/// Defaults come from PreviewColors.ReverseArrowsFill and ReverseArrowsOutline rather than
		/// the arrow colors.
		/// </summary>
		public ReverseArrowsPreviewItem(SourcePoint point) : this(point, PreviewColors.ReverseArrowsFill, PreviewColors.ReverseArrowsOutline) { }
		public ReverseArrowsPreviewItem(SourcePoint point, Color color) : this(point, color, PreviewColors.ReverseArrowsOutline) { }
		public ReverseArrowsPreviewItem(SourcePoint point, Color color, Color outlineColor) : base(DrawPreviewItems.ReverseArrows, new SourceRange(point, point), color, outlineColor) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new ReverseArrows() { FillColor = ToZenmeRixColor(Color), OutlineColor = ToZenmeRixColor(OutlineColor), Range = Range };
		}
	}
	internal class UnderlinePreviewItem : PreviewItem {
		/// <summary>
		/// Fill-only and range-based; the default color is PreviewColors.Underline.
		/// </summary>
		public UnderlinePreviewItem(SourceRange range) : this(range, PreviewColors.Underline) { }
		public UnderlinePreviewItem(SourceRange range, Color color) : base(DrawPreviewItems.Underline, range, color) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new Underline() { FillColor = ToZenmeRixColor(Color), Range = Range };
		}
	}
	internal class InsertSymbolPreviewItem : PreviewItem {
		/// <summary>
		/// Point-based but fill-only: the point becomes a zero-length range and no outline reaches
		/// the adornment.
		/// </summary>
		public InsertSymbolPreviewItem(SourcePoint point) : this(point, PreviewColors.InsertSymbol) { }
		public InsertSymbolPreviewItem(SourcePoint point, Color color) : base(DrawPreviewItems.InsertSymbol, new SourceRange(point, point), color) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new InsertSymbol() { FillColor = ToZenmeRixColor(Color), Range = Range };
		}
	}
	internal class StrikethroughPreviewItem : PreviewItem {
		/// <summary>
		/// Fill-only and range-based; the default color is PreviewColors.StrikeThrough, drawn by a
		/// StrikeThrough adornment.
		/// </summary>
		public StrikethroughPreviewItem(SourceRange range) : this(range, PreviewColors.StrikeThrough) { }
		public StrikethroughPreviewItem(SourceRange range, Color color) : base(DrawPreviewItems.StrikeThrough, range, color) { }
		internal override GdiPathPainter CreateGdiPainter(TextView textView) {
			return null;
		}
		public override ITextViewAdornment CreatePreviewAdornment() {
			return new StrikeThrough() { FillColor = ToZenmeRixColor(Color), Range = Range };
		}
	}
}
