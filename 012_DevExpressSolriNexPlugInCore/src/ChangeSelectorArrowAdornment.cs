/*
 * Draws a curved arrow with an arrow cap in a text view, from an element frame's start point
 * toward a target point. The constructor stores the target's offset from the location point as a
 * height and a length, plus the view's line height. Render computes the frame geometry, converts
 * it with ToLocation, turns its start point into four Bézier points and draws them.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Parser;

using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.ZenmeRix.Platform.Win.Drawing;

namespace DevExpress.SolriNex.PlugInCore
{
	public class ChangeSelectorArrowAdornment : ViewPortAdornment
	{
		#region Privates
		private double _ArrowHeight;
		private double _ArrowLength;
		private Color _ArrowColor = Colors.Blue;
		private int _LineHeight;
		/// <summary>
		/// Pulls the default control points left of the start: with 30, the first sits 15 units
		/// left and the second 30 units left.
		/// </summary>
		private int _ReplacementArrowRadius = 30;
		#endregion

		#region CTOR\DTOR
		public ChangeSelectorArrowAdornment(TextView textView, Point locationPoint, Point insertionPoint)
			: base(textView, locationPoint, false)
		{
			// Offsets rather than absolute points are stored. For example, location (10,20) and
			// insertion (110,50) give height 30 and length 100.
			_ArrowHeight = insertionPoint.Y - locationPoint.Y;
			_ArrowLength = insertionPoint.X - locationPoint.X;
			_LineHeight = textView.LineHeight;
		}

		#endregion

		#region Privates
		private void DrawArrow(IDrawingSurface context, Point[] arrowPoints)
		{
			// A single Bézier segment needs exactly a start, two control points and an end, so any
			// other count draws nothing.
			if (arrowPoints.Length != 4) return;
			context.DrawBezierLineWithArrowCap(_ArrowColor, arrowPoints);
		}

		#endregion

		public override void Render(IDrawingSurface context)
		{
			ElementFrameGeometry frameGeometry = CalculateGeometry();
			frameGeometry = frameGeometry.ToLocation();
			// The points are built from the converted start point, so the arrow follows the
			// frame's position in view coordinates.
			Point[] arrowPoints = GetArrowPoints(frameGeometry.StartPoint);
			DrawArrow(context, arrowPoints);
		}

		private Point[] GetArrowPoints(Point startPoint)
		{
			// By default the curve bulges left of the start and drops a quarter of the height.
			// With start (200,100) and height 40, the control points are (185,100) and (170,110).
			Point locationToInsertionPointStart = new Point(startPoint.X - _ReplacementArrowRadius / 2, startPoint.Y),
				locationToInsertionPointEnd = new Point(startPoint.X - _ReplacementArrowRadius, startPoint.Y + _ArrowHeight / 4),
				insertionPointToLocationStart;
			// When the target is less than one line away, the arrow is arched by placing the
			// control points at 30% and 60% of the length and twice the height (one line height
			// above the start when the height is zero), so it does not collapse into a flat line.
			if (Math.Abs(_ArrowHeight) < _LineHeight)
			{
				double archHeight = _ArrowHeight == 0 ? -_LineHeight : 2 * _ArrowHeight;
				locationToInsertionPointStart = new Point(startPoint.X + _ArrowLength * 0.3, startPoint.Y + archHeight);
				locationToInsertionPointEnd = new Point(startPoint.X + _ArrowLength * 0.6, startPoint.Y + archHeight);
			}
			// The end point is the start plus the stored offset, so the arrow lands where the
			// insertion point sat relative to the location point.
			insertionPointToLocationStart = new Point(startPoint.X + _ArrowLength, startPoint.Y + _ArrowHeight);
			Point[] arrowPoints = new Point[]
			                      	{
			                      		startPoint,
			                      		locationToInsertionPointStart,
			                      		locationToInsertionPointEnd,
			                      		insertionPointToLocationStart
			                      	};
			return arrowPoints;
		}
	}
}
