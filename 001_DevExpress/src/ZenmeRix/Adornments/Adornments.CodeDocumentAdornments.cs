/*
 * Pairs a document-level adornment over a source range with a per-view adornment that draws a
 * brush-stroke shape. The document adornment creates one view adornment for each binding it is
 * given. The view adornment renders by passing its frame info and range to a painter together with
 * its fill and outline colors.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
	public class BrushStrokeDocAdornment : CodeDocumentAdornment
	{
		public BrushStrokeDocAdornment(SourceRange range)
			: base(range)
		{
		}
		#region NewAdornment
		/// <summary>
		/// Called with each view's binding; the feature string passes straight through to the view
		/// adornment.
		/// </summary>
		protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
		{
			return new BrushStrokeViewAdornment(feature, binding);
		}
		#endregion
	}

	public class BrushStrokeViewAdornment : CodeViewAdornment
	{
		public BrushStrokeViewAdornment(IElementFrame binding)
			: this(String.Empty, binding)
		{
		}
		public BrushStrokeViewAdornment(string feature, IElementFrame binding)
			: base(feature, binding)
		{
		}

		public override void Render(IDrawingSurface context)
		{
			// Frame info is fetched at each render, so the painter draws from the binding's
			// current geometry.
			ViewElementFrameInfo info = GetViewElementFrameInfo();
			new DevExpress.ZenmeRix.Adornments.Painters.BrushStrokeAdornmentPainter(info, info.Range)
			{
				FillColor = FillColorProperty,
				OutlineColor = OutlineColorProperty
			}.Render(context);
		}
	}
}
