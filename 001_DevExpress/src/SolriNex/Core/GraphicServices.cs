/*
 * Supplies drawing, measuring and bitmap helpers as the service named Graphics, which registers
 * with ParserServices on startup and unregisters on shutdown. GetBorderPoints finds the leftmost
 * and rightmost columns of a multi-line range, and GetRectangleFromMaxRange turns them into a
 * bounding box. GetBitmapRects and MakeBitmapFromRange capture that box and blank the parts of the
 * first and last lines outside the range. Text is measured through StringRectF. Color filters get
 * their colors through private fields set just before each filter runs.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Drawing;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Collections.Specialized;
using System.Diagnostics;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core {
	public sealed class GraphicServices : Service, IGraphicsService {

		#region Fields

		#endregion

		#region Constructors
		internal GraphicServices() {
		}
		#endregion

		#region ISolriNexService Members
		protected internal override string Name {
			get {
				return "Graphics";
			}
		}
		/// <summary>
		/// Makes this instance available through ParserServices and prepares the shared images;
		/// FinalizeService undoes only the registration.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause) {
			ParserServices.RegisterGraphicsService(this);
			SharedImages.PrepareImages();
		}
		protected internal override void FinalizeService(FinalizeCause cause) {
			ParserServices.UnregisterGraphicstService();
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Color to replace, stored by ReplaceBitmapColor for ReplaceColorHandler to read.
		/// </summary>
		Color _StoredOldColor;
		/// <summary>
		/// Filter callback for GetBitmapMask: the stored transparent color becomes white and every
		/// other color becomes black, which gives a two-color mask.
		/// </summary>
		private void BitmapMaskHandler(Color oldColor, out Color newColor) {
			if (oldColor != _StoredTransparentColor)
				newColor = Color.Black;
			else
				newColor = Color.White;
		}

		/// <summary>
		/// Replacement color, stored by ReplaceBitmapColor together with _StoredOldColor.
		/// </summary>
		Color _StoredNewColor;
		/// <summary>
		/// Filter callback for ReplaceBitmapColor: only colors equal to _StoredOldColor change to
		/// _StoredNewColor, and all others pass through unchanged.
		/// </summary>
		private void ReplaceColorHandler(Color oldColor, out Color newColor) {
			if (oldColor != _StoredOldColor)
				newColor = oldColor;
			else
				newColor = _StoredNewColor;
		}

		/// <summary>
		/// Set by GetBitmapMask before filtering so that BitmapMaskHandler can compare against it.
		/// </summary>
		Color _StoredTransparentColor;

		/// <summary>
		/// Returns the 1-based column of the first non-whitespace character, so "    foo();" with
		/// four leading spaces gives 5. A null view or a line below 1 gives 0.
		/// </summary>
		private int GetLineStartOffset(TextView view, int line) {
			if (view == null || line < 1)
				return 0;
			string lineText = view.TextDocument.GetText(line, 1, line, view.LengthOfLine(line));
			return SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(lineText) + 1;
		}

		/// <summary>
		/// Returns the column just past the last character, which is the line length plus 1, so a
		/// 10-character line gives 11. A null view or a line below 1 gives 0.
		/// </summary>
		private int GetLineEndOffset(TextView view, int line) {
			if (view == null || line < 1)
				return 0;
			return view.LengthOfLine(line) + 1;
		}

		/// <summary>
		/// Returns both bounds of the line from the two helpers above.
		/// </summary>
		private void GetLineOffsets(TextView view, int line, out int startOffset, out int endOffset) {
			string lineText = view.TextDocument.GetText(line, 1, line, view.LengthOfLine(line));
			SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(lineText);
			startOffset = GetLineStartOffset(view, line);
			endOffset = GetLineEndOffset(view, line);
		}

		#endregion

		#region Public Methods
		public void GetBorderPoints(TextView view, SourceRange range, out SourcePoint leftPoint, out SourcePoint rightPoint) {
			leftPoint = range.Start;
			rightPoint = range.End;
			SourceRange workRange = range.LogicalRange;
			// A missing view, an empty range or a single logical line keeps the plain start and
			// end.
			if (view == null || range == SourceRange.Empty || workRange.Height == 1)
				return;
			for (int i = workRange.Start.Line; i <= workRange.End.Line; i++) {
				int startOffset = GetLineStartOffset(view, i);
				int endOffset = GetLineEndOffset(view, i);
				if (i == workRange.Start.Line)
					startOffset = workRange.Start.Offset;
				if (i == workRange.End.Line)
					endOffset = workRange.End.Offset;
				SourcePoint testStartSP = new SourcePoint(i, startOffset);
				SourcePoint testEndSP = new SourcePoint(i, endOffset);
				if (testStartSP.Offset < leftPoint.Offset)
					leftPoint = testStartSP;
				if (testEndSP.Offset > rightPoint.Offset)
					rightPoint = testEndSP;
			}
		}
		/// <summary>
		/// Maps the logical form of the range to a rectangle in the view; a null view or an empty
		/// range gives Rectangle.Empty.
		/// </summary>
		private Rectangle GetRectangleFromRange(TextView view, SourceRange range) {
			if (view == null || range == SourceRange.Empty)
				return Rectangle.Empty;
			SourceRange renewedRange = range.LogicalRange;
			return view.GetRectangleFromSourceRange(renewedRange).ConvertTo<Rectangle>();
		}

		/// <summary>
		/// The picture rectangle is the full bounding box of the range. For multi-line ranges, the
		/// first clear rectangle covers the first line from its first non-whitespace column up to
		/// the range start. The second covers the last line from the range end to its end column.
		/// Each clear rectangle stays empty when the range already reaches that bound.
		/// </summary>
		private void GetBitmapRects(TextView view, SourceRange range, out Rectangle pictureRect, out Rectangle firstClearRect, out Rectangle secondClearRect) {
			pictureRect = Rectangle.Empty;
			firstClearRect = Rectangle.Empty;
			secondClearRect = Rectangle.Empty;
			if (view == null || range == SourceRange.Empty)
				return;
			SourceRange workRange = range.LogicalRange;
			pictureRect = GetRectangleFromMaxRange(view, workRange);
			if (workRange.Height == 1)
				return;
			SourcePoint blockBound = new SourcePoint(workRange.Start.Line, GetLineStartOffset(view, workRange.Start.Line));
			SourcePoint maxBound = new SourcePoint(workRange.End.Line, GetLineEndOffset(view, workRange.End.Line));
			if (blockBound < workRange.Start) {
				SourceRange firstCleanRange = new SourceRange(blockBound, workRange.Start);
				firstClearRect = GetRectangleFromRange(view, firstCleanRange);
			}
			if (workRange.End < maxBound) {
				SourceRange secondCleanRange = new SourceRange(workRange.End, maxBound);
				secondClearRect = GetRectangleFromRange(view, secondCleanRange);
			}
			// Shifting by the picture's top-left corner turns view coordinates into bitmap
			// coordinates. CorrectRectangle cuts off any part left of or above the picture.
			if (firstClearRect != Rectangle.Empty)
				firstClearRect = CorrectRectangle(firstClearRect, pictureRect.Left, pictureRect.Top);
			if (secondClearRect != Rectangle.Empty)
				secondClearRect = CorrectRectangle(secondClearRect, pictureRect.Left, pictureRect.Top);
		}

		private StringFormat GetDefaultStringFormat() {
			StringFormat stringFormat = new StringFormat();
			stringFormat.Alignment = StringAlignment.Near;
			stringFormat.LineAlignment = StringAlignment.Near;
			return stringFormat;
		}

		/// <summary>
		/// Works on a clone, so the caller's image is left as it is. The transparent color is
		/// stored first because BitmapMaskHandler reads it during filtering.
		/// </summary>
		public Bitmap GetBitmapMask(Bitmap image, Color transparentColor) {

			GraphicsUnit pageUnit = GraphicsUnit.Pixel;
			image.GetBounds(ref pageUnit);

			Bitmap maskImage = (Bitmap)image.Clone();
			_StoredTransparentColor = transparentColor;
			GraphicUtilities.FilterColors(maskImage, new GraphicUtilities.ColorFilterHandler(BitmapMaskHandler));
			return maskImage;
		}

		/// <summary>
		/// Copies the given area of the window's device context into a new bitmap of the
		/// rectangle's size with BitBlt. Both device contexts are released in finally before the
		/// Graphics objects are disposed.
		/// </summary>
		public Bitmap GetImageFromWindow(HWND handle, System.Drawing.Rectangle rect) {
			Graphics image = Graphics.FromHwnd(handle);
			Bitmap bitmap = new Bitmap(rect.Width, rect.Height, image);
			Graphics bmpGraphics = Graphics.FromImage(bitmap);
			IntPtr imageDC = image.GetHdc();
			IntPtr bitmapDC = bmpGraphics.GetHdc();
			try {
				NativeMethods.BitBlt((HDC)bitmapDC, 0, 0, bitmap.Width, bitmap.Height, (HDC)imageDC, rect.Left, rect.Top);
			} finally {
				bmpGraphics.ReleaseHdc(bitmapDC);
				image.ReleaseHdc(imageDC);
			}
			bmpGraphics.Dispose();
			image.Dispose();
			return bitmap;
		}

		/// <summary>
		/// Builds the outline of a cubic Bezier, widened by a pen of width radius into a filled
		/// band around the curve. Returns null when all four points coincide, when radius is not
		/// positive, or when adding or widening the curve throws.
		/// </summary>
		public GraphicsPath GetPathForBezierCurve(PointF p1, PointF c1, PointF c2, PointF p2, float radius) {
			Debug.Assert(radius >= 0);
			if (p1 == p2 && c1 == c2 && p1 == c1)
				return null;
			if (radius <= 0)
				return null;
			GraphicsPath path = new GraphicsPath();
			PointF[] points = new PointF[4];
			points[0] = p1;
			points[1] = c1;
			points[2] = c2;
			points[3] = p2;
			try {
				path.AddBeziers(points);
				using (Pen pen = new Pen(Color.Black, radius))
					path.Widen(pen);
			} catch {
				path = null;
			}
			return path;
		}

		public Screen GetScreenAt(Point position) {
			return GetScreenAt(position.X, position.Y);
		}

		/// <summary>
		/// Returns the first screen whose bounds contain the point, or null when no screen does,
		/// such as for a point in a gap between monitors.
		/// </summary>
		public Screen GetScreenAt(int xPos, int yPos) {
			Screen result = null;
			foreach (Screen screen in Screen.AllScreens) {
				if (screen.Bounds.Contains(xPos, yPos)) {
					result = screen;
					break;
				}
			}
			return result;
		}


		/// <summary>
		/// Copies the file's image into a new 24-bit RGB bitmap and disposes the loaded one. GDI+
		/// keeps the file open while a bitmap loaded from it lives, so the copy no longer depends
		/// on the file. Any alpha channel is dropped.
		/// </summary>
		public Bitmap LoadIndependentBitmap(string fileName) {
			Bitmap srcBitmap = new Bitmap(fileName);
			Bitmap result = srcBitmap.Clone(new Rectangle(0, 0, srcBitmap.Width, srcBitmap.Height), PixelFormat.Format24bppRgb);
			srcBitmap.Dispose();
			return result;
		}

		/// <summary>
		/// Changes the image in place. The colors go into fields before filtering because
		/// ReplaceColorHandler has no other way to receive them.
		/// </summary>
		public void ReplaceBitmapColor(Bitmap image, Color oldColor, Color newColor) {
			_StoredOldColor = oldColor;
			_StoredNewColor = newColor;
			GraphicUtilities.FilterColors(image, new GraphicUtilities.ColorFilterHandler(ReplaceColorHandler));
		}

		/// <summary>
		/// Returns true only when at least one pixel differs from the top-left one, so a
		/// single-color image counts as invalid. A null image, or any exception from reading
		/// pixels, gives false. The scan runs column by column and stops at the first differing
		/// pixel.
		/// </summary>
		public bool IsValidBitmap(Bitmap image) {
			if (image == null)
				return false;
			try {
				Color firstPixelColor = image.GetPixel(0, 0);
				int width = image.Width;
				int heigth = image.Height;
				for (int i = 0; i < width; i++) {
					for (int j = 0; j < heigth; j++) {
						Color currentPixelColor = image.GetPixel(i, j);
						if (currentPixelColor != firstPixelColor)
							return true;
					}
				}
				return false;
			} catch {
				return false;
			}
		}

		#region IGraphicsService Members
		/// <summary>
		/// The 99999-pixel layout box keeps ordinary text from wrapping or clipping, and
		/// MeasureTrailingSpaces lets trailing spaces add to the width.
		/// </summary>
		public SizeF MeasureString(System.Drawing.Graphics graphics, string text, System.Drawing.Font font) {
			Rectangle rect = new Rectangle(0, 0, 99999, 99999);
			StringFormat stringFormat = StringFormat.GenericDefault;
			stringFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces;
			return StringRectF(graphics, text, font, rect, stringFormat).Size;
		}

		/// <summary>
		/// Measures one character range that spans the whole text, using a copy of the format so
		/// that setting measurable ranges leaves the caller's format unchanged. Null or empty text
		/// gives a zero-size rectangle at the given origin. The regions and the copied format are
		/// disposed before the bounds are returned.
		/// </summary>
		public RectangleF StringRectF(Graphics graphics, string text, Font font, Rectangle rectangle, StringFormat stringFormat) {
			//This function calculates the bounds of the text that will fit the rectangle
			//without applying clipping.
			RectangleF workRect = new RectangleF(rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height);
			if (text == "" || text == null) {
				workRect.Width = 0;
				workRect.Height = 0;
				return workRect;
			}

			CharacterRange[] characterRanges = new CharacterRange[] {
				new CharacterRange(0, text.Length)
			};
			StringFormat workStringFormat = new StringFormat(stringFormat);
			workStringFormat.SetMeasurableCharacterRanges(characterRanges);
			Region[] drawnRegions = new Region[1];
			drawnRegions = graphics.MeasureCharacterRanges(text, font, workRect, workStringFormat);
			RectangleF bounds = drawnRegions[0].GetBounds(graphics);
			foreach (Region region in drawnRegions)
				region.Dispose();
			workStringFormat.Dispose();
			return bounds;
		}

		/// <summary>
		/// Draws one run of text and then advances the layout. The measured width is added to
		/// textWidth and moved from the rectangle's Width to its X, so the next call draws right
		/// after this run. Empty text changes nothing.
		/// </summary>
		public void DrawText(Graphics graphics, StringFormat stringFormat, string text, Font font, Brush brush, ref int textWidth, ref Rectangle rectangle) {
			if (text == "")
				return;
			graphics.DrawString(text, font, brush, rectangle, stringFormat);
			RectangleF tempRectangle = StringRectF(graphics, text, font, rectangle, stringFormat);
			//I had to decrement the string width since DrawString adds superfluous space between words.
			int stringWidth = (int)Math.Ceiling(tempRectangle.Width - 0.1);
			textWidth += stringWidth;
			rectangle.X += stringWidth;
			rectangle.Width -= stringWidth;
		}

		/// <summary>
		/// Measures inside a 2000-pixel box and rounds the width up to a whole pixel.
		/// </summary>
		public double GetTextWidth(Graphics graphics, Font font, string text) {
			//This function calculates the bounds of the text that will fit the rectangle
			//without applying clipping.
			Rectangle rect = new Rectangle(0, 0, 2000, 2000);
			return Math.Ceiling(StringRectF(graphics, text, font, rect, StringFormat.GenericDefault).Width);
		}

		/// <summary>
		/// Trims spaces and then tabs from both ends of every string and writes the result back
		/// into the collection. Returns the widest truncated width and the sum of the rounded
		/// heights. An empty line is measured as a single space, so it still adds one line of
		/// height. Spaces are trimmed before tabs, so " \t x" becomes " x".
		/// </summary>
		public Size MeasureStringCollection(StringCollection strings, Graphics gr) {
			int maxWidth = 0;
			int totalHeight = 0;
			Font font = SolriNex.VSSettings.Font;
			for (int i = 0; i < strings.Count; i++) {
				strings[i] = strings[i].TrimStart(' ');
				strings[i] = strings[i].TrimEnd(' ');
				strings[i] = strings[i].TrimStart('\t');
				strings[i] = strings[i].TrimEnd('\t');
				SizeF size = gr.MeasureString(strings[i], font);
				if (strings[i].Length == 0)
					size = gr.MeasureString(" ", font);
				if ((int)size.Width > maxWidth)
					maxWidth = (int)size.Width;
				totalHeight += (int)Math.Round(size.Height, 0);
			}
			return new Size(maxWidth, totalHeight);
		}

		public Rectangle GetRectangleFromMaxRange(TextView view, SourceRange range) {
			if (view == null || range == SourceRange.Empty)
				return Rectangle.Empty;
			SourceRange workRange = range.LogicalRange;
			if (workRange.Height == 1)
				return GetRectangleFromRange(view, workRange);
			SourcePoint lp, rp;
			GetBorderPoints(view, range, out lp, out rp);
			Point topLeftPoint = view.GetPoint(lp.Line, lp.Offset);
			Point bottomRightPoint = view.GetPoint(rp.Line, rp.Offset);
			topLeftPoint.Offset(0, (range.Start.Line - lp.Line) * view.LineHeight);
			bottomRightPoint.Offset(0, (range.End.Line - rp.Line + 1) * view.LineHeight);
			return new Rectangle(topLeftPoint, new Size(bottomRightPoint.X - topLeftPoint.X, bottomRightPoint.Y - topLeftPoint.Y));
		}

		/// <summary>
		/// Shortcut that draws no cross lines.
		/// </summary>
		public Bitmap MakeBitmapFromString(string value, Graphics gr, Color textColor, Color fillColor) {
			return MakeBitmapFromString(value, gr, false, textColor, fillColor, textColor, 1);
		}
		/// <summary>
		/// Draws each line from CollectionFromString below the previous one, on a fill-colored
		/// bitmap sized by MeasureStringCollection. That call trims the strings in the collection,
		/// so the drawn lines match the measured ones. With drawCrossLines, each non-empty line
		/// gets a horizontal line through its vertical middle. Returns null for an empty string or
		/// a null Graphics.
		/// </summary>
		public Bitmap MakeBitmapFromString(string value, Graphics gr, bool drawCrossLines, Color textColor, Color fillColor, Color crossLineColor, int crossLineWidth) {
			if (value == string.Empty || gr == null)
				return null;
			Brush textBrush = new SolidBrush(textColor);
			Font font = SolriNex.VSSettings.Font;
			StringFormat stringFormat = GetDefaultStringFormat();
			StringCollection strings = SolriNex.StrUtil.CollectionFromString(value);
			Size size = MeasureStringCollection(strings, gr);
			Bitmap image = new Bitmap(size.Width, size.Height, gr);
			using (Graphics imageGraphics = Graphics.FromImage(image)) {
				imageGraphics.Clear(fillColor);
				int curHeight = 0;
				for (int i = 0; i < strings.Count; i++) {
					SizeF stringSize = gr.MeasureString(strings[i], font);
					if (strings[i].Length == 0)
						stringSize = gr.MeasureString(" ", font);
					int middle = curHeight + (int)(stringSize.Height / 2);
					Point pt = new Point(0, curHeight);
					imageGraphics.DrawString(strings[i], font, textBrush, pt, stringFormat);
					if (drawCrossLines && strings[i].Length > 0)
						using (Pen crossPen = new Pen(crossLineColor, crossLineWidth))
							imageGraphics.DrawLine(crossPen, 0, middle, stringSize.Width, middle);
					// Rounds the same way as MeasureStringCollection, so the lines stay within the
					// measured bitmap height.
					curHeight += (int)Math.Round(stringSize.Height, 0);
				}
			}
			textBrush.Dispose();
			return image;
		}

		/// <summary>
		/// Draws an anti-aliased Bezier from fromPoint to toPoint with an arrow cap at toPoint.
		/// Both control points lie left of fromPoint, so the curve starts out heading left.
		/// Example: from (100,50) to (120,90) with radius 20 gives control points (90,50) and
		/// (80,60). The previous smoothing mode is restored afterwards.
		/// </summary>
		public void DrawArrow(Graphics gr, Point fromPoint, Point toPoint, int arrowRadius, Color color) {
			int deltaY = toPoint.Y - fromPoint.Y;
			Point controlPoint1 = new Point(fromPoint.X, fromPoint.Y);
			controlPoint1.Offset(-arrowRadius / 2, 0);
			Point controlPoint2 = new Point(fromPoint.X, fromPoint.Y);
			controlPoint2.Offset(-arrowRadius, deltaY / 4);
			AdjustableArrowCap arrowCap = new AdjustableArrowCap(3, 4, true);
			Pen pen = new Pen(color, 1);
			pen.CustomEndCap = arrowCap;
			SmoothingMode oldSmoothingMode = gr.SmoothingMode;
			gr.SmoothingMode = SmoothingMode.AntiAlias;
			gr.DrawBezier(pen, fromPoint, controlPoint1, controlPoint2, toPoint);
			gr.SmoothingMode = oldSmoothingMode;
			pen.Dispose();
			arrowCap.Dispose();
		}

		/// <summary>
		/// Captures the range's bounding box from the text view and paints the outside parts of the
		/// first and last lines in the editor background color. It then makes every pixel of that
		/// color transparent. Returns null for a null view or an empty or zero-length range.
		/// Returns a blank 10 by 10 bitmap when the view gives no image or the image cannot be
		/// converted.
		/// </summary>
		public Bitmap MakeBitmapFromRange(TextView view, SourceRange range) {
			if (view == null)
				return null;
			range = range.LogicalRange;
			if (range.Start.IsEmpty || range.End.IsEmpty || range.Start == range.End)
				return null;
			Rectangle pictureRect, firstClearRect, secondClearRect;
			GetBitmapRects(view, range, out pictureRect, out firstClearRect, out secondClearRect);
			Bitmap bitmap = new Bitmap(10, 10);
			DevExpress.ZenmeRix.Platform.Drawing.Rect platformRect = new DevExpress.ZenmeRix.Platform.Drawing.Rect(pictureRect.X, pictureRect.Y, pictureRect.Width, pictureRect.Height);
			DevExpress.ZenmeRix.Platform.Drawing.Image platformImage = view.GetTextViewImage(platformRect);
			if (platformImage == null)
				return bitmap;
			Bitmap tempBitmap = DevExpress.ZenmeRix.Platform.Drawing.Image.ConvertTo<Bitmap>(platformImage);
			if (tempBitmap == null)
				return bitmap;
			bitmap.Dispose();
			bitmap = tempBitmap;
			Color backgroundColor = SolriNex.VSSettings.BackgroundColor;
			Brush clearBrush = new SolidBrush(backgroundColor);
			using (Graphics bitmapGraphics = Graphics.FromImage(bitmap)) {
				if (firstClearRect != Rectangle.Empty)
					bitmapGraphics.FillRectangle(clearBrush, firstClearRect);
				if (secondClearRect != Rectangle.Empty)
					bitmapGraphics.FillRectangle(clearBrush, secondClearRect);
			}
			clearBrush.Dispose();
			bitmap.MakeTransparent(backgroundColor);
			return bitmap;
		}

		public void PaintPlus(Graphics graphics, Pen pen, int segmentLength, PointF centerPt) {
			graphics.DrawLine(pen, centerPt.X - segmentLength, centerPt.Y, centerPt.X + segmentLength, centerPt.Y);
			graphics.DrawLine(pen, centerPt.X, centerPt.Y - segmentLength, centerPt.X, centerPt.Y + segmentLength);
		}

		/// <summary>
		/// Sentinel point with both coordinates set to int.MinValue.
		/// </summary>
		public static readonly Point InvalidPoint = new Point(int.MinValue, int.MinValue);

		/// <summary>
		/// Translates a point into coordinates relative to (left, top).
		/// </summary>
		public Point CorrectPoint(Point correctPoint, int left, int top) {
			int resultX = correctPoint.X - left;
			int resultY = correctPoint.Y - top;
			return new Point(resultX, resultY);
		}

		public Rectangle CorrectRectangle(Rectangle rect, int left, int top) {
			Point startPoint = new Point(left, top);
			return CorrectRectangle(rect, startPoint);
		}
		/// <summary>
		/// Translates the rectangle so that p becomes the origin and cuts off any part left of or
		/// above it. Example: (5, 20, 30, 10) with p = (10, 15) gives X = -5, so the width shrinks
		/// to 25 and the result is (0, 5, 25, 10).
		/// </summary>
		public Rectangle CorrectRectangle(Rectangle rect, Point p) {
			Size workSize = rect.Size;
			int resultX = rect.X - p.X;
			int resultY = rect.Y - p.Y;
			if (resultX < 0) {
				workSize.Width += resultX;
				resultX = 0;
			}
			if (resultY < 0) {
				workSize.Height += resultY;
				resultY = 0;
			}
			Point resultPoint = new Point(resultX, resultY);
			return new Rectangle(resultPoint, workSize);
		}

		/// <summary>
		/// Returns a new bitmap of the same size in which every pixel's alpha is multiplied by
		/// opacity, so 0.5 halves it. The source image is not changed.
		/// </summary>
		public Image SetImageOpacity(Image image, float opacity) {
			//create a Bitmap the size of the image provided  
			Bitmap bmp = new Bitmap(image.Width, image.Height);

			//create a graphics object from the image  
			using (Graphics gfx = Graphics.FromImage(bmp)) {
				//create a color matrix object  
				ColorMatrix matrix = new ColorMatrix();

				//set the opacity  
				matrix.Matrix33 = opacity;

				//create image attributes  
				using (ImageAttributes attributes = new ImageAttributes()) {
					//set the color(opacity) of the image  
					attributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

					//now draw the image  
					gfx.DrawImage(image, new Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
				}
			}
			return bmp;

		}

		#endregion

		#endregion
	}


}
