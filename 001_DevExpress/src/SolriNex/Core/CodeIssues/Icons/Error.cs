/*
 * Draws an error icon: a red circle with a dark red outline, then a white X outlined in the same
 * dark red. DrawElements builds each path, then fills, outlines and disposes it before moving on.
 * GetX lays out the X as Bézier curves stepped from the inherited start point with NewPoint.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons
{
	public class Error : IssueIcon
	{
		public override void DrawElements()
		{
			// The circle is filled and outlined first, and the X is drawn afterwards.
			using (GraphicsPath circlePath = GetCircle())
			{
				Fill(circlePath, Color.FromArgb(213, 87, 90));
				Outline(circlePath, Color.FromArgb(116, 30, 31));
			}

			using (GraphicsPath xPath = GetX())
			{
				Fill(xPath, Color.White);
				Outline(xPath, Color.FromArgb(116, 30, 31));
			}
		}

		/// <summary>
		/// The X is one path of 37 points: a start at offset (99.5, 78) plus 12 curve groups for
		/// AddBeziers. The many zero-offset entries still fill control or end slots, so the 3n+1
		/// count depends on them.
		/// </summary>
		private GraphicsPath GetX()
		{
			PointF location = (PointF)_StartPoint;
			PointF centralPoint0 = NewPoint(ref location, 99.5, 78d);
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 27.5, -26.66667),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 12.37801, -10.29865),
				NewPoint(ref centralPoint0, 18.85649, 20.983),
				NewPoint(ref centralPoint0, -11.2345, 10.98232),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, -27d, 28d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 27.3333, 27.6667),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 11.5955, 10.47029),
				NewPoint(ref centralPoint0, -21.5502, 23.69931),
				NewPoint(ref centralPoint0, -10.0453, -10.1696),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, -27.6666, -30d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, -29.00005, 29d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, -11.39214, 10.0018),
				NewPoint(ref centralPoint0, -22.80685, -20.66861),
				NewPoint(ref centralPoint0, 11.53233, -11.66660),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 30.66666, -28.3333),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, 0d, 0d),
				NewPoint(ref centralPoint0, -30.66666, -28.33334), 
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -10.98433, -12.86542),
				NewPoint(ref centralPoint0, 21.1767, -20.00913), 
				NewPoint(ref centralPoint0, 12.47429, 11.54123), 
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 28.83334, 26.66666),
				NewPoint(ref centralPoint0,  0d,  0d)
			};
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			return graphicsPath;
		}
	}
}
