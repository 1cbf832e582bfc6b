/*
 * A borderless, topmost popup that slides into view by growing a clipping Region one step at a
 * time while moving the window, and slides out by shrinking it again. Show resets the animation
 * state, sizes and places the window, renders DrawContent into a background bitmap, then runs
 * SlideDownAppear when InvertSlide is set and SlideUpAppear otherwise. The region helpers share
 * the private fields _RegionRectYPos, _RegionFits, _MaxRegionHeight and _FullExpand, so each
 * Calculate call must finish before the next one starts. Every animated step raises SlideStepDone,
 * and a ZenmeRixUnloading notification closes the form.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
    public partial class SlideWindow : Form
    {
        private const int WS_EX_NOACTIVATE = 0x8000000;
        private const int WS_EX_TOOLWINDOW = 0x00000080;

        /// <summary>
        /// When true, region rectangles are stacked upward from the bottom edge and Show runs
        /// SlideDownAppear.
        /// </summary>
        bool _InvertSlide;
        bool _RegionFits;
        /// <summary>
        /// Edge where the next region rectangle is placed; it moves down, or up when InvertSlide is
        /// set, as rectangles are added.
        /// </summary>
        int _RegionRectYPos;
        int _MaxRegionHeight;
        /// <summary>
        /// Set only when every slide rectangle fits under the cap; this ends the appear loops and
        /// is reset by OnBeforeShow and SlideDownHide.
        /// </summary>
        bool _FullExpand;
        /// <summary>
        /// Height in pixels currently revealed; it grows from 0 while appearing and shrinks from
        /// Height while hiding.
        /// </summary>
        int _NumLinesToShow;

        /// <summary>
        /// Backing delegates for the events declared with explicit add and remove accessors at the
        /// end of the class.
        /// </summary>
        LocationInternalChangedEventHandler levLocationChanged;
        SlideStepDoneEventHandler levSlideStepDone;

        AnimationSpeed _AnimationSpeed;

        public SlideWindow()
        {
            InitializeComponent();
            // The subscription is removed again in Dispose(bool), so the static event does not
            // keep a disposed form alive.
            EventNexus.ZenmeRixUnloading += new ZenmeRixUnloadingEventHandler(ehZenmeRixUnloading);
        }
        private void ehZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
        {
            Close();
        }
        /// <summary>
        /// The bitmap matches the current form size, so it must be rebuilt after Size changes.
        /// </summary>
        Image GetBackgroundImage()
        {
            Image result = new Bitmap(Width, Height);
            using (Graphics formGraphics = Graphics.FromImage(result))
            {
                DrawContent(formGraphics);
            }
            return result;
        }
        /// <summary>
        /// The old image is disposed only after the new one is assigned, so the form never paints
        /// with a disposed bitmap.
        /// </summary>
        void CreateBackgroundImage()
        {
            Image image = GetBackgroundImage();
            if (image != null)
            {
                Image oldImage = BackgroundImage;
                BackgroundImage = image;
                if (oldImage != null)
                    oldImage.Dispose();
            }
        }
        bool AddRectangleToPath(GraphicsPath graphicsPath, int width, int idealHeight)
        {
            return AddRectangleToPath(graphicsPath, 0, width, idealHeight);
        }
        /// <summary>
        /// Returns false without adding anything for a non-positive width or height. A rectangle
        /// cut short by the cap is still added, and then false stops the caller. Example: cap 40,
        /// nothing covered yet, ideal 131 gives a 40-pixel rectangle and false.
        /// </summary>
        bool AddRectangleToPath(GraphicsPath graphicsPath, int xPos, int width, int idealHeight)
        {
            if (idealHeight <= 0)
                return false;
            if (width <= 0)
                return false;

            int newRectHeight = GetNextRectHeight(idealHeight);
            if (newRectHeight <= 0)
            {
                _RegionFits = false;
                return false;
            }

            // Subtracting before adding makes the rectangle span the pixels just above the current
            // edge when growing upward.
            if (InvertSlide)
                _RegionRectYPos -= newRectHeight;
            graphicsPath.AddRectangle(new Rectangle(xPos, _RegionRectYPos, width, newRectHeight));
            if (!InvertSlide)
                _RegionRectYPos += newRectHeight;
            return _RegionFits;
        }

        /// <summary>
        /// Region is assigned in finally, so a cap of zero or less still installs an empty region
        /// and the window shows nothing.
        /// </summary>
        void CalculateSlideDownRegion(int maxHeight)
        {
            _MaxRegionHeight = maxHeight;
            var path = new GraphicsPath();
            try
            {
                if (_MaxRegionHeight <= 0)
                    return;
                _RegionFits = true;
                // Starts at the bottom edge because this path is used when InvertSlide stacks
                // rectangles upward.
                _RegionRectYPos = Height;
                foreach (Rectangle rectangle in GetSlideDownRectangles())
                    if (!AddRectangleToPath(path, rectangle.X, rectangle.Width, rectangle.Height))
                        return;
                _FullExpand = true;
            }
            finally
            {
                Region = new Region(path);
            }
        }

        void CalculateSlideUpRegion(int maxHeight)
        {
            _MaxRegionHeight = maxHeight;
            var path = new GraphicsPath();
            try
            {
                if (_MaxRegionHeight <= 0)
                    return;
                _RegionFits = true;
                _RegionRectYPos = 0;
                foreach (Rectangle rectangle in GetSlideUpRectangles())
                    if (!AddRectangleToPath(path, rectangle.X, rectangle.Width, rectangle.Height))
                        return;
                _FullExpand = true;
            }
            finally
            {
                Region = new Region(path);
            }
        }
        /// <summary>
        /// currentHeight is the height already covered, measured from the starting edge. Example:
        /// cap 40, covered 30, ideal 20 gives 50 &gt; 40, so it returns 10 and clears _RegionFits.
        /// When the covered height equals the cap it returns 0.
        /// </summary>
        int GetNextRectHeight(int newRectHeight)
        {
            int currentHeight;
            if (InvertSlide)
                currentHeight = (Height - _RegionRectYPos);
            else
                currentHeight = (_RegionRectYPos);
            _RegionFits = (currentHeight + newRectHeight) <= _MaxRegionHeight;
            if (_RegionFits)
                return newRectHeight;
            return (_MaxRegionHeight - currentHeight);
        }

        /// <summary>
        /// While hiding, _NumLinesToShow shrinks, so the remaining distance grows from 0 and steps
        /// start small and get larger. With Height 131: remaining 0 gives 2, and remaining 12
        /// (below 131/8 = 16) gives 8. Fast doubles every step.
        /// </summary>
        int GetHideDistanceToMove()
        {
            int newDistance;
            int remainingDistance = Height - _NumLinesToShow;
            if (remainingDistance < 5)
                newDistance = 2;
            else if (remainingDistance < 10)
                newDistance = 4;
            else if (remainingDistance < (Height / 8))
                newDistance = 8;
            else if (remainingDistance < (Height / 4))
                newDistance = 16;
            else
                if (remainingDistance < (Height / 2))
                newDistance = 24;
            else
                newDistance = 32;
            if (AnimationSpeed == AnimationSpeed.Fast)
                newDistance *= 2;
            return newDistance;
        }

        /// <summary>
        /// While appearing, the remaining distance starts at Height, so steps start large and slow
        /// down near the end. With Height 131: remaining 131 gives 16, and remaining 30 (below
        /// 131/4 = 32) gives 8.
        /// </summary>
        int GetShowDistanceToMove()
        {
            int newDistance;
            int remainingDistance = Height - _NumLinesToShow;
            if (remainingDistance < 5)
                newDistance = 1;
            else if (remainingDistance < 10)
                newDistance = 2;
            else if (remainingDistance < (Height / 8))
                newDistance = 4;
            else if (remainingDistance < (Height / 4))
                newDistance = 8;
            else if (remainingDistance < (Height / 2))
                newDistance = 12;
            else
                newDistance = 16;
            if (AnimationSpeed == AnimationSpeed.Fast)
                newDistance *= 2;
            return newDistance;
        }

        void OnSlideStepDone(SlideType slideType)
        {
            if (levSlideStepDone != null)
                levSlideStepDone(this, new SlideStepDoneEventArgs(slideType));
        }
        /// <summary>
        /// The region stays anchored at the bottom while the window moves down by the same amount
        /// it grows, so the top edge stays fixed on screen and content unrolls downward.
        /// </summary>
        void SlideDownAppear()
        {
            if (AnimationSpeed == AnimationSpeed.None)
            {
                CalculateSlideDownRegion(Height);
                Location = new Point(Location.X, Location.Y + Height);
                ShowWindow(this, Location);
                OnSlideStepDone(SlideType.SlideDown);
                return;
            }
            // OnBeforeShow left _NumLinesToShow at 0, so this first region is empty and the first
            // ShowWindow shows nothing visible.
            CalculateSlideDownRegion(_NumLinesToShow);
            int distanceToMove = 0x10;
            do
            {
                ShowWindow(this, Location);
                OnSlideStepDone(SlideType.SlideDown);
                distanceToMove = GetShowDistanceToMove();
                Location = new Point(Location.X, Location.Y + distanceToMove);
                _NumLinesToShow += distanceToMove;
                CalculateSlideDownRegion(_NumLinesToShow);
            }
            while (!_FullExpand);
            ShowWindow(this, Location);
            OnSlideStepDone(SlideType.SlideDown);
        }
        /// <summary>
        /// Mirror of SlideDownAppear: the region grows downward from the top while the window moves
        /// up, so the bottom edge stays fixed and content rises.
        /// </summary>
        void SlideUpAppear()
        {
            if (AnimationSpeed == AnimationSpeed.None)
            {
                CalculateSlideUpRegion(Height);
                Location = new Point(Location.X, Location.Y - Height);
                ShowWindow(this, Location);
                OnSlideStepDone(SlideType.SlideUp);
                return;
            }
            CalculateSlideUpRegion(_NumLinesToShow);
            int distanceToMove = 0x10;

            do
            {
                ShowWindow(this, Location);
                OnSlideStepDone(SlideType.SlideUp);
                distanceToMove = GetShowDistanceToMove();
                Location = new Point(Location.X, Location.Y - distanceToMove);
                _NumLinesToShow += distanceToMove;
                CalculateSlideUpRegion(_NumLinesToShow);
            }
            while (!_FullExpand);
            ShowWindow(this, Location);
            OnSlideStepDone(SlideType.SlideUp);
        }

        /// <summary>
        /// Overrides may yield several rectangles; their heights are used in order until the cap
        /// cuts one short.
        /// </summary>
        protected virtual IEnumerable<Rectangle> GetSlideDownRectangles()
        {
            yield return new Rectangle(0, 0, Width, Height);
        }

        protected virtual IEnumerable<Rectangle> GetSlideUpRectangles()
        {
            yield return new Rectangle(0, 0, Width, Height);
        }
        protected virtual Size GetSize()
        {
            return Size;
        }
        /// <summary>
        /// Puts the window's top-left corner at the active view's bottom edge, right-aligned with
        /// its right edge, then converts that point to screen coordinates.
        /// </summary>
        protected virtual Point GetLocation()
        {
            TextView active = SolriNex.TextViews.Active;
            Rectangle bounds = active.Bounds;
            var activationPoint = new Point(bounds.Right, bounds.Bottom);
            activationPoint.X -= Width;
            return active.ToScreenPoint(activationPoint);
        }
        /// <summary>
        /// Called on the offscreen bitmap's Graphics, not on the screen; overrides supply the real
        /// content.
        /// </summary>
        protected virtual void DrawContent(Graphics gr)
        {
            using (Brush brNullDamageEffect = new SolidBrush(Color.Red))
                gr.FillRectangle(brNullDamageEffect, 0, 0, Width, Height);
        }
        protected void ShowWindow(IWin32Window window, Point position)
        {
            // Moves and shows the window as topmost without activating it; NOSIZE makes the zero
            // width and height arguments ignored.
            NativeMethods.SetWindowPos(window, Constants.HWND_TOPMOST, position.X, position.Y, 0, 0, WindowPosFlags.NOSIZE | WindowPosFlags.NOACTIVATE | WindowPosFlags.SHOWWINDOW);
        }
        protected virtual void CloseForm()
        {
            Close();
        }
        /// <summary>
        /// Overrides should call the base method, because the appear loops depend on this reset.
        /// </summary>
        protected virtual void OnBeforeShow()
        {
            _NumLinesToShow = 0;
            _FullExpand = false;
        }
        internal void SlideDownHide()
        {
            SlideDownHide(false);
        }
        /// <summary>
        /// With forceAnimate set, it animates even at AnimationSpeed.None, using the unscaled step
        /// sizes.
        /// </summary>
        internal void SlideDownHide(bool forceAnimate)
        {
            if (AnimationSpeed == AnimationSpeed.None && !forceAnimate)
            {
                CloseForm();
                return;
            }
            _FullExpand = false;
            _NumLinesToShow = Height;
            // The region is anchored at the top, and each step shrinks it while moving the window
            // down by the same amount, so the bottom edge stays fixed and the popup sinks.
            CalculateSlideUpRegion(_NumLinesToShow);
            TextView active;
            try
            {
                active = SolriNex.TextViews.Active;
            }
            catch
            {
                // Any failure to get the active view only turns off the repaint of uncovered text.
                active = null;
            }
            int distanceToMove = 2;
            do
            {
                distanceToMove = GetHideDistanceToMove();
                _NumLinesToShow -= distanceToMove;
                // A step that would go below zero is skipped and the form closes, so the last
                // partial step is never shown.
                if (_NumLinesToShow < 0)
                    break;
                CalculateSlideUpRegion(_NumLinesToShow);
                Location = new Point(Location.X, Location.Y + distanceToMove);
                ShowWindow(this, Location);
                InvalidateTextViewRegionIfNeeded(active, distanceToMove);
            }
            while (_NumLinesToShow > 0);
            CloseForm();
        }
        /// <summary>
        /// Only views that implement IGdiTextView are repainted; for null or other views the cast
        /// yields null and nothing happens.
        /// </summary>
        void InvalidateTextViewRegionIfNeeded(TextView lTextView, int lDistanceToMove)
        {
            var lGdiTextView = lTextView as IGdiTextView;
            if (lGdiTextView != null)
            {
                // Location.Y minus the step is the previous top; the band between it and the new
                // top is the strip just uncovered.
                Point lWindowLocation = new Point(Location.X, Location.Y - lDistanceToMove);
                Point lWindowLocationClientPoint = lTextView.ToClientPoint(lWindowLocation);
                Rectangle lInvalidRectangle = new Rectangle(lWindowLocationClientPoint.X, lWindowLocationClientPoint.Y, Width, lDistanceToMove);
                lGdiTextView.Repaint(lInvalidRectangle);
            }
        }
        /// <summary>
        /// Order matters: the state is reset first, the size is set before GetLocation because
        /// GetLocation reads Width, and the bitmap is rendered after the size is final.
        /// </summary>
        public void Show()
        {
            OnBeforeShow();
            Size = GetSize();
            // With no LocationInternalChanged subscriber the Location is left unchanged, and
            // InvertSlide changes only when a handler marks the event handled.
            if (levLocationChanged != null)
            {
                GetLocationEventArgs ea = new GetLocationEventArgs();
                levLocationChanged(this, ea);
                if (ea.Handled)
                {
                    Location = ea.Location;
                    InvertSlide = ea.InvertSlide;
                }
                else
                {
                    Location = GetLocation();
                }
            }
            CreateBackgroundImage();
            if (InvertSlide)
                SlideDownAppear();
            else
                SlideUpAppear();
        }
        /// <summary>
        /// Rebuilds the bitmap so changed DrawContent output appears without running the slide
        /// again.
        /// </summary>
        public void RefreshForm()
        {
            CreateBackgroundImage();
            Refresh();
        }

        #region Properties
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams result = base.CreateParams;
                // ExStyle is replaced outright rather than combined with the base styles, so the
                // window never takes focus and is created as a tool window.
                result.ExStyle = WS_EX_NOACTIVATE | WS_EX_TOOLWINDOW;
                return result;
            }
        }
        protected bool InvertSlide { get { return _InvertSlide; } set { _InvertSlide = value; } }
        public virtual AnimationSpeed AnimationSpeed { get { return _AnimationSpeed; } set { _AnimationSpeed = value; } }
        /// <summary>
        /// The base class has no hint: the getter returns null and the setter ignores the value.
        /// </summary>
        public virtual ShortcutsHint ShortcutsHint { get { return null; } set { } }
        #endregion

        #region Events
        public event LocationInternalChangedEventHandler LocationInternalChanged { add { levLocationChanged += value; } remove { levLocationChanged -= value; } }
        public event SlideStepDoneEventHandler SlideStepDone { add { levSlideStepDone += value; } remove { levSlideStepDone -= value; } }
        #endregion
    }
}
