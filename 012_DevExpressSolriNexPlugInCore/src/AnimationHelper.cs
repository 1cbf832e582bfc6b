/*
 * Paints short GDI animations directly over a window by drawing onto a copy of a saved background
 * and copying the result to the screen. GdiAnimationFrame.Start clips the requested rectangle to
 * the window's client area, captures that area as a background bitmap and enables a 20 ms WinForms
 * timer. On each tick, DoPaint copies the background and derives PercentRemaining from elapsed
 * time minus paused time. It then raises DrawCell so handlers paint the frame, and copies the
 * chosen rectangles to the window. GdiMovingAnimation limits each copy to the union of the
 * previous and current drawing, and GdiAnimatedArrow moves an arrow in a straight line at a fixed
 * speed.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.PlugInCore
{
	/// <summary>
	/// Lifecycle is Start, then timer ticks, then Stop; Stop runs on completion, when a DrawCell
	/// handler sets StopAnimation, or when called directly, and it releases the window graphics and
	/// background bitmap.
	/// </summary>
	public class GdiAnimationFrame : Component, ISupportInitialize
	{
		public delegate void AnimationFrameEventHandler(GdiAnimationFrame animationFrame);
		public delegate void DrawCellEventHandler(GdiAnimationFrame animationFrame, DrawCellEventArgs ea);
		public delegate void ProgressEventHandler(GdiAnimationFrame animationFrame, float percentRemaining);
		/// <summary>
		/// Floor applied by the Duration setter, so a value set through it is never zero or
		/// negative.
		/// </summary>
		protected const int INT_MinDuration = 1;
		public GdiAnimationFrame(IContainer container)
		{
			/// Required for Windows.Forms Class Composition Designer support
			container.Add(this);
			InitializeComponent();
		}
		public GdiAnimationFrame()
		{
			//This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		#region Component Designer generated code
		private System.Windows.Forms.Timer _Timer; //Will be destroyed by Container; see InitializeComponent
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		/// <summary>
		/// Animation length in milliseconds; AnimationComplete ends the animation once unpaused
		/// elapsed time reaches it.
		/// </summary>
		private int _Duration = 700;
		private bool _Pause;

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			_Timer = new System.Windows.Forms.Timer(components);
			_Timer.Interval = 20;
			_Timer.Tick += new System.EventHandler(Tick);
			_DrawCellEventArgs = new DrawCellEventArgs();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool aDisposing)
		{
			if (aDisposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(aDisposing);
		}
		#endregion

		/// <summary>
		/// Empty means no target window; Start returns early and Tick skips painting while it is
		/// empty.
		/// </summary>
		protected DevExpress.SolriNex.Win32.HWND _Handle = DevExpress.SolriNex.Win32.HWND.Empty;
		/// <summary>
		/// Same size as _CroppedRectangle but at origin (0,0), so it addresses pixels of the
		/// background and work bitmaps rather than window coordinates.
		/// </summary>
		protected Rectangle _DoubleBufferRect;
		protected DrawCellEventArgs _DrawCellEventArgs;
		protected double _TimeSpentAnimating;
		/// <summary>
		/// Runs from 1 at the start toward 0 at the end; it is updated only while not paused.
		/// </summary>
		protected float _PercentRemaining;
		protected Rectangle _TargetFrame;

		protected int TargetFrameX { get { return _TargetFrame.X; } }
		protected int TargetFrameY { get { return _TargetFrame.Y; } }

		protected Point _Center;
		/// <summary>
		/// Set by EraseArea and cleared by GdiMovingAnimation.CalculateAffectedArea, so one erased
		/// area is merged into the next copy only once.
		/// </summary>
		protected Rectangle _LastErasedArea = Rectangle.Empty;

		protected Bitmap _BackgroundImage;
		protected bool _Active;
		protected DateTime _TimeLocatorStarted;
		protected double _TimeSpentPaused;
		protected DateTime _TimePaused;
		protected DateTime _TimeResumed;

		protected Graphics _TargetGraphics;
		protected Graphics _WorkGraphics;
		/// <summary>
		/// Target rectangle with its right and bottom edges clipped to the client area's width and
		/// height, in window coordinates.
		/// </summary>
		protected Rectangle _CroppedRectangle;

		public virtual void BeginInit(){}
		public virtual void EndInit(){}

		public virtual void Start(DevExpress.SolriNex.Win32.HWND handle, Rectangle rectangle)
		{
			_Handle = handle;
			if (_Handle == DevExpress.SolriNex.Win32.HWND.Empty)
				return;

			// int.MinValue in either coordinate is treated as 0.
			if (rectangle.X == int.MinValue)
				rectangle.X = 0;
			if (rectangle.Y == int.MinValue)
				rectangle.Y = 0;

			_TimeSpentPaused = 0;
			_TargetFrame = rectangle;
			_Center = new Point(rectangle.X + rectangle.Width / 2, rectangle.Y + rectangle.Height / 2);
			_CroppedRectangle = rectangle;

			Rectangle bounds = (Rectangle)_Handle.ClientRect;
			int maxRight = bounds.Width;
			int maxBottom = bounds.Height;
			// Example: client width 300 and a rectangle at X=250 with width 100 gives Right 350,
			// so the width becomes 300 - 250 = 50.
			if (_CroppedRectangle.Right > maxRight)
				_CroppedRectangle.Width = maxRight - _CroppedRectangle.X;
			if (_CroppedRectangle.Bottom > maxBottom)
				_CroppedRectangle.Height = maxBottom - _CroppedRectangle.Y;
			// A fully clipped rectangle leaves the animation inactive: no background is captured
			// and the timer stays off.
			if (_CroppedRectangle.Width <= 0 || _CroppedRectangle.Height <= 0)
				return;

			if (_TargetGraphics != null)
				_TargetGraphics.Dispose();
			_TargetGraphics = Graphics.FromHwnd((IntPtr)_Handle);
			_DoubleBufferRect = new Rectangle(new Point(0, 0), _CroppedRectangle.Size);

			// Redraws the window before capture, so the saved background shows the window's own
			// content.
			RefreshTarget();
			if (_BackgroundImage != null)
				_BackgroundImage.Dispose();
			_BackgroundImage = DevExpress.SolriNex.Core.SolriNex.Graphics.GetImageFromWindow(_Handle, _CroppedRectangle);
			_Active = true;
			OnStarting();
			// Timestamp is taken after Starting handlers run, so their time does not count toward
			// Duration.
			_TimeLocatorStarted = DateTime.Now;
			// Equal pause and resume times mean there is no pending pause interval for
			// AnimationComplete to add.
			_TimePaused = _TimeResumed = _TimeLocatorStarted;
			_Timer.Enabled = true;
			_Pause = false;
		}

		/// <summary>
		/// The timer keeps ticking while paused; AnimationComplete simply stops advancing
		/// PercentRemaining.
		/// </summary>
		public void Pause()
		{
			if (IsActive && !_Pause)
			{
				_Pause = true;
				_TimePaused = DateTime.Now;
			}
		}

		/// <summary>
		/// Only the resume time is recorded here; the paused interval is added to _TimeSpentPaused
		/// on the next unpaused tick.
		/// </summary>
		public void Resume()
		{
			if (_Pause)
			{
				_Pause = false;
				_TimeResumed = DateTime.Now;
			}
		}

		/// <summary>
		/// The timer is disabled first, and RefreshTarget runs while _Handle is still set so the
		/// window repaints over the last frame.
		/// </summary>
		public virtual void Stop()
		{
			if (_Active)
			{
				_Pause = false;
				_Active = false;
				_Timer.Enabled = false;
				RefreshTarget();
				_Handle = DevExpress.SolriNex.Win32.HWND.Empty;
				_TargetGraphics.Dispose();
				_TargetGraphics = null;
				_BackgroundImage.Dispose();
				_BackgroundImage = null;
				OnStopping();
			}
		}

		[Description("Occurs before animation commences.")]
		public event AnimationFrameEventHandler Starting;
		[Description("Occurs when animation completes or is interrupted.")]
		public event AnimationFrameEventHandler Stopping;
		[Description("Occurs for each frame of animation. Use the PercentRemaining property of the AnimationFrame to determine what to draw.")]
		public event DrawCellEventHandler DrawCell;
		[Description("Occurs when painting occurs entirely outside the TargetRectangle and the client rectangle of the window we are animating in.")]
		public event AnimationFrameEventHandler DrawOutOfBounds;
		[Description("Occurs for each frame of animation when the PecentRemaining property is changed.")]
		public event ProgressEventHandler Progress;

		protected virtual void OnStarting()
		{
			if(Starting != null)
				Starting(this);
		}

		protected virtual void OnStopping()
		{
			if(Stopping != null)
				Stopping(this);
		}

		/// <summary>
		/// Returns false only when a handler sets StopAnimation; with no handlers the animation
		/// continues.
		/// </summary>
		protected virtual bool OnDrawCell(Graphics aGraphics)
		{
			if(DrawCell != null)
			{
				DrawCell(this, _DrawCellEventArgs);
				return !_DrawCellEventArgs.StopAnimation;
			}
			return true;
		}

		protected virtual void OnDrawOutOfBounds()
		{
			if(DrawOutOfBounds != null)
				DrawOutOfBounds(this);
		}

		protected virtual void OnProgress()
		{
			if(Progress != null)
				Progress(this, PercentRemaining);
		}

		public bool RectangleIsEmpty(Rectangle rectangle)
		{
			return rectangle.Width == 0 || rectangle.Height == 0;
		}

		protected virtual void RefreshTarget()
		{
			NativeMethods.RedrawWindow(_Handle, (RECT)_TargetFrame, RedrawWindowFlags.Invalidate | RedrawWindowFlags.UpdateNow);
		}

		/// <summary>
		/// Example: Duration 700, 1000 ms since start and 400 ms paused gives 600 ms animating, so
		/// PercentRemaining is (700 - 600) / 700, about 0.14. A hidden or cleared window ends the
		/// animation.
		/// </summary>
		protected virtual bool AnimationComplete()
		{
			if (_Handle.IsEmpty || !_Handle.IsVisible)
				return true;
			if (!IsPaused)
			{
				// After this interval is added, _TimePaused is set equal to _TimeResumed, so later
				// ticks add zero until the next pause.
				TimeSpan timeSpentPausedRecently = (_TimeResumed - _TimePaused);
				_TimeSpentPaused += timeSpentPausedRecently.TotalMilliseconds;
				_TimePaused = _TimeResumed;
				TimeSpan timeSpentFromSart = (DateTime.Now - _TimeLocatorStarted);
				// Elapsed time subtracts the running total of all pauses, kept in _TimeSpentPaused.
				_TimeSpentAnimating = timeSpentFromSart.TotalMilliseconds - _TimeSpentPaused;
				if (_TimeSpentAnimating >= _Duration)
					return true;
				if (_Duration == 0)
					return true;
				_PercentRemaining = (float)(_Duration - _TimeSpentAnimating) / _Duration;
			}
			// Raised on every unfinished tick, including paused ones, with the last computed
			// PercentRemaining.
			OnProgress();
			return false;
		}

		/// <summary>
		/// Converts window coordinates to bitmap coordinates; example: target at (100,50) maps
		/// (110,60,5,5) to (10,10,5,5).
		/// </summary>
		protected Rectangle NewRectangleRelativeToTarget(Rectangle rect)
		{
			Rectangle result = new Rectangle(rect.Location, rect.Size);
			result.Offset(-_TargetFrame.X, -_TargetFrame.Y);
			return result;
		}

		/// <summary>
		/// Expects bitmap coordinates and a live _WorkGraphics, which exists only during DoPaint;
		/// it restores the saved background pixels over the area in the work bitmap.
		/// </summary>
		protected void EraseArea(Rectangle area)
		{
			// Clipping to the bitmap bounds keeps the Clone in GetBackgroundImage within the
			// buffer rectangle.
			area = Rectangle.Intersect(area, _DoubleBufferRect);
			_LastErasedArea = area;
			if (RectangleIsEmpty(area))
				return;
			Rectangle workRect = new Rectangle(0, 0, area.Width, area.Height);
			using (Bitmap bitmap = GetBackgroundImage(area))
			{
				_WorkGraphics.DrawImage(bitmap, area, workRect, GraphicsUnit.Pixel);
			}
		}

		protected virtual Bitmap GetBackgroundImage(System.Drawing.Rectangle workArea)
		{
			return _BackgroundImage.Clone(workArea, _BackgroundImage.PixelFormat);
		}

		/// <summary>
		/// A fresh full copy each frame keeps drawing from altering the saved background.
		/// </summary>
		protected virtual Bitmap GetBackgroundImage()
		{
			return new Bitmap(_BackgroundImage);
		}

		protected virtual Rectangle GetDestinationRectangle()
		{
			return _CroppedRectangle;
		}

		protected virtual Rectangle GetSourceRectangle()
		{
			return _DoubleBufferRect;
		}

		protected virtual void PrepareToDrawSingleFrame()
		{
		}

		/// <summary>
		/// Per-frame pipeline: copy the background, test for completion, let handlers draw, then
		/// copy the destination and source rectangles to the window. Every early return leaves the
		/// window unchanged for that tick.
		/// </summary>
		protected internal virtual void DoPaint()
		{
			using (Bitmap workBitmap = GetBackgroundImage())
			{
				using (_WorkGraphics = Graphics.FromImage(workBitmap))
				{
					if (AnimationComplete())
					{
						Stop();
						return;
					}
					_DrawCellEventArgs.SetValues(_WorkGraphics);
					// A handler that stops the animation gets no final copy of its frame to the
					// window.
					if (!OnDrawCell(_WorkGraphics))
						Stop();
					else
					{
						PrepareToDrawSingleFrame();
						// The destination is in window coordinates and the source is in bitmap
						// coordinates; in this class they cover the whole cropped frame.
						Rectangle destinationRect = Rectangle.Intersect(GetDestinationRectangle(), _CroppedRectangle);
						// If either rectangle clips to nothing, DrawOutOfBounds is raised and
						// nothing is copied.
						if(RectangleIsEmpty(destinationRect))
						{
							OnDrawOutOfBounds();
							return;
						}
						Rectangle sourceRect = Rectangle.Intersect(GetSourceRectangle(), _DoubleBufferRect);
						if (RectangleIsEmpty(sourceRect))
						{
							OnDrawOutOfBounds();
							return;
						}
						_TargetGraphics.DrawImage(workBitmap, destinationRect, sourceRect, GraphicsUnit.Pixel);
					}
				}
			}
		}
		private void Tick(object sender, EventArgs e)
		{
			if (_Active)
				if (_Handle != DevExpress.SolriNex.Win32.HWND.Empty)
					DoPaint();
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Rectangle TargetFrame { get { return _TargetFrame; } }

		[DefaultValue(700)]
		public int Duration
		{
			get { return _Duration; }
			// Values below 1 become 1; for example, 0 is stored as 1.
			set
			{
				_Duration = value;
				if (_Duration < INT_MinDuration)
					_Duration = INT_MinDuration;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Point Center { get { return _Center; } }

		public float PercentRemaining { get { return _PercentRemaining; } }
		public bool IsPaused { get { return _Pause; } }
		public bool IsActive { get { return _Active; } }
	}

	/// <summary>
	/// Each frame restores the background under the previous drawing, then copies only the union of
	/// the old and new drawn areas. This leaves earlier frames of a moving drawing erased from the
	/// window without redrawing the whole target.
	/// </summary>
	public class GdiMovingAnimation : DevExpress.SolriNex.PlugInCore.GdiAnimationFrame
	{
		public GdiMovingAnimation(IContainer container) : base (container)
		{
		}
		public GdiMovingAnimation()
		{
		}

		private bool _StopAnimationOnOutOfBounds;
		/// <summary>
		/// Bitmap-coordinate bounds of what was drawn in the last frame; subclasses must set it in
		/// OnDrawCell for erasing and copying to work.
		/// </summary>
		protected Rectangle _LastDrawingArea = Rectangle.Empty;
		protected Rectangle _AffectedArea = Rectangle.Empty;

		/// <summary>
		/// Erasing first records the old area in _LastErasedArea before handlers draw the new
		/// frame.
		/// </summary>
		protected override bool OnDrawCell(Graphics aGraphics)
		{
			EraseLastFrame();
			return base.OnDrawCell(aGraphics);
		}
		/// <summary>
		/// The affected area is converted to window coordinates, so only the changed region reaches
		/// the screen.
		/// </summary>
		protected override Rectangle GetDestinationRectangle()
		{
			return GetAffectedRectangle();
		}
		protected override Rectangle GetSourceRectangle()
		{
			return _AffectedArea;
		}

		/// <summary>
		/// With StopAnimationOnOutOfBounds set, the first frame drawn entirely outside the frame
		/// ends the animation.
		/// </summary>
		protected override void OnDrawOutOfBounds()
		{
			base.OnDrawOutOfBounds();
			if (_StopAnimationOnOutOfBounds)
				Stop();
		}

		protected Rectangle GetAffectedRectangle()
		{
			Rectangle result = _AffectedArea;
			result.Offset(TargetFrameX, TargetFrameY);
			return result;
		}

		/// <summary>
		/// Example: erased (10,10,20,20) and drawn (15,10,20,20) give the union (10,10,25,20).
		/// Covering the erased area repaints the window where the old drawing was.
		/// </summary>
		protected virtual void CalculateAffectedArea()
		{
			if (_LastErasedArea != Rectangle.Empty)
				_AffectedArea = Rectangle.Union(_LastErasedArea, _LastDrawingArea);
			else
				_AffectedArea = _LastDrawingArea;
			_LastErasedArea = Rectangle.Empty;
		}

		protected override void PrepareToDrawSingleFrame()
		{
			base.PrepareToDrawSingleFrame();
			CalculateAffectedArea();
		}

		protected virtual void EraseLastFrame()
		{
			if (_LastDrawingArea != Rectangle.Empty)
				EraseArea(_LastDrawingArea);
		}

		public override void Start(DevExpress.SolriNex.Win32.HWND handle, Rectangle rectangle)
		{
			// Cleared so the first frame of a new run erases nothing from the previous run.
			_LastDrawingArea = Rectangle.Empty;
			base.Start(handle, rectangle);
		}

		[Description("If true, animation will end when drawing happens completely out of bounds. If you set this property to true, make sure your animation doesn't start out of bounds (e.g., offscreen), or it will never be seen. You can also handle the DrawOutOfBounds event if you want to have greater control over when animation stops.")]
		public bool StopAnimationOnOutOfBounds
		{
			get { return _StopAnimationOnOutOfBounds; }
			set { _StopAnimationOnOutOfBounds = value; }
		}
	}

	public class GdiAnimatedArrow : GdiMovingAnimation
	{
		private ShapeCollection _Arrow;
		private int _FillOpacity;
		private int _BorderOpacity;
		private Color _FillColor;
		private Color _BorderColor;
		/// <summary>
		/// After Start it holds the arrow's starting point in bitmap coordinates, not window
		/// coordinates.
		/// </summary>
		private PointF _Source;
		/// <summary>
		/// Full travel from source to target; each frame moves the arrow the finished fraction of
		/// it.
		/// </summary>
		private float _DeltaX;
		private float _DeltaY;
		private double _PixelsPerSecond = 200;

		public GdiAnimatedArrow(IContainer container) : base(container)
		{
		}
		public GdiAnimatedArrow()
		{
		}

		/// <summary>
		/// Shapes are defined tip-first at the origin pointing along +X, spanning x from 0 to -997
		/// and y from -400 to 400. This lets the scale in InitializeArrowShapes divide by 997 and
		/// 800, and keeps rotation pivoting on the tip.
		/// </summary>
		private Shape Head()
		{
			return new Shape(
				0, 0,
				-400,	400,
				-400, -400);
		}

		private Shape Tail1()
		{
			return new Shape(
				-447, -171,
				-447,  171,
				-598,  171,
				-598, -171);
		}

		private Shape Tail2()
		{
			return new Shape(
				-647, -171,
				-647,  171,
				-760,  171,
				-760, -171);
		}

		private Shape Tail3()
		{
			return new Shape(
				-807, -171,
				-807,  171,
				-891,  171,
				-891, -171);
		}

		private Shape Tail4()
		{
			return new Shape(
				-936, -171,
				-936,  171,
				-997,  171,
				-997, -171);
		}

		/// <summary>
		/// Fill and border each spread from their own color to a blend of that color with the
		/// editor background color. Colors and opacities are read here, so changing them mid-run
		/// affects only the next Start.
		/// </summary>
		private void InitializeArrowColor()
		{
			Color TransitionColor25 = DevExpress.SolriNex.Core.SolriNex.Color.Blend(DevExpress.SolriNex.Core.SolriNex.VSSettings.BackgroundColor, _FillColor, 75);
			_Arrow.SpreadFillColor(_FillColor, TransitionColor25, _FillOpacity);
			Color TransitionColor75 = DevExpress.SolriNex.Core.SolriNex.Color.Blend(DevExpress.SolriNex.Core.SolriNex.VSSettings.BackgroundColor, _BorderColor, 75);
			_Arrow.SpreadBorderColor(_BorderColor, TransitionColor75, _BorderOpacity);
		}

		private void InitializeArrowShapes(SizeF arrowSize)
		{
			_Arrow = new ShapeCollection();
			_Arrow.Add(Head());
			_Arrow.Add(Tail1());
			_Arrow.Add(Tail2());
			_Arrow.Add(Tail3());
			_Arrow.Add(Tail4());

			System.Drawing.Drawing2D.Matrix mx = new System.Drawing.Drawing2D.Matrix();
			// The default size gives 37.3875 / 997 = 0.0375 and 30 / 800 = 0.0375, a uniform
			// scale.
			float widthScalar = arrowSize.Width / 997F;
			float heightScalar = arrowSize.Height / 800F;
			mx.Scale(widthScalar, heightScalar);
			_Arrow.Transform(mx);

			InitializeArrowColor();
		}

		private void InitializeArrowShapes()
		{
			InitializeArrowShapes(new SizeF(37.3875f, 30f));
		}

		/// <summary>
		/// Scaling happens before rotation, and both transforms pivot on the origin, so the tip
		/// stays at (0,0) until MoveTo positions it.
		/// </summary>
		private void CreateArrow(float angle)
		{
			DisposeArrow();
			_Arrow = new ShapeCollection();
			InitializeArrowShapes();
			Rotate(angle);
		}

		private void DisposeArrow()
		{
			if (_Arrow != null)
				_Arrow.Dispose();
		}

		/// <summary>
		/// Default colors, opacities and out-of-bounds stopping are applied only here, not in the
		/// constructors.
		/// </summary>
		public override void BeginInit()
		{
			StopAnimationOnOutOfBounds = true;
			_BorderColor = Color.FromArgb(0, 9, 188);
			_FillColor = Color.FromArgb(17, 23, 255);
			_FillOpacity = 128;
			_BorderOpacity = 128;
		}

		protected override void Dispose(bool disposing)
		{
			DisposeArrow();
			base.Dispose(disposing);
		}

		/// <summary>
		/// Example: source (50,40), delta (100,0) and PercentRemaining 0.25 put the arrow at
		/// (125,40). The bounds are inflated by 2 pixels so the antialiased edges are included in
		/// the next erase.
		/// </summary>
		protected override bool OnDrawCell(Graphics aGraphics)
		{
			if (!base.OnDrawCell(aGraphics))
				return false;
			float moveX = _Source.X + (_DeltaX * (1 - PercentRemaining));
			float moveY = _Source.Y + (_DeltaY * (1 - PercentRemaining));
			_Arrow.MoveTo(moveX, moveY);
			aGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			_Arrow.Draw(aGraphics);
			Rectangle drawBounds = Rectangle.Round(_Arrow.GetBounds());
			drawBounds.Inflate(2, 2);
			_LastDrawingArea = drawBounds;
			return true;
		}

		public void Rotate(float angle)
		{
			System.Drawing.Drawing2D.Matrix mx = new System.Drawing.Drawing2D.Matrix();
			mx.Rotate(angle);
			_Arrow.Transform(mx);
		}

		/// <summary>
		/// Returns degrees from the atan2 result; because screen Y grows downward, (0,0) to (0,10)
		/// gives 90 and the rotation appears clockwise.
		/// </summary>
		public float AngleFromPoints(PointF source, PointF target)
		{
			target.X = target.X - source.X;
			target.Y = target.Y - source.Y;
			return (float)(System.Math.Atan2(target.Y, target.X) / 0.017453292519943295);
		}

		public void Start(DevExpress.SolriNex.Win32.HWND handle, PointF source, PointF target)
		{
			// An animation already running is stopped, which restores the window before the new
			// run captures its background.
			if (_Active)
				Stop();

			// Only negative target coordinates are clamped; the source is used as given.
			if (target.X < 0)
				target.X = 0;
			if (target.Y < 0)
				target.Y = 0;

			_Source = source;
			int top = (int)System.Math.Min(source.Y, target.Y);
			int bottom = (int)System.Math.Max(source.Y, target.Y);
			int left = (int)System.Math.Min(source.X, target.X);
			int right = (int)System.Math.Max(source.X, target.X);

			_DeltaX = target.X - source.X;
			_DeltaY = target.Y - source.Y;
			// Example: a 300 px line at 200 px/s gives 0.2 px/ms and a Duration of 1500 ms. A
			// zero-length line gives 0, which the setter raises to 1.
			double lineLength = System.Math.Sqrt(_DeltaX * _DeltaX + _DeltaY * _DeltaY);
			double pixelsPerMillisecond = _PixelsPerSecond / 1000.0;
			Duration = (int)System.Math.Round(lineLength / pixelsPerMillisecond);

			Rectangle r = new Rectangle(left, top, right - left, bottom - top);

			// Create arrow shape with correct angle and motion
			CreateArrow(AngleFromPoints(source, target));
			SizeF arrowBounds = _Arrow.GetSize();
			// Get Arrow size;
			r.Inflate(new Size((int)arrowBounds.Width + 2, (int)arrowBounds.Height + 2));
			// Converts the source to coordinates relative to the frame, offset by the arrow size
			// to allow for the padding added above.
			_Source.X = _Source.X - left + arrowBounds.Width;
			_Source.Y = _Source.Y - top + arrowBounds.Height;
			_Arrow.MoveTo(_Source.X, _Source.Y);
			// Dispatches through GdiMovingAnimation.Start, which clears _LastDrawingArea before
			// the base setup.
			base.Start(handle, r);
		}

		/// <summary>
		/// Both points are moved down half a line height to the vertical middle of their lines.
		/// Nothing starts unless the view implements IGdiTextView, which supplies the window
		/// handle.
		/// </summary>
		public void Start(TextView textView, int startLine, int startOffset, int stopLine, int stopOffset)
		{
			Point start = textView.GetNearestVisiblePoint(startLine, startOffset);
			Point stop = textView.GetNearestVisiblePoint(stopLine, stopOffset);
			int yOffset = (int)(textView.LineHeight / 2F);
			start.Y += yOffset;
			stop.Y += yOffset;
			IGdiTextView gdiTextView = textView as IGdiTextView;
			if (gdiTextView != null)
				Start((DevExpress.SolriNex.Win32.HWND)((IWin32Window)gdiTextView).Handle, start, stop);
		}

		public void Start(TextView textView, EnvDTE.EditPoint start, EnvDTE.EditPoint stop)
		{
			Start(textView, start.Line, start.LineCharOffset, stop.Line, stop.LineCharOffset);
		}

		public int BorderOpacity
		{
			get { return _BorderOpacity; }
			set { _BorderOpacity = value; }
		}

		[Category("The opacity of the arrow fill. 255 is opaque; 0 is transparent.")]
		public int FillOpacity
		{
			get { return _FillOpacity; }
			set { _FillOpacity = value; }
		}

		[Category("The border color of the arrow.")]
		public Color BorderColor
		{
			get { return _BorderColor; }
			set { _BorderColor = value; }
		}

		[Category("The fill color of the arrow.")]
		public Color FillColor
		{
			get { return _FillColor; }
			set { _FillColor = value; }
		}

		/// <summary>
		/// Clamped to the range 10 to 3000; it is read only in Start, so a change applies from the
		/// next run.
		/// </summary>
		[Category("Sets the arrow velocity in pixels per second. Must be between 10 and 3000. Default is 200."),
		DefaultValue(200)]
		public double PixelsPerSecond
		{
			get { return _PixelsPerSecond; }
			set
			{
				_PixelsPerSecond = value;
				if (_PixelsPerSecond < 10)
					_PixelsPerSecond = 10;
				if (_PixelsPerSecond > 3000)
					_PixelsPerSecond = 3000;
			}
		}
	}
}
