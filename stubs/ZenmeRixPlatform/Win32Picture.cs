// Stand-in for the vendor platform's OLE picture loading (DevExpress.SolriNex.Win32.NativeMethods.OleLoadPictureFile,
// OleLoadPictureFile of the Windows OLE automation library, which this machine doesn't have): the picture is the
// image file read into a bitmap, answering the host's picture contract (its bitmap handle, size in HIMETRIC units
// and drawing into a device context); and an HFONT's face name and point size.
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Win32
{
    public static partial class NativeMethods
    {
        /// <summary>
        /// The picture in the image file; null when the file holds no image.
        /// </summary>
        public static stdole.IPictureDisp OleLoadPictureFile(string fileName)
        {
            try
            {
                using (Image image = Image.FromFile(fileName))
                    return new BitmapPicture(new Bitmap(image));
            }
            catch (ArgumentException)
            {
                return null;
            }
            catch (OutOfMemoryException)
            {
                return null;
            }
        }

        /// <summary>
        /// The face name and size in points of the font the handle stands for.
        /// </summary>
        public static void GetFontNameAndPointSize(IntPtr hfont, out string fontFamilyName, out double pointSize)
        {
            using (Font font = Font.FromHfont(hfont))
            {
                fontFamilyName = font.FontFamily.Name;
                pointSize = font.SizeInPoints;
            }
        }

        sealed class BitmapPicture : stdole.IPictureDisp
        {
            const short PICTYPE_BITMAP = 1;
            const int HimetricPerInch = 2540;
            readonly Bitmap _Bitmap;
            IntPtr _Handle;

            public BitmapPicture(Bitmap bitmap)
            {
                _Bitmap = bitmap;
            }

            public int Handle
            {
                get
                {
                    if (_Handle == IntPtr.Zero)
                        _Handle = _Bitmap.GetHbitmap();
                    return _Handle.ToInt32();
                }
            }
            public int hPal { get { return 0; } set { } }
            public short Type { get { return PICTYPE_BITMAP; } }
            public int Width { get { return (int)Math.Round(_Bitmap.Width * HimetricPerInch / _Bitmap.HorizontalResolution); } }
            public int Height { get { return (int)Math.Round(_Bitmap.Height * HimetricPerInch / _Bitmap.VerticalResolution); } }

            /// <summary>
            /// Draws the part of the picture given in HIMETRIC units (from its bottom-left corner, as OLE counts
            /// them) into the rectangle of the device context.
            /// </summary>
            public void Render(int hdc, int x, int y, int cx, int cy, int xSrc, int ySrc, int cxSrc, int cySrc, IntPtr prcWBounds)
            {
                float toPixelsX = _Bitmap.HorizontalResolution / HimetricPerInch;
                float toPixelsY = _Bitmap.VerticalResolution / HimetricPerInch;
                RectangleF source = new RectangleF(xSrc * toPixelsX, _Bitmap.Height - ySrc * toPixelsY,
                    cxSrc * toPixelsX, -cySrc * toPixelsY);
                using (Graphics graphics = Graphics.FromHdc(new IntPtr(hdc)))
                    graphics.DrawImage(_Bitmap, new RectangleF(x, y, cx, cy), source, GraphicsUnit.Pixel);
            }
        }
    }
}
