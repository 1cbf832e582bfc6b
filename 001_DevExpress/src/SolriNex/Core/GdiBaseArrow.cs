/*
 * Base for arrow outlines: it fixes the design-unit denominators, shifts the start point, and can
 * flip the shape vertically or horizontally by negating scales, while any property change drops
 * the cached path and bounds.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;
namespace DevExpress.SolriNex.Core {
	public abstract class GdiBaseArrow : GdiPointHighlighter {
		bool _Inverted, _Mirror;
		int _HorizontalOffset, _VerticalOffset;

		public GdiBaseArrow() {
			// With these denominators a 17-pixel line gives a vertical scale of 0.1, so the
			// 107-unit start drop becomes 10.7 pixels.
			SetScalingDenominators(88.4F, 170F);
		}

		protected PointF GetStartPoint(ref PointF startPt) {
			NewPoint(ref startPt, 0, 107);
			// Offsets are added in pixels after the scaled drop, so they do not flip with Inverted
			// or Mirror.
			startPt.X = startPt.X + _HorizontalOffset;
			startPt.Y = startPt.Y + _VerticalOffset;
			return startPt;
		}

		protected override void CalculateScale(TextView textView) {
			base.CalculateScale(textView);
			if (_Inverted)
				_VerticalScale = -_VerticalScale;
			if (_Mirror) {
				_HorizontalScale = -_HorizontalScale;
				_HorizontalCharScale = -_HorizontalCharScale;
			}
		}

		public bool Inverted {
			get { return _Inverted; }
			set {
				if (_Inverted == value)
					return;
				_Inverted = value;
				InvalidateCoordinates();
			}
		}

		public bool Mirror {
			get { return _Mirror; }
			set {
				if (_Mirror == value)
					return;
				_Mirror = value;
				InvalidateCoordinates();
			}
		}

		public int HorizontalOffset {
			get { return _HorizontalOffset; }
			set {
				if (_HorizontalOffset == value)
					return;
				_HorizontalOffset = value;
				InvalidateCoordinates();
			}
		}

		public int VerticalOffset {
			get { return _VerticalOffset; }
			set {
				if (_VerticalOffset == value)
					return;
				_VerticalOffset = value;
				InvalidateCoordinates();
			}
		}
	}
}
