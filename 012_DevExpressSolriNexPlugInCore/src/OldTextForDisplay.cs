/*
 * Three classes together draw a translucent, outlined box over a source range. OldTextForDisplay
 * sets a dodger blue outline and a translucent alice blue fill. When a text view needs an
 * adornment, it wraps its current Range in an OldTextForDisplayDocAdornment and asks that object
 * to create one. That document adornment's NewAdornment override supplies
 * OldTextForDisplayAdornment instances bound to an element frame, and their Render draws the box.
 */
using System;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

using DevExpress.ZenmeRix.Adornments;

using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.ZenmeRix.Platform.Win.Drawing;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.PlugInCore
{
	public class OldTextForDisplayDocAdornment : CodeDocumentAdornment
	{
		public OldTextForDisplayDocAdornment(SourceRange range) : base(range)
		{
		}

		/// <summary>
		/// The feature argument is ignored, so every feature gets the same adornment type.
		/// </summary>
		protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
		{
			return new OldTextForDisplayAdornment(binding);
		}
	}

	public class OldTextForDisplayAdornment : CodeViewAdornment
	{
		public OldTextForDisplayAdornment(IElementFrame binding)
			: base(binding)
		{
		}

		public override void Render(IDrawingSurface context)
		{
			ElementFrameGeometry frameGeometry = CalculateGeometry();
			frameGeometry = frameGeometry.ToLocation();
			// The width runs from the left edge of the range start to the right edge of its end, so
			// the box covers the text including the last rectangle's width.
			Rect rect = new Rect(frameGeometry.StartRect.TopLeft, new DevExpress.ZenmeRix.Platform.Drawing.Size(frameGeometry.EndRect.Left + frameGeometry.EndRect.Width - frameGeometry.StartRect.Left, frameGeometry.Size.Height));
			context.DrawRectangle(FillColor, OutlineColor, rect);
		}
	}

	public class OldTextForDisplay : SimpleViewAdornment
	{
		public OldTextForDisplay()
		{
			OutlineColor = Colors.DodgerBlue;
			// An alpha of 88 out of 255 keeps the text under the box readable.
			FillColor = Color.FromArgb(88, Colors.AliceBlue);
		}

		protected override CodeViewAdornment CreateCodeViewAdornment(TextView textView)
		{
			// A new document adornment is built on each call from the Range at that moment.
			OldTextForDisplayDocAdornment adornment = new OldTextForDisplayDocAdornment(Range);
			// The as cast returns null instead of throwing when the created adornment is not a
			// CodeViewAdornment.
			return adornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
		}
	}
}
