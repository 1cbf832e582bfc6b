/*
 * Shows a code snippet in a borderless hint window above a spot in a text view, with a curved
 * arrow adornment pointing from the window down to that spot. CodePreviewWindowHint puts the code
 * into a docked CodeView, sizes itself from that view's ideal size, then places itself relative to
 * the insertion point. Each time the window moves or is shown, it rebuilds the arrow as a
 * CodeArrowAdornment on the view's adornments host. CodePreviewWindowManager keeps a static set of
 * hints to hide, restore or hit-test together. Contrast blends colours toward grey, and
 * TextPalette holds text and background brushes and shares one default background brush.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.General;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = System.Drawing.Point;
using Color = System.Drawing.Color;
using Size = System.Drawing.Size;
using Rectangle = System.Drawing.Rectangle;

namespace DevExpress.SolriNex.UserControls {
	using SolriNex = DevExpress.SolriNex.Core.SolriNex;
	/// <summary>
	/// Call ShowPreview to open the hint and HidePreview to close it. MakeTransparent and
	/// MakeOpaque are a pair: the first saves opacity, shadow and the arrow flag, and the second
	/// puts them back.
	/// </summary>
	class CodePreviewWindowHint : MessageHintBase {
		/// <summary>
		/// This shifts the window 4 pixels left of the insertion point so its edge sits just before
		/// the caret.
		/// </summary>
		const int INT_HintHorzOffset = -4;

		Color _CodeColor = Color.FromArgb(143, 167, 175);
		Color _HighlightedCodeColor = Color.FromArgb(0, 134, 178);
		string _LanguageID;
		TextView _ActiveView;
		SourcePoint _InsertionPoint;
		/// <summary>
		/// _MoveByHalfLineUp raises both the window and the arrow tip by half a line. _DrawBottom
		/// moves the window down two lines.
		/// </summary>
		bool _MoveByHalfLineUp,
			_DrawBottom;
		ArrayList _PreviewCode;
		Point _LocationPoint;
		/// <summary>
		/// _CanDrawArrow must be true before an arrow adornment is created. _DrawArrow, _HasShadow
		/// and _Opacity only hold the values that MakeTransparent saves. _HasArrow starts true and
		/// turns arrows off completely when cleared.
		/// </summary>
		bool _CanDrawArrow,
			_DrawArrow,
			_HasShadow,
			_HasArrow = true;
		double _Opacity;
		Color _ArrowColor,
			_ShadowColor,
			_WindowBackgroundColor;
		Pen _ArrowPen,
			_ShadowPen;
		const int INT_ArrowRadius = 14;
		System.Drawing.Point[] _ArrowPoints;
		System.Drawing.Rectangle _ArrowBounds;
		System.Windows.Forms.Timer ArrowTimer;
		CodeView CodeView;
		CodeArrowAdornment _ArrowAdornment;


		/// <summary>
		/// This uses the active view and an empty insertion point. The window then falls back to
		/// LocationPoint for placement, and ActivateArrow never draws an arrow.
		/// </summary>
		public CodePreviewWindowHint()
			: base() {
			InitializeHint(SolriNex.TextViews.Active, SourcePoint.Empty, false, false);
		}

		public CodePreviewWindowHint(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp) {
			InitializeHint(view, insertionPoint, moveByHalfLineUp, false);
		}

		public CodePreviewWindowHint(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp, bool drawBottom) {
			InitializeHint(view, insertionPoint, moveByHalfLineUp, drawBottom);
		}

		void InitializeFields(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp, bool drawBottom) {
			_ActiveView = view;
			_InsertionPoint = insertionPoint;
			_MoveByHalfLineUp = moveByHalfLineUp;
			_DrawBottom = drawBottom;
		}

		void InitializeColors() {
			_ArrowColor = Color.FromArgb(84, 122, 180);
			_ShadowColor = Color.FromArgb(44, 0, 0, 0);
			_WindowBackgroundColor = CodeView.BackColor;
		}

		void InitializeTimer() {
			ArrowTimer = new System.Windows.Forms.Timer();
			ArrowTimer.Interval = 10;
			ArrowTimer.Tick += new EventHandler(ArrowTimer_Tick);
			ArrowTimer.Enabled = false;
		}

		void InitializeEvents() {
			VisibleChanged += new EventHandler(CodePreviewWindow_VisibleChanged);
			Closed += new EventHandler(CodePreviewWindow_Closed);
			LocationChanged += new EventHandler(CodePreviewWindow_LocationChanged);
		}

		/// <summary>
		/// CodeView must exist before InitializeColors, because the window background is read from
		/// CodeView.BackColor. PrepareHint runs last so that BackColor takes that colour.
		/// </summary>
		void InitializeHint(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp, bool drawBottom) {
			CodeView = new CodeView();
			CodeView.Dock = DockStyle.Fill;
			CodeView.Parent = this;
			CodeView.ScrollBars = ScrollBars.None;
			CodeView.BorderColor = Color.FromArgb(128, 128, 128);
			this.Controls.Add(CodeView);

			InitializeFields(view, insertionPoint, moveByHalfLineUp, drawBottom);
			InitializeColors();
			InitializeEvents();
			InitializeTimer();

			PrepareHint();
		}

		void PrepareHint() {
			Font = SolriNex.VSSettings.Font;
			Text = String.Empty;
			ShadowSize = 3;
			HasBorder = false;
			HasShadow = CodeEseldavoSettings.DrawShadows;
			BackColor = _WindowBackgroundColor;
		}

		/// <summary>
		/// Each call adds a new adornment and overwrites _ArrowAdornment, so callers remove the old
		/// one first, as RefreshArrow does. The arrow is skipped if arrows are off, the insertion
		/// point is empty, or the window is still at (0,0).
		/// </summary>
		void ActivateArrow() {
			if (_ActiveView == null)
				return;
			if (!_CanDrawArrow || !_HasArrow)
				return;
			if ((_InsertionPoint.IsEmpty) || (Location.IsEmpty))
				return;
			Point CanonicalInsertionPoint = _ActiveView.GetPoint(_InsertionPoint);
			// The arrow starts at the window's screen bottom-left corner, raised by 20 pixels. For
			// a window at (96,252) with height 50, the start is (96,282).
			Point ArrowStart = Location;
			ArrowStart.Offset(0, Height);
			ArrowStart.Offset(0, -20);
			DevExpress.ZenmeRix.Platform.Drawing.Point locationPoint = DevExpress.ZenmeRix.Platform.Drawing.Point.ConvertFrom(ArrowStart);
			DevExpress.ZenmeRix.Platform.Drawing.Point insertionPoint = DevExpress.ZenmeRix.Platform.Drawing.Point.ConvertFrom(_ActiveView.ToScreenPoint(CanonicalInsertionPoint));
			// The tip is 2 pixels left of the insertion point and half a line below it. If the
			// window was raised by half a line, the tip is raised the same amount.
			insertionPoint = insertionPoint.Offset(-2, _ActiveView.LineHeight / 2);
			if (_MoveByHalfLineUp)
				insertionPoint = insertionPoint.Offset(0, -(_ActiveView.LineHeight / 2));
			_ArrowAdornment = new CodeArrowAdornment(_ActiveView, locationPoint, insertionPoint);
			AdornmentsHost host = _ActiveView.GetAdornmentsHost();
			host.AddAdornment(_ArrowAdornment);
		}

		void RemoveArrowAdornment() {
			if (_ActiveView == null || _ArrowAdornment == null)
				return;
			AdornmentsHost host = _ActiveView.GetAdornmentsHost();
			if (host != null) {
				host.RemoveAdornment(_ArrowAdornment);
			}
		}

		void HideArrow() {
			RemoveArrowAdornment();
		}

		void RefreshArrow() {
			HideArrow();
			ActivateArrow();
		}

		Pen GetArrowPen() {
			AdjustableArrowCap ArrowBumper = new AdjustableArrowCap(3, 4, true);
			Pen ArrowPen = new Pen(_ArrowColor, 1);
			ArrowPen.CustomEndCap = ArrowBumper;
			ArrowBumper.Dispose();
			return ArrowPen;
		}

		Pen GetShadowPen() {
			AdjustableArrowCap ArrowBumper = new AdjustableArrowCap(3, 4, true);
			Pen ShadowPen = new Pen(_ShadowColor, 1);
			ShadowPen.CustomEndCap = ArrowBumper;
			ArrowBumper.Dispose();
			return ShadowPen;
		}

		/// <summary>
		/// Returns the bounding box of the points, widened by 2 pixels on every side. For (10,5)
		/// and (3,20), the box has min (3,5) and max (10,20), which gives Rectangle(1,3,11,19).
		/// </summary>
		System.Drawing.Rectangle GetArrowBounds(System.Drawing.Point[] points) {
			int IntMinX = points[0].X;
			int IntMinY = points[0].Y;
			int IntMaxX = points[0].X;
			int IntMaxY = points[0].Y;

			for (int Added = 0; Added < points.Length; Added++) {
				if (points[Added].X < IntMinX) {
					IntMinX = points[Added].X;
				}
				if (points[Added].Y < IntMinY) {
					IntMinY = points[Added].Y;
				}
				if (points[Added].X > IntMaxX) {
					IntMaxX = points[Added].X;
				}
				if (points[Added].Y > IntMaxY) {
					IntMaxY = points[Added].Y;
				}
			}
			return new System.Drawing.Rectangle(IntMinX - 2, IntMinY - 2, IntMaxX - IntMinX + 4, IntMaxY - IntMinY + 4);
		}

		/// <summary>
		/// These are the same start and end as in ActivateArrow, but in the view's client
		/// coordinates. The two Bezier control points are placed 10 pixels left of the start
		/// (14*2/3 in integer maths is 9, minus 1). With Distance 40, MidPointPopup falls 6 pixels
		/// below the start (20-13-1) and MidPointCaret 30 pixels below (20+10).
		/// </summary>
		System.Drawing.Point[] GetArrowPoints(TextView view) {
			_ArrowBounds = Rectangle.Empty;
			if (view == null)
				return null;
			Point LocationClient = Location;
			LocationClient.Offset(0, Height);
			Point StartClient = view.ToClientPoint(LocationClient);
			StartClient.Offset(0, -20);
			Point EndClient = view.GetPoint(_InsertionPoint);
			EndClient.Offset(-2, view.LineHeight / 2);
			if (_MoveByHalfLineUp)
				EndClient.Offset(0, -(view.LineHeight / 2));
			int Distance = EndClient.Y - StartClient.Y;
			Point MidPointCaret = new Point(StartClient.X - INT_ArrowRadius * 2 / 3 - 1, StartClient.Y + ((Distance / 2)) + (Distance / 4));
			Point MidPointPopup = new Point(StartClient.X - INT_ArrowRadius * 2 / 3 - 1, StartClient.Y + ((Distance / 2)) - (Distance / 3) - 1);
			return new Point[] { StartClient, MidPointPopup, MidPointCaret, EndClient };
		}

		/// <summary>
		/// Any previous pens are disposed before new ones are made. Setting _CanDrawArrow here is
		/// what allows later calls to ActivateArrow to add the adornment.
		/// </summary>
		void InitializeArrow() {
			if (_HasArrow) {
				if (_ArrowPen != null)
					_ArrowPen.Dispose();
				if (_ShadowPen != null)
					_ShadowPen.Dispose();
				_ArrowPen = GetArrowPen();
				_ShadowPen = GetShadowPen();
				_ArrowPoints = GetArrowPoints(_ActiveView);
				_ArrowBounds = GetArrowBounds(_ArrowPoints);
				_CanDrawArrow = true;
			}
		}

		/// <summary>
		/// Size must already be set, because the window's height sets how far up it goes. Take an
		/// insertion point at screen (100,300), height 50 and line height 16: the result is
		/// (96,252), or (96,284) when _DrawBottom is set. A negative X is clamped to 0.
		/// </summary>
		Point GetBestLocation() {
			if (!_InsertionPoint.IsEmpty) {
				Point CanonicalInsertionPoint = _ActiveView.GetPoint(_InsertionPoint);
				Point ClientPoint = _ActiveView.ToScreenPoint(CanonicalInsertionPoint);
				ClientPoint.Offset(INT_HintHorzOffset, -Size.Height + 2);
				if (_MoveByHalfLineUp)
					ClientPoint.Offset(0, -_ActiveView.LineHeight / 2);
				if (_DrawBottom)
					ClientPoint.Offset(0, _ActiveView.LineHeight * 2);
				if (ClientPoint.X < 0)
					ClientPoint.X = 0;
				return ClientPoint;
			}
			return _LocationPoint;
		}

		/// <summary>
		/// Joins the Text of every PreviewCode item in order, with no separator. Items of any other
		/// type are skipped, and a null or empty list gives an empty string.
		/// </summary>
		string GetFullPreviewText() {
			string FullPreviewText = String.Empty;
			if (_PreviewCode == null || _PreviewCode.Count == 0)
				return FullPreviewText;
			for (int index = 0; index < _PreviewCode.Count; index++) {
				PreviewCode ACode = _PreviewCode[index] as PreviewCode;
				if (ACode != null)
					FullPreviewText += ACode.Text;
			}
			return FullPreviewText;
		}

		/// <summary>
		/// As a side effect, this loads the text into CodeView with the current language, then
		/// measures it.
		/// </summary>
		public Size GetWindowSize() {
			string s = GetFullPreviewText();
			CodeView.ShowCode(s, _LanguageID);
			return CodeView.GetIdealSize();
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void CalculateBounds() {
			Size = GetWindowSize();
			Location = GetBestLocation();
		}

		/// <summary>
		/// Sets the size before the location, because GetBestLocation reads Size.Height. If the
		/// computed bounds don't overlap the view's screen bounds, nothing is shown and no arrow is
		/// prepared.
		/// </summary>
		public void ShowPreview() {
			if (_ActiveView == null)
				return;
			this.Size = GetWindowSize();
			this.Location = GetBestLocation();

			Rectangle ownerRectangle = _ActiveView.ScreenBounds;
			Rectangle messageRectangle = this.Bounds;
			if (!ownerRectangle.IntersectsWith(messageRectangle))
				return;
			InitializeArrow();
			if (!this.Visible)
				base.Show();
		}

		/// <summary>
		/// Invalidates the view so that it repaints the area where the removed arrow was.
		/// </summary>
		public void HidePreview() {
			HideArrow();
			if (_ActiveView != null)
				_ActiveView.Invalidate();
			if (this.Visible)
				base.Hide();
		}

		/// <summary>
		/// The restored values come from MakeTransparent. Before that is first called, _Opacity is
		/// still 0, so the window would be made fully transparent.
		/// </summary>
		public void MakeOpaque() {
			Opacity = _Opacity;
			HasShadow = _HasShadow;
			_CanDrawArrow = _DrawArrow;
			if (!_CanDrawArrow) {
				RemoveArrowAdornment();
			}
		}

		public void MakeTransparent() {
			_DrawArrow = _CanDrawArrow;
			_HasShadow = HasShadow;
			_Opacity = Opacity;
			Opacity = 0;
			HasShadow = false;
			_CanDrawArrow = false;
			RemoveArrowAdornment();
		}

		protected override void OnPaint(PaintEventArgs ea) {
			base.OnPaint(ea);
		}

		#region Properties
		public ArrayList PreviewCode {
			// Copies the elements into a new list, so later changes to the caller's list do not
			// reach the hint. A null value keeps the previous list.
			set {
				if (value == null)
					return;
				_PreviewCode = new ArrayList();
				for (int i = 0; i < value.Count; i++) {
					_PreviewCode.Add(value[i]);
				}
			}
		}
		public SourcePoint InsertionPoint {
			get { return _InsertionPoint; }
			set { _InsertionPoint = value; }
		}
		public Point LocationPoint {
			get { return _LocationPoint; }
			set { _LocationPoint = value; }
		}
		public string LanguageID {
			set {
				_LanguageID = value;
			}
		}
		public Color CodeColor {
			set {
				_CodeColor = value;
			}
		}
		public Color HighlightedCodeColor {
			set {
				_HighlightedCodeColor = value;
			}
		}
		public bool CanDrawArrow {
			set { _CanDrawArrow = value; }
		}
		public bool HasArrow {
			set { _HasArrow = value; }
		}
		#endregion
		#region Events
		void CodePreviewWindow_VisibleChanged(object sender, EventArgs e) {
			RefreshArrow();
		}

		void CodePreviewWindow_Closed(object sender, EventArgs e) {
			HideArrow();
		}
		/// <summary>
		/// Restarts the 10 ms timer on every move. During a drag, the arrow is rebuilt only once
		/// the window has stopped moving for one interval.
		/// </summary>
		void CodePreviewWindow_LocationChanged(object sender, EventArgs e) {
			ArrowTimer.Enabled = false;
			ArrowTimer.Start();
		}

		/// <summary>
		/// Disabling the timer first makes it fire only once per restart. Exceptions are logged
		/// rather than thrown, because they would surface from a UI timer tick.
		/// </summary>
		void ArrowTimer_Tick(object sender, EventArgs e) {
			try {
				ArrowTimer.Enabled = false;
				if (this.Visible)
					RefreshArrow();
			}
			catch (Exception ex) {
				Log.SendException(ex);
			}
		}

		#endregion
	}

	/// <summary>
	/// The private constructor keeps the class static-only. All members work on one shared
	/// collection of hints.
	/// </summary>
	public sealed class CodePreviewWindowManager {
		static CodePreviewWindowHintCollection _Windows = new CodePreviewWindowHintCollection();
		CodePreviewWindowManager() {
		}
		internal static void AddWindow(CodePreviewWindowHint win) {
			if (_Windows != null)
				_Windows.Add(win);
		}

		internal static void RemoveWindow(CodePreviewWindowHint win) {
			if (_Windows.Contains(win))
				_Windows.Remove(win);
		}
		/// <summary>
		/// Each window saves its state before it is hidden, so that MakeOpaque can restore opacity,
		/// shadow and arrow before it shows the window again.
		/// </summary>
		public static void MakeTransparent() {
			if (_Windows == null)
				return;
			foreach (CodePreviewWindowHint win in _Windows) {
				win.MakeTransparent();
				win.Hide();
			}
		}
		public static void MakeOpaque() {
			if (_Windows == null)
				return;
			foreach (CodePreviewWindowHint win in _Windows) {
				win.MakeOpaque();
				win.Show();
			}
		}
		/// <summary>
		/// An empty rectangle never counts as overlapping. The method returns on the first window
		/// whose bounds overlap.
		/// </summary>
		public static bool IntersectsWith(Rectangle rect) {
			if (rect.IsEmpty)
				return false;
			foreach (CodePreviewWindowHint win in _Windows) {
				if (win.Bounds.IntersectsWith(rect))
					return true;
			}
			return false;
		}

		/// <summary>
		/// The bounds are read lazily, as the caller enumerates, so they reflect where the windows
		/// are at that moment.
		/// </summary>
		public static IEnumerable<Rectangle> CodePreviewWindowBounds {
			get {
				if (_Windows == null)
					yield break;
				foreach (CodePreviewWindowHint win in _Windows) {
					yield return win.Bounds;
				}
			}
		}
	}

	/// <summary>
	/// Draws a curved arrow with a shadow from a start point to an end point. The direction and
	/// length are fixed when the adornment is constructed, and Render replays them from wherever
	/// the adornment sits.
	/// </summary>
	public class CodeArrowAdornment : ViewPortAdornment {
		const int INT_ArrowRadius = 14;
		DevExpress.ZenmeRix.Platform.Drawing.Color _ArrowColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(84, 122, 180),
			_ShadowColor = DevExpress.ZenmeRix.Platform.Drawing.Color.FromArgb(44, 0, 0, 0);
		DevExpress.ZenmeRix.Platform.Drawing.Size _ArrowSize;
		enum HorizontalPosition {
			Left,
			Right
		}
		enum VerticalPosition {
			Bottom,
			Top
		}
		HorizontalPosition _InsertionPointHorPosition;
		VerticalPosition _InsertionPointVerticalPosition;

		public CodeArrowAdornment(TextView textView, DevExpress.ZenmeRix.Platform.Drawing.Point locationPoint, DevExpress.ZenmeRix.Platform.Drawing.Point insertionPoint)
			: base(textView, locationPoint, true) {
			//calculate postion of inserition point
			double locationX = locationPoint.X.Value;
			double locationY = locationPoint.Y.Value;
			double insertionX = insertionPoint.X.Value;
			double insertionY = insertionPoint.Y.Value;

			// The position is recorded relative to the start: Right/Bottom when the insertion
			// point is at or beyond it on that axis. For a start at (200,400) and an insertion
			// point at (250,300), the result is Right and Top.
			if (locationX <= insertionX)
				_InsertionPointHorPosition = HorizontalPosition.Right;
			else
				_InsertionPointHorPosition = HorizontalPosition.Left;
			if (locationY <= insertionY)
				_InsertionPointVerticalPosition = VerticalPosition.Bottom;
			else
				_InsertionPointVerticalPosition = VerticalPosition.Top;
			System.Drawing.Point startPoint = textView.ToClientPoint(new System.Drawing.Point((int)locationX, (int)locationY));
			System.Drawing.Point endPoint = textView.ToClientPoint(new System.Drawing.Point((int)insertionX, (int)insertionY));
			// The size is the absolute offset between the two points in client coordinates. The
			// sign is kept separately in the two position fields.
			_ArrowSize = new DevExpress.ZenmeRix.Platform.Drawing.Size((double)Math.Abs(startPoint.X - endPoint.X), (double)Math.Abs(startPoint.Y - endPoint.Y));
		}

		/// <summary>
		/// Rebuilds the end point by adding or subtracting the stored size on each axis, according
		/// to the recorded direction. With size (50,100), Right and Top, the end is start +
		/// (50,-100).
		/// </summary>
		DevExpress.ZenmeRix.Platform.Drawing.Point CalculateEndPoint(DevExpress.ZenmeRix.Platform.Drawing.Point startPoint) {
			DevExpress.ZenmeRix.Platform.Drawing.Coordinate x = Coordinate.Zero, y = Coordinate.Zero;
			if (_InsertionPointHorPosition == HorizontalPosition.Right) {
				x = (double)startPoint.X + (double)_ArrowSize.Width;
			}
			else {
				x = (double)startPoint.X - (double)_ArrowSize.Width;
			}
			if (_InsertionPointVerticalPosition == VerticalPosition.Bottom) {
				y = (double)startPoint.Y + (double)_ArrowSize.Height;
			}
			else {
				y = (double)startPoint.Y - (double)_ArrowSize.Height;
			}
			return new DevExpress.ZenmeRix.Platform.Drawing.Point(x, y);
		}

		/// <summary>
		/// Both control points sit about 10.33 pixels left of the start (14*2/3.0 - 1). They are
		/// h/6-1 and 3h/4 below it, where h is the arrow's height. For h = 60, that is 9 and 45
		/// pixels down.
		/// </summary>
		DevExpress.ZenmeRix.Platform.Drawing.Point[] GetArrowPoints(DevExpress.ZenmeRix.Platform.Drawing.Point startPoint) {
			double CanonicalLineHeight = (double)_ArrowSize.Height;
			DevExpress.ZenmeRix.Platform.Drawing.Point endPoint = CalculateEndPoint(startPoint);
			DevExpress.ZenmeRix.Platform.Drawing.Point MidPointCaret = new DevExpress.ZenmeRix.Platform.Drawing.Point((double)startPoint.X - INT_ArrowRadius * 2 / 3.0 - 1, (double)startPoint.Y + ((CanonicalLineHeight / 2)) - (CanonicalLineHeight / 3) - 1);
			DevExpress.ZenmeRix.Platform.Drawing.Point MidPointPopup = new DevExpress.ZenmeRix.Platform.Drawing.Point((double)startPoint.X - INT_ArrowRadius * 2 / 3.0 - 1, (double)startPoint.Y + ((CanonicalLineHeight / 2)) + (CanonicalLineHeight / 4));
			DevExpress.ZenmeRix.Platform.Drawing.Point[] result = new DevExpress.ZenmeRix.Platform.Drawing.Point[] { startPoint, MidPointCaret, MidPointPopup, endPoint };
			return result;
		}

		/// <summary>
		/// Needs exactly four points for one cubic Bezier segment. The shadow copy moves the start
		/// by (2,1) and the other points 1 pixel right, leaving the original array untouched.
		/// </summary>
		void DrawShadow(IDrawingSurface context, DevExpress.ZenmeRix.Platform.Drawing.Point[] points) {
			if (points.Length != 4)
				return;
			DevExpress.ZenmeRix.Platform.Drawing.Point[] shadowPoints = new DevExpress.ZenmeRix.Platform.Drawing.Point[4];
			Array.Copy(points, shadowPoints, points.Length);
			shadowPoints[0] = shadowPoints[0].Offset(2, 1);
			shadowPoints[1] = shadowPoints[1].Offset(1, 0);
			shadowPoints[2] = shadowPoints[2].Offset(1, 0);
			shadowPoints[3] = shadowPoints[3].Offset(1, 0);
			context.DrawBezierLineWithArrowCap(_ShadowColor, shadowPoints);
		}
		void DrawArrow(IDrawingSurface context, DevExpress.ZenmeRix.Platform.Drawing.Point[] arrowPoints) {
			if (arrowPoints.Length != 4)
				return;
			context.DrawBezierLineWithArrowCap(_ArrowColor, arrowPoints);
		}

		/// <summary>
		/// The shadow is drawn before the arrow so that the arrow is painted over it.
		/// </summary>
		public override void Render(IDrawingSurface context) {
			ElementFrameGeometry elementGeometry = CalculateGeometry();
			elementGeometry = elementGeometry.ToLocation();

			DevExpress.ZenmeRix.Platform.Drawing.Point[] points = GetArrowPoints(elementGeometry.StartPoint);
			DrawShadow(context, points);
			DrawArrow(context, points);
		}
}

/// <summary>
/// Lowers a colour's contrast by blending it with mid-grey (128,128,128) using a percentage from
/// the settings. Overloads without an opacity return a fully opaque colour.
/// </summary>
public class Contrast {
		public static Color Lower(Color color) {
			int opacity = 255;
			return Lower(color, opacity);
		}

		public static Color Lower(Color color, int opacity) {
			return Lower(color, opacity, CodeEseldavoSettings.LowContrastBlendPercent);
		}

		public static Color Lower(Color color, int opacity, byte percentOfOriginalColor) {
			Color LowerContrastColor = SolriNex.Color.Blend(color, Color.FromArgb(128, 128, 128), percentOfOriginalColor);
			return Color.FromArgb(opacity, LowerContrastColor);
		}

		public static Color EvenLower(Color color) {
			int opacity = 255;
			return EvenLower(color, opacity);
		}

		public static Color EvenLower(Color color, int opacity) {
			return Lower(color, opacity, CodeEseldavoSettings.EvenLowerContrastBlendPercent);
		}

	}

	/// <summary>
	/// Represents a set of font and color settings.
	/// </summary>
	public struct TextPalette {
		/// <summary>
		/// A palette whose background equals the default never uses its own background brush. It
		/// always reads the shared DefaultBackBrush instead.
		/// </summary>
		Color _ForegroundColor;
		Color _BackgroundColor;
		bool _UsesBackgroundColor;
		bool _IsBold;
		CodeBrush _TextBrush;
		CodeBrush _BackBrush;

		public TextPalette(FontAndColorSetting fontAndColorSetting) {
			// A null setting gives system window text on a system window background, not bold.
			if (null == fontAndColorSetting) {
				_ForegroundColor = SystemColors.WindowText;
				_BackgroundColor = SystemColors.Window;
				_IsBold = false;
			}
			else {
				_ForegroundColor = fontAndColorSetting.ForegroundColor;
				_BackgroundColor = fontAndColorSetting.BackgroundColor;
				_IsBold = fontAndColorSetting.IsBold;
			}

			_TextBrush = new CodeBrush(_ForegroundColor);

			// Before SolriNex is initialized, VSSettings cannot be read, so only the system window
			// colour counts as the default background.
			if (SolriNex.Initialized)
				_UsesBackgroundColor = _BackgroundColor == SolriNex.VSSettings.BackgroundColor || _BackgroundColor == SystemColors.Window;
			else
				_UsesBackgroundColor = _BackgroundColor == SystemColors.Window;

			// A matching default background shares the static brush. Any other colour gets a brush
			// of its own.
			if (_UsesBackgroundColor)
				_BackBrush = DefaultBackBrush;
			else
				_BackBrush = new CodeBrush(_BackgroundColor);
		}

		// Helper method
		static void DisposeBrush(ref Brush brush) {
			if (null == brush) return;
			brush.Dispose();
			brush = null;
		}

		static void DisposeBrush(ref CodeBrush codeBrush) {
			if (null == codeBrush) return;
			codeBrush.Dispose();
			codeBrush = null;
		}

		/// <summary>
		/// Shared by every palette and created lazily. After InvalidateSharedBrushes disposes it,
		/// palettes that use the default background read the fresh default through BackBrush.
		/// A null _BackBrush is also refilled with it.
		/// </summary>
		static CodeBrush _DefaultBackBrush;

		/// <summary>
		/// Disposes the shared brush and clears it. The next read of DefaultBackBrush creates a new
		/// one from the current background colour.
		/// </summary>
		public static void InvalidateSharedBrushes() {
			DisposeBrush(ref _DefaultBackBrush);
		}

		/// <summary>
		/// Default-background palettes look up the shared brush each time, so they pick up the
		/// replacement made after InvalidateSharedBrushes. The value stored at construction is not
		/// used for them.
		/// </summary>
		public CodeBrush BackBrush {
			get {
				if (_UsesBackgroundColor)
					return DefaultBackBrush;
				if (null == _BackBrush)
					_BackBrush = DefaultBackBrush;
				return _BackBrush;
			}
		}

		public bool IsBold { get { return _IsBold; } }

		public CodeBrush TextBrush { get { return _TextBrush; } }

		public bool UsesBackgroundColor { get { return _UsesBackgroundColor; } }

		/// <summary>
		/// The colour is fixed when the brush is first created: the settings background once
		/// SolriNex is initialized, otherwise the system window colour. It changes only after
		/// InvalidateSharedBrushes.
		/// </summary>
		public static CodeBrush DefaultBackBrush {
			get {
				if (null == _DefaultBackBrush) {
					if (SolriNex.Initialized)
						_DefaultBackBrush = new CodeBrush(SolriNex.VSSettings.BackgroundColor);
					else
						_DefaultBackBrush = new CodeBrush(SystemColors.Window);
				}
				return _DefaultBackBrush;
			}
		}
	}
}
