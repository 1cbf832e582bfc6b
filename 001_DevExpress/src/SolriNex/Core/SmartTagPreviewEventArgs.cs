/*
 * Event data for showing and hiding a smart tag preview, both built on an abstract base holding
 * one fixed rectangle. The show variant also gathers extra rectangles and an optional hint legend,
 * while the hide variant adds nothing.
 */
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public abstract class SmartTagPreviewEventArgs : EventArgs
	{
		private Rectangle _Rectangle;
		public SmartTagPreviewEventArgs(Rectangle rect)
		{
			_Rectangle = rect;
		}
		public Rectangle Rectangle
		{
			get { return _Rectangle; }
		}
	}

	public class SmartTagShowPreviewEventArgs : SmartTagPreviewEventArgs
	{
		private System.Collections.ArrayList _Rectangles;
		private HintSurface _HintLegend = null;
		public SmartTagShowPreviewEventArgs(Rectangle rect)
			: base(rect)
		{
			_Rectangles = new System.Collections.ArrayList();
		}
		public void AddRectangle(Rectangle rect)
		{
			_Rectangles.Add(rect);
		}
		public Rectangle[] Rectangles
		{
			// Copies the rectangles on each read, in the order added, duplicates kept.
			get { return (Rectangle[]) _Rectangles.ToArray(typeof(Rectangle)); }
		}
		public HintSurface HintLegend
		{
			get { return _HintLegend; }
			set
			{
				// Compares references only, so no overloaded equality runs; null is accepted and
				// clears the legend.
				if ((object)_HintLegend == (object)value)
					return;
				_HintLegend = value;
			}
		}
	}

	public class SmartTagHidePreviewEventArgs : SmartTagPreviewEventArgs
	{
		public SmartTagHidePreviewEventArgs(Rectangle rect)
			: base(rect)
		{
		}
	}
}
