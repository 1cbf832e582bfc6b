/*
 * Draws a text label for a line described by a LineRenderer, using its start and end points, Angle
 * and Brush. Render picks an anchor on or beyond the line from Placement and shifts it sideways
 * from Position. It then draws the text around the anchor, rotated as Direction asks.
 */
using System;
using System.Drawing;
using System.Drawing.Text;

namespace DevExpress.SolriNex.Core
{
	public class LineTextRenderer
	{
		/// <summary>
		/// Multiplier on half the measured text height; the product is the distance used both to
		/// step along the line and to step off it.
		/// </summary>
		private double OFFSET = 1.2;
		private string _Text;
		private TextPosition _Position = TextPosition.Through;
		private TextPlacement _Placement = TextPlacement.Middle;
		private TextDirection _Direction = TextDirection.Parallel;
		private Font _Font = new Font("Arial",10);
		private LineRenderer _LineRenderer;

		public LineTextRenderer(LineRenderer aLineRenderer)
		{
			_LineRenderer = aLineRenderer;
		}
		~LineTextRenderer() { _LineRenderer = null; }

		public string Text
		{
			get { return _Text;}
			set { _Text = value;}
		}
		public Font Font
		{
			get {return _Font;}
			set {_Font = value;}
		}
		public TextPosition Position
		{
			get {return _Position;}
			set {_Position = value;}
		}
		public TextPlacement Placement
		{
			get {return _Placement;}
			set {_Placement = value;}
		}
		public TextDirection Direction
		{
			get {return _Direction;}
			set {_Direction = value;}
		}
		private int Round(double aValue)
		{
			return (int)Math.Round(aValue);
		}
		public void Render(Graphics aGraphics)
		{
			double w = _LineRenderer.EndPoint.X - _LineRenderer.StartPoint.X;
			double h = _LineRenderer.EndPoint.Y - _LineRenderer.StartPoint.Y;
			double length = Math.Sqrt(w*w + h*h);
			SizeF size = new SizeF(aGraphics.MeasureString(this.Text, Font));
			// Example: text 20 high gives offset 12. For a line from (0,0) to (100,0), percent is
			// 0.12, so xPercent is 12 and yPercent is 0. AfterEnd then anchors at (112,0) and
			// BeforeStart at (-12,0).
			double offset = OFFSET*size.Height/2;
			double percent = offset/length;
			int halfWidth = Round(size.Width/2);
			int halfHeight = Round(size.Height/2);

			Point xy = new Point(0,0);
			// xPercent and yPercent are the components of a step of length offset along the line's
			// direction, added for the After placements and subtracted for the Before ones.
			int xPercent = Round(percent*w);
			int yPercent = Round(percent*h);
			switch (Placement)
			{
				case TextPlacement.AfterEnd:	xy = new Point(_LineRenderer.EndPoint.X + xPercent, _LineRenderer.EndPoint.Y + yPercent); break;
				case TextPlacement.AfterStart:	xy = new Point(_LineRenderer.StartPoint.X + xPercent, _LineRenderer.StartPoint.Y + yPercent); break;
				case TextPlacement.BeforeEnd:	xy = new Point(_LineRenderer.EndPoint.X - xPercent, _LineRenderer.EndPoint.Y - yPercent); break;
				case TextPlacement.BeforeStart:	xy = new Point(_LineRenderer.StartPoint.X - xPercent, _LineRenderer.StartPoint.Y - yPercent); break;
				case TextPlacement.End:			xy = _LineRenderer.EndPoint; break;
				case TextPlacement.Middle:		xy = new Point(Round(_LineRenderer.StartPoint.X + w/2), Round(_LineRenderer.StartPoint.Y + h/2)); break;
				case TextPlacement.Start:		xy = _LineRenderer.StartPoint; break;
			}

			// Determine heading of render.
			//      90
			// 180      0
			//      270
			//
			double heading = _LineRenderer.Angle%360;
			// % keeps the sign of a negative Angle, so adding 360 brings the heading into [0,
			// 360).
			if (heading < 0)
				heading += 360;

			// Translate point based on Position.
			double radians = 0;
			// Through has no case here, so the anchor stays on the line. Above and Below move it
			// by offset at a right angle to the heading, and for headings strictly between 90 and
			// 270 the move is negated.
			switch (Position)
			{
				case TextPosition.Above: 
					radians = (heading-90)*LineRenderer.OneRad;
					if (heading > 90 && heading < 270)
						xy.Offset(-Round(offset*Math.Cos(radians)), -Round(offset*Math.Sin(radians)));
					else
						xy.Offset(Round(offset*Math.Cos(radians)), Round(offset*Math.Sin(radians)));
					break;
				case TextPosition.Below:
					radians = (heading+90)*LineRenderer.OneRad;
					if (heading > 90 && heading < 270)
						xy.Offset(-Round(offset*Math.Cos(radians)), -Round(offset*Math.Sin(radians)));
					else
						xy.Offset(Round(offset*Math.Cos(radians)), Round(offset*Math.Sin(radians)));
					break; 
			}

			aGraphics.TextRenderingHint = TextRenderingHint.AntiAlias;
			// o keeps the shifted anchor as the centre of rotation, while xy is moved on to the
			// text's top-left corner.
			Point o = xy; 
			switch (_Direction)
			{
				case TextDirection.Horizontal: 
					switch (_Position)
					{
						// Above puts the text's right edge halfHeight left of the anchor, Below
						// puts its left edge halfHeight right of it, and Through centres it; all
						// three centre it vertically.
						case TextPosition.Above:	xy.Offset(-halfWidth*2 - halfHeight, -halfHeight); break;
						case TextPosition.Below:	xy.Offset(halfHeight, -halfHeight); break;
						case TextPosition.Through:	xy.Offset(-halfWidth, -halfHeight); break;
					}
					aGraphics.DrawString(this.Text, Font, _LineRenderer.Brush, xy);
					break; 
				case TextDirection.Vertical:
					// Translating to o, rotating and translating back turns the drawing about the
					// anchor rather than the origin.
					aGraphics.TranslateTransform(o.X,o.Y);
					aGraphics.RotateTransform(270);
					aGraphics.TranslateTransform(-o.X,-o.Y);
					xy.Offset(-halfWidth, -halfHeight);
					aGraphics.DrawString(this.Text, Font, _LineRenderer.Brush, xy);
					// ResetTransform sets the identity matrix, so any transform the caller had set
					// on aGraphics is gone after Render, and the AntiAlias hint stays set.
					aGraphics.ResetTransform();
					break; 
				case TextDirection.Parallel:
					aGraphics.TranslateTransform(o.X,o.Y);
					// This tests the raw Angle, not the normalized heading; angles strictly
					// between 90 and 270 get an extra half turn.
					if (_LineRenderer.Angle > 90 && _LineRenderer.Angle < 270)
						aGraphics.RotateTransform((float)_LineRenderer.Angle+180);
					else
						aGraphics.RotateTransform((float)_LineRenderer.Angle);
					aGraphics.TranslateTransform(-o.X,-o.Y);
					xy.Offset(-halfWidth, -halfHeight);
					aGraphics.DrawString(this.Text, Font, _LineRenderer.Brush, xy);
					aGraphics.ResetTransform();
					break; 
				case TextDirection.Orthogonal:
					aGraphics.TranslateTransform(o.X,o.Y);
					aGraphics.RotateTransform((float)_LineRenderer.Angle+90);
					aGraphics.TranslateTransform(-o.X,-o.Y);
					xy.Offset(-halfWidth, -halfHeight);
					aGraphics.DrawString(this.Text, Font, _LineRenderer.Brush, xy);
					aGraphics.ResetTransform();
					break; 
			}
		}
	}
}
