/*
 * Holds the source rectangle of one key picture inside a single sprite bitmap, which the static
 * constructor loads from an embedded resource. Paint copies that rectangle unscaled onto a
 * Graphics, reading it shifted right by _ShadedOffset when shaded is requested.
 */
using DevExpress.SolriNex.Common;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class KeyImage
    {
        private int _SourceX;
        private int _SourceY;
        public int Width = 35;

        private static Bitmap _AllKeyImages;

        public static int Height = 35;
        public static int SmallKeyWidth = 35;
        public static int ColumnCount = 7;

        /// <summary>
        /// Computed once at type initialization (35 * 7 = 245). Later changes to SmallKeyWidth or
        /// ColumnCount do not update it.
        /// </summary>
        public static int _ShadedOffset = SmallKeyWidth * ColumnCount;

        public KeyImage(int column, int row)
        {
            // Width still holds its initializer value of 35 here, so the three-argument
            // constructor positions by 35-pixel columns before setting its own width.
            _SourceX = column * Width;
            _SourceY = row * Height;
        }
        public KeyImage(int column, int row, int width) :this(column, row)
        {
            Width = width;
        }
        public KeyImage(Point location, int width)
        {
            _SourceX = location.X;
            _SourceY = location.Y;
            Width = width;
        }

        static KeyImage()
        {
            _AllKeyImages = new Bitmap(typeof(KeyImage), "AllKeys35x35.bmp");
        }

        #region Paint()
        internal void Paint(Graphics graphics, int xOffset, int yOffset, bool shaded)
        {
            Rectangle rect = new Rectangle(xOffset, yOffset, Width, Height);
            int shadedOffset = shaded ? _ShadedOffset : 0;
            graphics.DrawImage(_AllKeyImages, rect, _SourceX + shadedOffset, _SourceY, Width, Height, GraphicsUnit.Pixel);
        }
        #endregion
    }
}
