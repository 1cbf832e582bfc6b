using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	/// <summary>
	/// The corner of a window a size grip sits in.
	/// </summary>
	public enum SizeGripPosition { RightBottom, LeftBottom, LeftTop, RightTop }
	/// <summary>
	/// Argument object for SizeGripObjectPainter: bounds, appearance and the grip's corner.
	/// </summary>
	public class SizeGripObjectInfoArgs : StyleObjectInfoArgs {
		public SizeGripObjectInfoArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, SizeGripPosition gripPosition) : base(cache, bounds, appearance, ObjectState.Normal) {
			GripPosition = gripPosition;
		}
		public SizeGripPosition GripPosition { get; }
	}
}
