using System;
using System.Drawing;
using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// How a host window frame is shown: the host's frame modes (docked, floating, a document
	/// window, float-only, auto-hidden), and Slide for an auto-hidden frame slid out.
	/// </summary>
	public enum FrameMode
	{
		Dock = 0,
		Float = 1,
		MdiChild = 2,
		FloatOnly = 3,
		AutoHide = 4,
		Slide = 5
	}

	/// <summary>
	/// Reads a host window frame's properties, mode and size.
	/// </summary>
	public static class WindowFrameUtils
	{
		/// <summary>
		/// The frame's property of the given id; default(T) when the frame has none or it is of
		/// another type.
		/// </summary>
		public static T GetProperty<T>(IVsWindowFrame frame, __VSFPROPID propertyID)
		{
			object value;
			if (frame == null || frame.GetProperty((int)propertyID, out value) != 0 || !(value is T))
				return default(T);
			return (T)value;
		}

		public static FrameMode GetFrameMode(IVsWindowFrame frame)
		{
			object mode = GetProperty<object>(frame, __VSFPROPID.VSFPROPID_FrameMode);
			return mode == null ? FrameMode.Dock : (FrameMode)Convert.ToInt32(mode);
		}

		/// <summary>
		/// The frame's size; empty when the host gives no position for it.
		/// </summary>
		public static Size GetSize(IVsWindowFrame frame)
		{
			if (frame == null)
				return Size.Empty;
			VSSETFRAMEPOS[] position = new VSSETFRAMEPOS[1];
			Guid relativeTo;
			int x, y, width, height;
			if (frame.GetFramePos(position, out relativeTo, out x, out y, out width, out height) != 0)
				return Size.Empty;
			return new Size(width, height);
		}
	}
}
