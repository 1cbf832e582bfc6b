/*
 * Animates an arrow adornment in a text view from a start source point toward an end point. Start
 * stores the end point, colours and opacities, derives the animation's duration from the on-screen
 * distance and the arrow's angle from the two points, then hands control to the base StartCore.
 * StartCore calls CreateAnimatedAdornment, which builds an ArrowDocAdornment from the stored
 * fields, so all of them must be set before StartCore runs. The base Stop later calls
 * ResetCoordinates, which clears the end point here and the start point in the base.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore.Adornments;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using Graphics = System.Drawing.Graphics;

namespace DevExpress.SolriNex.PlugInCore
{
  using Color = DevExpress.ZenmeRix.Platform.Drawing.Color;

	public class AnimatedArrow : AnimationFrame
	{
		double _Angle;
		Color _BorderColor = Colors.Black;
		double _FillColorOpacity = 0.5;
		double _BorderColorOpacity = 0.5;
    int _EndLine = -1;
    int _EndColumn = -1;
		double _PixelsPerSecond = 200;

		public AnimatedArrow(IContainer container)
			: base(container)
		{
		}
		public AnimatedArrow()
		{
		}

		protected override ITextViewDocumentAdornment CreateAnimatedAdornment()
		{
			return new ArrowDocAdornment(StartDocPoint, EndDocPoint,
				Color, BorderColor, _FillColorOpacity, _BorderColorOpacity, _Angle);
		}

		/// <summary>
		/// The order of steps matters: GetAngle reads the start point set by SetStartPoint, and
		/// StartCore consumes every stored field when it builds the adornment.
		/// </summary>
		public void Start(TextView textView, SourcePoint startPoint, SourcePoint endPoint,
			Color fillColor, Color borderColor, double fillColorOpacity, double borderColorOpacity)
		{
			_EndColumn = endPoint.Offset;
			_EndLine = endPoint.Line;
			Color = fillColor;
			_BorderColor = borderColor;
			_FillColorOpacity = fillColorOpacity;
			_BorderColorOpacity = borderColorOpacity;
			SetStartPoint(startPoint.Line, startPoint.Offset);
			SetDuration(textView, startPoint, endPoint);
			_Angle = GetAngle(textView);
			StartCore(textView);
			// _Adornment is still null here if StartCore returned early (already active or no
			// adornment created), so the view is only attached to an arrow that was actually
			// started.
			ArrowAdornment currentCoarseSelectionAdornment = _Adornment as ArrowAdornment;
			if(currentCoarseSelectionAdornment == null)
				return;
			currentCoarseSelectionAdornment.View = textView;
		}
		public double GetAngle(TextView view)
		{
			System.Drawing.Point startPoint = view.GetPointFromLineAndColumn(_Line, _Column);
			System.Drawing.Point endPoint = view.GetPointFromLineAndColumn(_EndLine, _EndColumn);
			return GetAngleFromPoints(startPoint, endPoint);
		}

		/// <summary>
		/// Returns the screen-space direction in degrees shifted by 180, so results lie in (0,
		/// 360]; e.g. a target 100 px to the right (dx=100, dy=0) gives 0 + 180 = 180.
		/// </summary>
		public double GetAngleFromPoints(System.Drawing.Point source, System.Drawing.Point target)
		{
			double deltaX = target.X - source.X;
			double deltaY = target.Y - source.Y;
			return Math.Atan2(deltaY, deltaX) * 180.0 / Math.PI + 180;
		}
		/// <summary>
		/// Duration is the pixel distance travelled at _PixelsPerSecond; e.g. dx=180, dy=240 gives
		/// 300 px, which at the default 200 px/s is 1500 ms, or 75 frames at the 20 ms interval.
		/// </summary>
		void SetDuration(TextView textView, SourcePoint startPoint, SourcePoint endPoint)
		{
			System.Drawing.Point firstPoint = textView.GetPointFromLineAndColumn(startPoint.Line, startPoint.Offset);
			System.Drawing.Point secondPoint = textView.GetPointFromLineAndColumn(endPoint.Line, endPoint.Offset);
			double deltaX = secondPoint.X - firstPoint.X;
			double deltaY = secondPoint.Y - firstPoint.Y;
			double pixelsCount = Math.Sqrt(deltaX * deltaX + deltaY * deltaY);
			Duration = (int)(pixelsCount * 1000 / _PixelsPerSecond);
		}
		/// <summary>
		/// Marks the end point as unset with -1, matching the base class's reset of the start
		/// point.
		/// </summary>
		protected override void ResetCoordinates()
		{
			base.ResetCoordinates();
			_EndLine = -1;
			_EndColumn = -1;
		}
		/// <summary>
		/// Start and end points share the same extra arguments, so the arrow's ends differ only by
		/// line and column.
		/// </summary>
		DocPoint StartDocPoint
		{
			get { return new DocPoint(Line, 0.7f, Column, 0f); }
		}
		DocPoint EndDocPoint
		{
			get { return new DocPoint(_EndLine, 0.7f, _EndColumn, 0f); }
		}

		/// <summary>
		/// A 20 ms tick, shorter than the base 41 ms, so FramesCount is Duration / 20.
		/// </summary>
		protected internal override int Interval{get {return 20;}}

		/// <summary>
		/// Write-only; a new value only affects the duration computed by the next Start.
		/// </summary>
		public double PixelsPerSecond { set { _PixelsPerSecond = value; } }

		public Color BorderColor { get { return _BorderColor; } set { _BorderColor = value; } }
		public double ColorOpacity { get { return _FillColorOpacity; } set { _FillColorOpacity = value; } }
		public double BorderColorOpacity { get { return _BorderColorOpacity; } set { _BorderColorOpacity = value; } }
	}
}
