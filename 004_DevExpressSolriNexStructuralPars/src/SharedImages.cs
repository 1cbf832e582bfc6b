/*
 * Loads three 16-pixel icon strips from embedded resources into ImageLists on first use and draws
 * single icons from them onto a Graphics, with optional opacity. Draw uses the selected list,
 * which is the color strip unless UseMonochromeImages has picked the blue one; HighlightDraw
 * always uses the white strip. Both skip an icon whose corner points all lie outside the visible
 * clip, and the private Draw trims invisible columns on the left before it draws.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.UserInterface;

namespace DevExpress.SolriNex.StructuralParser {
	public sealed class SharedImages {
		const string RES_BASE_NAME = "DevExpress.SolriNex.StructuralParser.Images.";
		const string RES_SOURCEMODEL = "SourceModel.png";
		const string RES_SOURCEMODELBLUE = "SourceModelBlue.png";
		const string RES_SOURCEMODELWHITE = "SourceModelWhite.png";
		static ImageList _SelectedImageList;
		static ImageList _SourceModel;
		static ImageList _SourceModelBlue;
		static ImageList _SourceModelWhite;
		SharedImages() {
		}
		static ImageList CreateImageList(string resourceName) {
			ImageList result = new ImageList();
			result.ColorDepth = ColorDepth.Depth32Bit;
			result.ImageSize = new Size(16, 16);
			bool transparentColorSet = false;
            using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(RES_BASE_NAME + resourceName)) {
                using (Image image = Image.FromStream(stream))
                using (Bitmap bitMap = new Bitmap(image)) {
					if (!transparentColorSet) {
						// The transparent color is taken from the top-left pixel of the strip.
						Color value = bitMap.GetPixel(0, 0);
						result.TransparentColor = value;
						transparentColorSet = true;
					}
					// Assumes all images are square 16x16
					int count = bitMap.Width / 16;
					// The width is divided by 16 with truncation, so a 40-pixel strip gives two
					// icons and its last 8 columns are dropped.
					for (int i = 0; i < count; i++) {
						Bitmap newBitMap = bitMap.Clone(new Rectangle(i * 16, 0, 16, 16), bitMap.PixelFormat);
						result.Images.Add(newBitMap);
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Tests only the four corners of the 16x16 square, using x+16 and y+16. An icon counts as
		/// visible when any corner is, so one whose visible part lies strictly between the corners
		/// is not drawn.
		/// </summary>
		static bool IsImageVisible(Graphics graphics, int x, int y) {
			return graphics.IsVisible(x, y) || graphics.IsVisible(x + 16, y + 16) || graphics.IsVisible(x + 16, y) || graphics.IsVisible(x, y + 16);
		}
		static void Draw(Graphics graphics, int x, int y, ImageList imageList, int imageIndex, double opacity) {
			using (Bitmap bitmap = imageList.Images[imageIndex] as Bitmap) {
            int clippedX = 0;
            int clippedWidth = bitmap.Width;
            int clippedHeight = bitmap.Height;

            int newX = x;
            int newY = y;

            int maxX = newX + clippedWidth;
            int maxY = newY + clippedHeight;

			int tempClippedX = clippedX;
			int tempClippedWidth = clippedWidth;

			bool imageVisible = false;
            // Scans rows from the top and counts invisible columns from the left until a visible
            // pixel turns up, resetting the count for any row with none. Example: for an icon at
            // x=10 whose first visible pixel lies at x=14, clippedX becomes 4 and the width 12, so
            // columns 4 to 15 are drawn at x=14.
            for (int y1 = newY; y1 < maxY; y1++) {
                for (int x1 = newX; x1 < maxX; x1++) {
                    if (graphics.IsVisible(x1, y1)) {
						imageVisible = true;
						break;
					}
					tempClippedX++;
					tempClippedWidth--;
                }
				if (imageVisible)
					break;
				tempClippedX = clippedX;
				tempClippedWidth = clippedWidth;
			}
			if (!imageVisible)
				return;
			clippedX = tempClippedX;
			clippedWidth = tempClippedWidth;

			// Only the horizontal offset changes; the image is still drawn at the original y with
			// its full height.
			newX += clippedX;
			// Nothing is drawn when the remaining width is not positive.
			if (clippedWidth <= 0)
				return;
			try {					
				using (Bitmap theImage = bitmap.Clone(new Rectangle(clippedX, 0, clippedWidth, clippedHeight), bitmap.PixelFormat)) {
					// Opacity below 1 goes through GraphicsService.SetImageOpacity; a value of 1
					// or more draws the clone directly.
					if (opacity < 1) {
						using (Image newImage = ParserServices.GraphicsService.SetImageOpacity(theImage, (float)opacity)) {
							graphics.DrawImage(newImage, newX, y);
						}
					} else
						graphics.DrawImage(theImage, newX, y);
				}
			}
			catch (OutOfMemoryException) {
				// A clone failure reported as OutOfMemoryException is logged, and the icon is
				// skipped instead of the exception reaching the caller.
				Log.SendError("Error creating clipped bitmap. X = {0}, Y = {1}, Width = {2}, Height = {3}", clippedX, 0, clippedWidth, clippedHeight);
			}
			}
		}
		/// <summary>
		/// Each lazy property builds its list on first access and returns that same instance
		/// afterwards.
		/// </summary>
		static ImageList SourceModel {
			get {
				if (_SourceModel == null)
					_SourceModel = CreateImageList(RES_SOURCEMODEL);
				return _SourceModel;
			}
		}
		static ImageList SourceModelBlue {
			get {
				if (_SourceModelBlue == null) {
					_SourceModelBlue = CreateImageList(RES_SOURCEMODELBLUE);
				}
				return _SourceModelBlue;
			}
		}
		static ImageList SourceModelWhite {
			get {
				if (_SourceModelWhite == null)
					_SourceModelWhite = CreateImageList(RES_SOURCEMODELWHITE);
				return _SourceModelWhite;
			}
		}
		public static void Draw(Graphics graphics, int x, int y, int imageIndex) {
			Draw(graphics, x, y, imageIndex, 1);
		}
		public static void Draw(Graphics graphics, int x, int y, int imageIndex, double opacity) {
			if (IsImageVisible(graphics, x, y))
				Draw(graphics, x, y, List, imageIndex, opacity);
		}
		public static void HighlightDraw(Graphics graphics, int x, int y, int imageIndex) {
			HighlightDraw(graphics, x, y, imageIndex, 1);
		}
		public static void HighlightDraw(Graphics graphics, int x, int y, int imageIndex, double opacity) {
			if (IsImageVisible(graphics, x, y))
				Draw(graphics, x, y, HighlightList, imageIndex, opacity);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void PrepareImages() {
			_SourceModel = CreateImageList(RES_SOURCEMODEL);
			_SourceModelBlue = CreateImageList(RES_SOURCEMODELBLUE);
			_SourceModelWhite = CreateImageList(RES_SOURCEMODELWHITE);
		}
		public static void UseColorImages() {
			_SelectedImageList = SourceModel;
		}
		public static void UseMonochromeImages() {
			_SelectedImageList = SourceModelBlue;
		}
		public static ImageList List {
			get {
				if (_SelectedImageList == null)
					_SelectedImageList = SourceModel;
				return _SelectedImageList;
			}
		}
		public static ImageList HighlightList {
			get { return SourceModelWhite; }
		}
	}
}
