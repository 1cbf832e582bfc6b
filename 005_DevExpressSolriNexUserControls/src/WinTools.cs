/*
 * Copies a window's pixels into a Bitmap through GDI by blitting from the window's DC into a
 * compatible bitmap held by a memory DC. Nested finally blocks free the bitmap, the memory DC and
 * the window DC in reverse order of creation.
 */
using System;
using System.Drawing;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.UserControls
{
	public class WinTools
	{
		public static Bitmap GetImage(HWND window)
		{
			Rectangle rect = window.WindowRect;
			// Window-DC coordinates are relative to the window, so the whole window starts at 0,0.
			rect.Location = new Point(0, 0);
			return GetImage(window, rect);
		}
		public static Bitmap GetImage(HWND window, Rectangle sourceRect)
		{
			HDC screenDC = window.GetWindowDC();
			try
			{
				HDC memoryDC = screenDC.CreateCompatible();
				try
				{
					IntPtr bitmap = screenDC.CreateCompatibleBitmap(sourceRect);
					try
					{
						if (bitmap == IntPtr.Zero)
						{
							return null;
						}
						IntPtr originalBitmap = memoryDC.SelectObject(bitmap);
						try
						{
							Rectangle newRect = sourceRect;
							newRect.Location = new Point(0, 0);
							memoryDC.BitBlt(newRect, screenDC, sourceRect.Location);
						}
						finally
						{
							// Puts the original bitmap back so the new one is no longer selected
							// when it is deleted.
							memoryDC.SelectObject(originalBitmap);
						}
						return Image.FromHbitmap(bitmap);
					}
					finally
					{
						NativeMethods.DeleteObject(bitmap);
					}
				}
				finally
				{
					NativeMethods.DeleteDC(memoryDC);
				}
			}
			finally
			{
				NativeMethods.ReleaseDC(window, screenDC);
				System.GC.Collect();
			}
		}
	}
}
