// Stand-in for the vendor platform's OLE picture loading (DevExpress.SolriNex.Win32.NativeMethods.OleLoadPictureFile,
// OleLoadPictureFile of the Windows OLE automation library, which this machine doesn't have): the picture is the
// image file read into a bitmap, answering the host's picture contract with its kind and size in HIMETRIC units
// (its handle and drawing need 32-bit GDI handles, which Mono doesn't give); and an HFONT's face name and point size.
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

        /// <summary>
        /// The picture keeps the image and answers its kind and size. Its handle and drawing would need the 32-bit
        /// GDI handles of an OLE picture, which Mono's graphics (64-bit native pointers) don't give: those throw.
        /// </summary>
        sealed class BitmapPicture : stdole.IPictureDisp
        {
            const short PICTYPE_BITMAP = 1;
            const float HimetricPerInch = 2540;
            const float DefaultDpi = 96;
            readonly Bitmap _Bitmap;

            public BitmapPicture(Bitmap bitmap)
            {
                _Bitmap = bitmap;
            }

            static int ToHimetric(int pixels, float dpi)
            {
                return (int)Math.Round(pixels * HimetricPerInch / (dpi > 0 ? dpi : DefaultDpi));
            }

            public int Handle { get { throw new NotSupportedException("No 32-bit GDI handle for a picture here."); } }
            public int hPal { get { return 0; } set { } }
            public short Type { get { return PICTYPE_BITMAP; } }
            public int Width { get { return ToHimetric(_Bitmap.Width, _Bitmap.HorizontalResolution); } }
            public int Height { get { return ToHimetric(_Bitmap.Height, _Bitmap.VerticalResolution); } }

            public void Render(int hdc, int x, int y, int cx, int cy, int xSrc, int ySrc, int cxSrc, int cySrc, IntPtr prcWBounds)
            {
                throw new NotSupportedException("No 32-bit GDI device context to draw a picture into here.");
            }
        }
    }
}
