/*
 * Draws a straight line between a start point and an end point with a Pen, and reports the line's
 * direction in degrees. The two point setters mark a cached angle dirty only when the value really
 * changes. The Angle getter then recomputes the angle on its next read. Render draws nothing and
 * returns false when the two points coincide.
 */
#region Using directives

using System;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Runtime.Serialization.Formatters;

#endregion

namespace DevExpress.SolriNex.Core
{
	public class LineRenderer
	{
		private Point		_StartPoint	= new Point(0,0);
		private Point		_EndPoint	= new Point(0,0);
		private double	_Angle = 0;

		/// <summary>
		/// Starts true so that the first Angle read is computed from the initial points rather than
		/// returning the stored 0.
		/// </summary>
		private bool		_AngleDirty = true;

        private SolidBrush _Brush = new SolidBrush(Color.Black);

		private Pen _Pen = new Pen(Color.Black, 1);

		protected virtual void LayoutChanged()
		{
			_AngleDirty = true;
		}

		public Point StartPoint
		{
			get
			{
				return _StartPoint;
			}

			set
			{
                // Assigning an equal point leaves the cached angle valid. Point is a struct, so a
                // caller that changes a point it got from the getter must assign it back for the
                // change to count.
                if (!_StartPoint.Equals(value))
                {
                    _StartPoint.X = value.X;
                    _StartPoint.Y = value.Y;
                    LayoutChanged();
                }
			}
		}

		public Point EndPoint
		{
			get
			{
				return _EndPoint;
			}

			set
			{
                if (!_EndPoint.Equals(value))
                {
                    _EndPoint.X = value.X;
                    _EndPoint.Y = value.Y;
                    LayoutChanged();
                }
			}
		}

		public double Angle
		{
			get
			{
				if (_AngleDirty)
				{
					double x, y;
					x = EndPoint.X - StartPoint.X;
					y = EndPoint.Y - StartPoint.Y;

					// When both deltas are zero the angle stays at 0.
					_Angle = 0;

					// For a line that is not vertical, atan gives -90 to 90 degrees and a leftward
					// line adds 180. For example, (0,0) to (1,1) gives 45, (0,0) to (-1,0) gives
					// 180, and (0,0) to (1,-1) stays at -45, so results are not normalised to
					// 0..360.
					if (x != 0)
					{
						_Angle = Math.Atan(y / x) * OneDeg;

						if (StartPoint.X > EndPoint.X)
							_Angle += 180;
					}
					else if (y != 0)
					{
						// Here x is zero, so the atan term is 0 and a vertical line gives 90, or
						// 270 when StartPoint.Y exceeds EndPoint.Y.
						_Angle = Math.Atan(x / y) * OneDeg + 90;

						if (StartPoint.Y > EndPoint.Y)
							_Angle += 180;
					}

					_AngleDirty = false;
				}

				return _Angle;
			}
		}

		public Pen Pen
		{
			get { return _Pen; }
			set { _Pen = value; }
		}

		public SolidBrush Brush
		{
			get { return _Brush; }
			set { _Brush = value; }
		}

		public virtual bool Render(Graphics aGraphics)
		{
            if (_StartPoint.Equals(_EndPoint))
				return false;
			aGraphics.DrawLine(_Pen, _StartPoint, _EndPoint);
			return true;
		}

		/// <summary>
		/// OneDeg turns radians into degrees and OneRad turns degrees into radians.
		/// </summary>
		static public double OneDeg = 180.0 / Math.PI;
		static public double OneRad = Math.PI / 180.0;
	}
}
