/*
 * Draws a line with a decoration at each end: nothing at the tail and an open arrowhead at the
 * head by default, with filled, stealth, oval and diamond shapes also supported. Render draws the
 * base line, then the tail at the start point, then the head at the end point, then the line text
 * on top. The shared _ArrowAngle field carries the drawing angle into DrawArrowEnd, so Render
 * flips it by 180 degrees between the two ends. Offsets that depend on each end's style and size
 * are cached by CalculateGlobalsBeforeDrawing and are reset only through LayoutChanged.
 */
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class ArrowRenderer : LineRenderer
	{
		private ArrowEnd _Head;
		private ArrowEnd _Tail;
		private LineTextRenderer _LineTextRenderer;

		// Optimization Fields
		private bool _GlobalNeedToMirror = false;
		/// <summary>
		/// Starts true so the first Render fills the cached shifts, and LayoutChanged sets it again
		/// whenever the layout changes.
		/// </summary>
		private bool _NeedRecalculation = true;  
		/// <summary>
		/// The angle in degrees passed implicitly to DrawArrowEnd, because it does not take the
		/// angle as a parameter.
		/// </summary>
		private double _ArrowAngle = 0;
		private double _GlobalHeadShiftX = 0;
		private double _GlobalHeadShiftY = 0;
		private double _GlobalTailShiftX = 0;
		private double _GlobalTailShiftY = 0;

		public ArrowRenderer()
		{
			_Tail = new ArrowEnd(this);
			_Tail.Style = ArrowEndStyle.NoArrow;
			_Head = new ArrowEnd(this);
			_Head.Style = ArrowEndStyle.OpenArrow;
			_LineTextRenderer = new LineTextRenderer(this);
		}

		protected override void LayoutChanged()
		{
			base.LayoutChanged();
			// Anything that changes the line angle or an end's style or size must lead here, or
			// Render keeps drawing with stale shifts.
			_NeedRecalculation = true;
		}

		public ArrowEnd Head
		{
			get { return _Head; }
		}

		public ArrowEnd Tail
		{
			get { return _Tail; }
		}

		public LineTextRenderer LineText
		{
			get { return _LineTextRenderer; }
			set { _LineTextRenderer = value; }
		}

		/// <summary>
		/// Returns a new Point built from the base value instead of the base value itself.
		/// </summary>
		public new Point StartPoint
		{
			get { return new Point(base.StartPoint.X, base.StartPoint.Y); }
			set { base.StartPoint = value; }
		}

		public new Point EndPoint
		{
			get { return new Point(base.EndPoint.X, base.EndPoint.Y); }
			set { base.EndPoint = value; }
		}

		public override bool Render(Graphics aGraphics)
		{
			// A zero-length line has no direction, so nothing is drawn and false is returned.
			if (StartPoint.Equals(EndPoint))
				return false;

			if (_NeedRecalculation)
				CalculateGlobalsBeforeDrawing();

			if (!base.Render(aGraphics))
				return false;
			// The tail uses the line angle as it is; the flip below turns it around for the head,
			// so with Angle 30 the tail is drawn at 30 and the head at 210.
			_ArrowAngle = Angle;
			DrawArrowEnd(aGraphics, _Tail, base.StartPoint);
			if (Angle > 180)
				_ArrowAngle = _ArrowAngle - 180;
			else
				_ArrowAngle = _ArrowAngle + 180;
			DrawArrowEnd(aGraphics, _Head, base.EndPoint);
			// Drawn last so the text lands on top of the line and both ends.
			_LineTextRenderer.Render(aGraphics);
			return true;
		}

		/// <summary>
		/// Clears the flag first, then zeroes every shift so that a style which no longer needs an
		/// offset does not keep an old one.
		/// </summary>
		private void CalculateGlobalsBeforeDrawing()
		{
			_NeedRecalculation = false;

			_GlobalTailShiftX = 0;
			_GlobalTailShiftY = 0;
			_GlobalHeadShiftX = 0;
			_GlobalHeadShiftY = 0;
			_GlobalNeedToMirror = false;

			double lCos, lSin;

			_ArrowAngle = Angle;

			lCos = Math.Cos(_ArrowAngle * OneRad);
			lSin = Math.Sin(_ArrowAngle * OneRad);
			switch (_Tail.Style)
			{
				// Pulls an oval tail back by half its size. With Size 10 and Angle 0 the shift X
				// is -5, and DrawArrowEnd subtracts it, so the oval is centred 5 pixels along the
				// line from the start point.
				case ArrowEndStyle.OvalArrowTail:
					_GlobalTailShiftX = -Math.Round((_Tail.Size / 2.0) * lCos);
					_GlobalTailShiftY = -Math.Round((_Tail.Size / 2.0) * lSin);
					break;
				case ArrowEndStyle.ArrowTail:
				case ArrowEndStyle.OpenArrowTail:
				case ArrowEndStyle.StealthArrowTail:
					// Arrow-style tails reuse the head geometry, so they are flipped to point back
					// toward the start and moved a full Size inward along the line.
					_GlobalNeedToMirror = true;
					_GlobalTailShiftX = -Math.Round((_Tail.Size) * lCos);
					_GlobalTailShiftY = -Math.Round((_Tail.Size) * lSin);
					break;
			}
			switch (_Head.Style)
			{
				case ArrowEndStyle.Arrow:
					_GlobalHeadShiftX = Math.Round((_Head.Size) * lCos);
					_GlobalHeadShiftY = Math.Round((_Head.Size) * lSin);
					break;
				case ArrowEndStyle.StealthArrow:
					_GlobalHeadShiftX = Math.Round(((2.0 * _Head.Size) / 3) * lCos);
					_GlobalHeadShiftY = Math.Round(((2.0 * _Head.Size) / 3) * lSin);
					break;
				case ArrowEndStyle.OvalArrow:
					_GlobalHeadShiftX = Math.Round((_Head.Size / 2.0) * lCos);
					_GlobalHeadShiftY = Math.Round((_Head.Size / 2.0) * lSin);
					break;
			}
		}

		private void DrawArrowEnd(Graphics aGraphics, DevExpress.SolriNex.Core.ArrowEnd aEnd, Point aPoint)
		{
			double angle = 0;
			int Size = 0;
			double x = 0;
			double y = 0;
			Point pt1 = new Point(0);
			Point pt2 = new Point(0);
			Point pt3 = new Point(0);
			Point[] Pnts;

			Size = aEnd.Size;
			// Half-angle of the arrow wings in degrees: each wing sits 15 degrees off the axis.
			angle = 15;											
			Point tmpStartPoint = new Point(aPoint.X, aPoint.Y);
			double tmpArrowAngle = _ArrowAngle;

			if (aEnd.Style == ArrowEndStyle.ArrowTail || aEnd.Style == ArrowEndStyle.OpenArrowTail || aEnd.Style == ArrowEndStyle.StealthArrowTail)
			{
				if (_GlobalNeedToMirror)
				{
					if (tmpArrowAngle > 180)
						tmpArrowAngle = tmpArrowAngle - 180;
					else
						tmpArrowAngle = tmpArrowAngle + 180;
				}
				// For Size 8 and Angle 0 the tail shift X is -8, so the tip moves to X+8 and the
				// angle flips to 180; the wing points then come out near X+0, so the wings reach
				// back to the start point.
				tmpStartPoint = new Point(aPoint.X - (int)_GlobalTailShiftX, aPoint.Y - (int)_GlobalTailShiftY);
			}

			if (aEnd.Style == ArrowEndStyle.Arrow || aEnd.Style == ArrowEndStyle.OpenArrow || aEnd.Style == ArrowEndStyle.StealthArrow ||
				aEnd.Style == ArrowEndStyle.ArrowTail || aEnd.Style == ArrowEndStyle.OpenArrowTail || aEnd.Style == ArrowEndStyle.StealthArrowTail)
			{
				x = Math.Round((double)Size * Math.Cos((tmpArrowAngle - angle) * OneRad));
				y = Math.Round((double)Size * Math.Sin((tmpArrowAngle - angle) * OneRad));
				pt1 = new Point(tmpStartPoint.X + (int)x, tmpStartPoint.Y + (int)y);
				x = Math.Round((double)Size * Math.Cos((tmpArrowAngle + angle) * OneRad));
				y = Math.Round((double)Size * Math.Sin((tmpArrowAngle + angle) * OneRad));
				pt2 = new Point(tmpStartPoint.X + (int)x, tmpStartPoint.Y + (int)y);
				// Size * 2 / 3 is integer division, so Size 10 gives 6 and Size 1 gives 0; pt3 is
				// the inner notch point used only by the stealth shapes.
				x = Math.Round((Size * 2 / 3) * Math.Cos(tmpArrowAngle * OneRad));
				y = Math.Round((Size * 2 / 3) * Math.Sin(tmpArrowAngle * OneRad));
				pt3 = new Point(tmpStartPoint.X + (int)x, tmpStartPoint.Y + (int)y);
			}

			switch (aEnd.Style)
			{
				// Unknown styles fall through with the no-arrow cases and draw nothing.
				default:
				case ArrowEndStyle.NoArrow:
				case ArrowEndStyle.NoArrowTail:
					break;

				case ArrowEndStyle.Arrow:
				case ArrowEndStyle.ArrowTail:
					Pnts = new Point[3] { tmpStartPoint, pt1, pt2 };
					aGraphics.FillPolygon(Brush, Pnts, System.Drawing.Drawing2D.FillMode.Alternate);
					break;

				case ArrowEndStyle.OpenArrow:
				case ArrowEndStyle.OpenArrowTail:
					aGraphics.DrawLine(Pen, tmpStartPoint, pt1);
					aGraphics.DrawLine(Pen, tmpStartPoint, pt2);
					break;

				case ArrowEndStyle.OvalArrow:
				case ArrowEndStyle.OvalArrowTail:
					// Oval ends ignore the wing points and use the cached shift instead, so the
					// circle of diameter Size is centred that far from the endpoint.
					if (aEnd.Style == ArrowEndStyle.OvalArrowTail)
						tmpStartPoint = new Point(aPoint.X - (int)_GlobalTailShiftX, aPoint.Y - (int)_GlobalTailShiftY);
					else
						tmpStartPoint = new Point(aPoint.X - (int)_GlobalHeadShiftX, aPoint.Y - (int)_GlobalHeadShiftY);
					aGraphics.FillEllipse(Brush, tmpStartPoint.X - (int)Size / 2, tmpStartPoint.Y - (int)Size / 2, Size, Size);
					break;

				case ArrowEndStyle.StealthArrow:
				case ArrowEndStyle.StealthArrowTail:
					// The point order tip, wing, notch, wing makes a four-sided shape whose back
					// edge is cut in toward the tip.
					Pnts = new Point[4] { tmpStartPoint, pt1, pt3, pt2 };
					aGraphics.FillPolygon(Brush, Pnts, System.Drawing.Drawing2D.FillMode.Alternate);
					break;

				case ArrowEndStyle.DiamondArrow:
				case ArrowEndStyle.DiamondArrowTail:
					// A square whose diagonal is Size has its side vertices at Size divided by
					// root 2. For Size 10 that is about 7.07 at plus and minus 45 degrees, with
					// the far vertex 10 along the angle. This shape is anchored at aPoint, not at
					// the shifted start point.
					double radius = Size / Math.Sqrt(2);
					Pnts = new Point[4];
					Pnts[0] = new Point(aPoint.X, aPoint.Y);
					x = Math.Round(radius * Math.Cos((tmpArrowAngle + 45) * OneRad));
					y = Math.Round(radius * Math.Sin((tmpArrowAngle + 45) * OneRad));
					Pnts[1] = new Point(aPoint.X + (int)x, aPoint.Y + (int)y);
					x = Math.Round((double)Size * Math.Cos((tmpArrowAngle) * OneRad));
					y = Math.Round((double)Size * Math.Sin((tmpArrowAngle) * OneRad));
					Pnts[2] = new Point(aPoint.X + (int)x, aPoint.Y + (int)y);
					x = Math.Round(radius * Math.Cos((tmpArrowAngle - 45) * OneRad));
					y = Math.Round(radius * Math.Sin((tmpArrowAngle - 45) * OneRad));
					Pnts[3] = new Point(aPoint.X + (int)x, aPoint.Y + (int)y);
					aGraphics.FillPolygon(Brush, Pnts, System.Drawing.Drawing2D.FillMode.Alternate);
					break;
			}
		}
	}
}
