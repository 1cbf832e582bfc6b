/*
 * Paints a window size grip in any of the four corners and maps each corner to a resize cursor and
 * a hit-test code. The grip is drawn in the bottom-right orientation into a buffer bitmap, which
 * is then rotated for the requested corner and copied into the target bounds. Its layout methods
 * treat client and outer bounds as one rectangle.
 */
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public class SizeGripObjectPainter : ObjectPainter {
		/// <summary>
		/// LeftBottom and RightTop lie on the same diagonal and share SizeNESW; LeftTop and any
		/// other position get SizeNWSE.
		/// </summary>
		public virtual Cursor CalcGripCursor(SizeGripPosition grip) {
			switch(grip) {
				case SizeGripPosition.LeftBottom:
					return Cursors.SizeNESW;
				case SizeGripPosition.RightTop:
					return Cursors.SizeNESW;
				case SizeGripPosition.LeftTop:
					return Cursors.SizeNWSE;
				default:
					return Cursors.SizeNWSE;
			}
		}
		public virtual int CalcGripHitTest(ObjectInfoArgs e) {
			// Corner codes are as the local names give them. e must be a SizeGripObjectInfoArgs,
			// and any position not listed falls to the bottom-right code.
			int htTopLeft = 13, htTopRight = 14, htBottomLeft = 16, htBottomRight = 17;
			SizeGripObjectInfoArgs ee = e as SizeGripObjectInfoArgs;
			switch(ee.GripPosition) {
				case SizeGripPosition.LeftBottom:
					return htBottomLeft;
				case SizeGripPosition.RightTop: 
					return htTopRight;
				case SizeGripPosition.LeftTop:
					return htTopLeft;
				default:
					return htBottomRight;
			}
		}
		public override Rectangle GetObjectClientRectangle(ObjectInfoArgs e) {
			return e.Bounds;
		}
		public override Rectangle CalcObjectBounds(ObjectInfoArgs e) {
			return e.Bounds;
		}
		public override Rectangle CalcBoundsByClientRectangle(ObjectInfoArgs e, Rectangle client) {
			return client;
		}
		/// <summary>
		/// The minimum size is a fixed 16 by 16 at the origin, independent of e.
		/// </summary>
		public override Rectangle CalcObjectMinBounds(ObjectInfoArgs e) {
			Size CDefSizeNonScaled = new Size(16, 16);
			return new Rectangle(Point.Empty, CDefSizeNonScaled);
		}
		public override void DrawObject(ObjectInfoArgs e) {
			SizeGripObjectInfoArgs ee = e as SizeGripObjectInfoArgs;
			Color backColor = ee.Appearance == null ? SystemColors.Control : ee.Appearance.BackColor;
			System.Drawing.Bitmap bmp = BitmapRotate.CreateBufferBitmap(e.Bounds.Size, true);
			BitmapRotate.PrepareBitmap(e.Cache, new Rectangle(Point.Empty, e.Bounds.Size), ee.Appearance);
			DrawGrip(ee, backColor, BitmapRotate.BufferGraphics, new Rectangle(Point.Empty, e.Bounds.Size));
			// RotateFlipType turns clockwise, so the bottom-right drawing rotated 90 degrees lands
			// in the bottom-left corner, 180 in the top-left and 270 in the top-right. Other
			// positions stay unrotated, and the rotation must come after DrawGrip and before
			// DrawImage.
			RotateFlipType flipType = RotateFlipType.RotateNoneFlipNone;
			switch(ee.GripPosition) {
				case SizeGripPosition.LeftBottom:
					flipType = RotateFlipType.Rotate90FlipNone;
					break;
				case SizeGripPosition.LeftTop:
					flipType = RotateFlipType.Rotate180FlipNone;
					break;
				case SizeGripPosition.RightTop:
					flipType = RotateFlipType.Rotate270FlipNone;
					break;
			}
			BitmapRotate.RotateBitmap(flipType);
			e.Paint.DrawImage(e.Graphics, bmp, e.Bounds, new Rectangle(Point.Empty, e.Bounds.Size), true);
		}
		protected virtual void DrawGrip(SizeGripObjectInfoArgs ee, Color backColor, Graphics g, Rectangle bounds) {
			ControlPaint.DrawSizeGrip(g, backColor, bounds);
		}
	}
}
