/*
 * Coordinates a context-menu hint and a code preview for the selected smart-tag item. Selecting an
 * item hides whatever is shown and starts a delay timer; when it fires, DisplayHintAndPreview
 * shows the item's preview first, then places the hint clear of the menu, submenu and preview
 * rectangles. A second timer hides the preview after 35 seconds, and the hint closes itself after
 * 12. The _PreparingPreview and _AbortPreview flags let a HideHintAndPreview call made while the
 * preview is being prepared cancel the hint that would follow. Subclasses supply the menu
 * geometry, the preferred hint location and the transparency toggling.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.General;
using DevExpress.SolriNex.UserControls;
using DevExpress.ZenmeRix.Controls.Utils.UserHints;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Controls.XtraPopup;
using DevExpress.Refactor.Core;
using DevExpress.Refactor.Core.Controls;
using DevExpress.Refactor.UserControls;
using Microsoft.VisualStudio.Shell.Interop;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;
using Timer = System.Windows.Forms.Timer;
using VirtualKeys = System.Windows.Forms.Keys;
using StringComparer = System.StringComparer;
namespace DevExpress.SolriNex.PlugInCore {
    public abstract class BaseHintManager {
		#region Constants
		/// <summary>
		/// Delay in milliseconds before showing the hint and preview through
		/// InitiateFirstHintAndPreview; SetSelectedItem uses the shorter reshow delay below.
		/// </summary>
		private const int INT_FirstInterval = 1000;
		private const int INT_ReshowInterval = 250;
		/// <summary>
		/// Passed to Hint.CloseByTimer, so a shown hint closes on its own after 12 seconds.
		/// </summary>
		private const int INT_RefactorHintDisplayTime = 12000;
		/// <summary>
		/// Interval of tmrHidePreview, so a shown preview is hidden after 35 seconds unless the
		/// timer is restarted or stopped first.
		/// </summary>
		private const int INT_RefactorPreviewDisplayTime = 35000;
		/// <summary>
		/// Lets CloseHint be queued onto the hint window's thread through BeginInvoke.
		/// </summary>
		private delegate void CloseHintHandler();
		#endregion
		ISmartTagItem _SelectedItem;
		/// <summary>
		/// Created lazily by the Hint property and set back to null when the hint raises Closed, so
		/// HintIsAlive reports whether a hint window object exists.
		/// </summary>
		MessageHint _Hint;
		
		private SubMenuItem _SelectedSubMenuItem;
		/// <summary>
		/// Used only to ask the host whether hints for its feature are enabled.
		/// </summary>
		private BigHint _BigHint;
		private bool _ShowingPreview = false;
        /// <summary>
        /// True only while DisplayHintAndPreview is inside DisplayPreview.
        /// </summary>
        private bool _PreparingPreview = false;
		/// <summary>
		/// Set by HideHintAndPreview when it runs during preview preparation, telling
		/// DisplayHintAndPreview to drop the hint.
		/// </summary>
		private bool _AbortPreview = false;

        protected abstract Point GetBestHintLocation();
        protected abstract void MakeOpaque();
        protected abstract void MakeTransparent();
        protected internal abstract int SelectedIndex { get; }
        protected internal abstract int MenuItemHeight { get; }
        protected internal abstract int MenuItemWidth { get; }
        protected internal abstract Rectangle MenuRect { get; }
        protected internal abstract Rectangle SubMenuRect { get; }
        Timer tmrShowPreviewAndHintDelay = new Timer();
        Timer tmrHidePreview = new Timer();
		int _Margin = 10;
        public BaseHintManager() {
			_BigHint = new BigHint();
			_BigHint.Feature = "Refactoring";
			_BigHint.Title = "Context menu hint";
			tmrShowPreviewAndHintDelay.Tick += new EventHandler(tmrShowPreviewAndHintDelayTick);
			tmrHidePreview.Tick += new EventHandler(tmrHidePreviewTick);
		}
        /// <summary>
        /// Runs after the preview and hint are shown, so the overlap test uses the preview window's
        /// final position.
        /// </summary>
        void ReshowPopupMenu() {
			if(CodePreviewWindowManager.IntersectsWith(MenuRect)){
                MakeTransparent();
                MakeOpaque();
            }
        }
		void ehHintClosed(object sender, EventArgs e) {
            _Hint = null;
		}
		/// <summary>
		/// The timer is stopped first so the delay fires once; exceptions are logged rather than
		/// raised out of the tick handler.
		/// </summary>
		void tmrShowPreviewAndHintDelayTick(object sender, EventArgs e) {
			try {
				StopHintTimer();
				DisplayHintAndPreview();
			}
			catch(Exception ex) {
				Log.SendException(ex);
			}
		}
		void tmrHidePreviewTick(object sender, EventArgs e) {
			try {
				StopPreviewTimer();
				HidePreview();
			}
			catch(Exception ex) {
				Log.SendException(ex);
			}
		}
		#region Timer Handling
		protected internal virtual void StartPreviewTimer() {
			StartPreviewTimer(INT_RefactorPreviewDisplayTime);
		}
		/// <summary>
		/// Stopping before changing Interval makes the countdown restart from the full interval
		/// even if the timer was already running.
		/// </summary>
		protected internal virtual void StartPreviewTimer(int interval) {
			tmrHidePreview.Stop();
			tmrHidePreview.Interval = interval;
			tmrHidePreview.Start();
		}
		protected internal virtual void StopPreviewTimer() {
			tmrHidePreview.Stop();
		}
		protected internal virtual void StartHintTimer(int interval) {
			tmrShowPreviewAndHintDelay.Stop();
			tmrShowPreviewAndHintDelay.Interval = interval;
			tmrShowPreviewAndHintDelay.Start();
		}
		protected internal virtual void StopHintTimer() {
			tmrShowPreviewAndHintDelay.Stop();
		}
		#endregion
		protected virtual MessageHint RequestNewHint() {
			return new MessageHint();
		}
		protected virtual void InitiateHintAndPreviewReshow() {
			InitiateHintAndPreview(INT_ReshowInterval);
		}
		protected virtual void InitiateFirstHintAndPreview() {
			InitiateHintAndPreview(INT_FirstInterval);
		}
		/// <summary>
		/// The old hint and preview disappear at once, and the new ones appear only after the
		/// delay.
		/// </summary>
		protected virtual void InitiateHintAndPreview(int interval) {
			HideHintAndPreview();
			StartHintTimer(interval);
		}
		/// <summary>
		/// BestLayout runs in finally, so the hint is laid out even if setting a property throws,
		/// though the exception still propagates. UserGuidePage is cleared on each call so one
		/// item's page is not carried over to the next.
		/// </summary>
		protected virtual void PrepareHint(ISmartTagItem item, HintSurface legend) {
			try {
				Hint.Title = item.HintCaption;
				Hint.Text = item.HintText;
				Hint.UserGuidePage = string.Empty;
				if(legend != null)
					Hint.HintSurface = legend;
			}
			finally {
				Hint.BestLayout();
			}
		}
		/// <summary>
		/// Converts the screen location into the active text view's client coordinates and, for
		/// each rectangle containing it, measures the distance to that rectangle's bottom and right
		/// edges, keeping the largest of each. Example: client point (100,80) inside a rect with
		/// Right 250 and Bottom 140 gives top 60 and right 150. Since 60 &lt; 150, the hint moves
		/// down 60 if it still fits above the working area's bottom; otherwise it moves right by
		/// 150, clamped to the working area's right edge.
		/// </summary>
		protected virtual void CorrectHintLocation(Rectangle[] previewRectangles, ref Point location) {
			if(previewRectangles == null || previewRectangles.Length == 0)
				return;
			int topIntersection = 0;
			int rightIntersection = 0;
			TextView textView = DevExpress.SolriNex.Core.SolriNex.TextViews.Active;
			if(textView == null)
				return;
            Point textViewLocation = textView.ToClientPoint(location);
            bool intersects = false;
            foreach(Rectangle rect in previewRectangles) {
                if(rect.Contains(textViewLocation)){
                    intersects = true;
                    int alternativeTopIntersection = rect.Bottom - textViewLocation.Y;
                    int alternativeRightIntersection = rect.Right - textViewLocation.X;
                    if(alternativeTopIntersection > topIntersection)
                        topIntersection = alternativeTopIntersection;
                    if (alternativeRightIntersection > rightIntersection)
                        rightIntersection = alternativeRightIntersection;
                }
			}
            if(!intersects)
                return;
			Screen screen = Screen.FromPoint(location);
			if(screen == null)
				return;
			int hintHeight = Hint.Height;
			int hintWidth = Hint.Width;
			if(topIntersection < rightIntersection && topIntersection != 0)
				if(location.Y + hintHeight + topIntersection <= screen.WorkingArea.Bottom) {
					location = new Point(location.X, location.Y + topIntersection);
					return;
				}
			int alternativeHintLocationX = location.X + rightIntersection;
			if(alternativeHintLocationX + hintWidth > screen.WorkingArea.Right)
				alternativeHintLocationX = screen.WorkingArea.Right - hintWidth;
			location = new Point(alternativeHintLocationX, location.Y);
        }
        /// <summary>
        /// Pulls the hint back so its right and bottom edges stay inside the working area of the
        /// screen containing the location; the left and top edges are not checked.
        /// </summary>
        private void CheckIfHintOnScreen(ref Point location) {
            int locationX = location.X;
            int locationY = location.Y;
            int hintHeight = Hint.Height;
            int hintWidth = Hint.Width;
            Screen screen = Screen.FromPoint(location);
            if (screen == null)
                return;
            if (locationX + hintWidth > screen.WorkingArea.Right)
                locationX = screen.WorkingArea.Right - hintWidth;
            if (locationY + hintHeight > screen.WorkingArea.Bottom)
                locationY = screen.WorkingArea.Bottom - hintHeight;
            location = new Point(locationX, locationY);
        }
		/// <summary>
		/// The preview is shown before the hint because its rectangles and legend feed the hint's
		/// placement and content.
		/// </summary>
		public void DisplayHintAndPreview() {
			_AbortPreview = false;
            _PreparingPreview = true;
			Rectangle[] previewRectangles;
			HintSurface hintLegend;
			try {
				DisplayPreview(out previewRectangles, out hintLegend);
			}
			finally {
                _PreparingPreview = false;
			}
			// A hide requested during preparation hides everything again and clears the selection
			// here, because SetSelectedItem does not clear it while a preview is being prepared.
			if(_AbortPreview) {
				HideHintAndPreview();
				_SelectedItem = null;
				_SelectedSubMenuItem = null;
				return;
			}
			DisplayHint(previewRectangles, hintLegend);
            ReshowPopupMenu();
			_ShowingPreview = true;
		}
		public virtual void HideHintAndPreview() {
			// A hide arriving while DisplayPreview runs is recorded so DisplayHintAndPreview
			// abandons the hint afterwards.
			_AbortPreview = _PreparingPreview;
			try {
				HideHint();
				HidePreview();
			}
			finally {
				_ShowingPreview = false;
			}
		}
		public virtual void DisplayHint() {
			DisplayHint(null, null);
		}
        /// <summary>
        /// A submenu item's Provider supplies the caption and text. The method returns without
        /// showing anything when there is no item, when hints are disabled, or when the caption or
        /// text is empty. Placement is done in three steps: clamp the preferred location to the
        /// screen; move the hint 5 px to the right of the union of menu and submenu (the menu alone
        /// when the submenu rectangle is empty), or 5 px to its left if the right side lacks room;
        /// then clamp again and step off the preview and menu rectangles.
        /// </summary>
        public virtual void DisplayHint(Rectangle[] previewRectangles, HintSurface legend) {
            ISmartTagItem item = SelectedItem;
            if(item is SubMenuItem)
                item = ((SubMenuItem)item).Provider;
            if(item == null)
                return;
            if(!DevExpress.SolriNex.Core.SolriNex.BigHint.HintIsEnabled(_BigHint))
                return;
            string caption = item.HintCaption;
            if(caption == null || caption.Length == 0)
                return;
			string text = item.HintText;
            if(text == null || text.Length == 0)
                return;
            PrepareHint(item, legend);
            Point hintLocation = GetBestHintLocation();
            CheckIfHintOnScreen(ref hintLocation);
            Rectangle hintRect = new Rectangle(hintLocation, Hint.Size);
            Rectangle intersectionRect = Rectangle.Union(MenuRect, SubMenuRect.IsEmpty ? MenuRect : SubMenuRect);
            if (intersectionRect.IntersectsWith(hintRect)) {
                if (ScreenHasEnoughSpaceToTheRight(intersectionRect, hintRect))
                    hintLocation.X = intersectionRect.Right + 5;
                else
                    hintLocation.X = intersectionRect.Location.X - Hint.Size.Width - 5;
            }
            CheckIfHintOnScreen(ref hintLocation);
			List<Rectangle> rectangles = previewRectangles != null ? new List<Rectangle>(previewRectangles) : new List<Rectangle>();
			rectangles.Add(MenuRect);
			rectangles.Add(SubMenuRect);
			Rectangle[] rects = rectangles.ToArray();
            CorrectHintLocation(rects, ref hintLocation);
			Hint.ShowAt(hintLocation);
			// Clears _Hint when the window closes, so the next Hint access builds a fresh one.
			Hint.Closed += new EventHandler(ehHintClosed);
			Hint.CloseByTimer(INT_RefactorHintDisplayTime);
		}
		public virtual void HideHint() {
			// Stopping the delay timer keeps a pending display from firing after the hide.
			StopHintTimer();
			if (_Hint != null) {
                // When the window handle exists, the close is queued onto the hint's UI thread;
                // otherwise Close is called directly.
                if (_Hint.IsHandleCreated)
                    _Hint.BeginInvoke(new CloseHintHandler(CloseHint));
                else
	    			_Hint.Close();
			}
		}

		private bool ScreenHasEnoughSpaceToTheRight(Rectangle menuRect, Rectangle hintRect) {
			int hintWidth = hintRect.Width;
            Screen screen = Screen.FromPoint(menuRect.Location);
            if (screen == null)
                return false;
            // Requires room for the hint plus a 5 px gap strictly inside the working area.
            // Example: a menu right edge of 400 and a hint width of 300 need the working area's
            // right edge to be beyond 705.
            return menuRect.Right + hintWidth + 5 < screen.WorkingArea.Right;
        }

        private void CloseHint() {
            if (_Hint != null)
                _Hint.Close();
        }
		public virtual void DisplayPreview() {
			if(_SelectedItem == null)
				return;
			_SelectedItem.ShowPreview(MenuRect);
			StartPreviewTimer(INT_RefactorPreviewDisplayTime);
		}
		public virtual void DisplayPreview(out Rectangle[] previewRectangles, out HintSurface hintLegend) {
			previewRectangles = null;
			hintLegend = null;
            if(_SelectedItem == null)
                return;
			_SelectedItem.ShowPreview(MenuRect, out previewRectangles, out hintLegend);
			StartPreviewTimer(INT_RefactorPreviewDisplayTime);
		}
		/// <summary>
		/// SetSelectedItem hides before it changes _SelectedItem, so the item being replaced hides
		/// its own preview.
		/// </summary>
		public virtual void HidePreview() {
			StopPreviewTimer();
			if(_SelectedItem != null)
				_SelectedItem.HidePreview(MenuRect);
		}
		public void ClearSelectedItem() {
			SetSelectedItem(null);
		}
		public void SetSelectedItem(ISmartTagItem item) {
			SetSelectedItem(item, null);
		}
		/// <summary>
		/// Does nothing when the same item and subitem are already selected. Clearing both hides at
		/// once; any other selection schedules a reshow after 250 ms. The fields are assigned in
		/// finally, except that a clear arriving during preview preparation leaves the old item in
		/// place for DisplayHintAndPreview's abort path to clear.
		/// </summary>
		public void SetSelectedItem(ISmartTagItem item, SubMenuItem subMenuItem) {
			if(_SelectedItem == item && _SelectedSubMenuItem == subMenuItem)
				return;
			try {
				if(item == null && subMenuItem == null) {
					HideHintAndPreview();
				}
				else {
					InitiateHintAndPreviewReshow();
				}
			}
			finally {
				if(!_PreparingPreview || item != null || subMenuItem != null) {
					_SelectedItem = item;
					_SelectedSubMenuItem = subMenuItem;
				}
			}
		}
		public int Margin { get { return _Margin; } }
		public ISmartTagItem SelectedItem { get { return _SelectedItem; } }
		public SubMenuItem SelectedSubMenuItem { get { return _SelectedSubMenuItem; } }
		public MessageHint Hint {
			get {
				// RequestNewHint is virtual, so subclasses can supply a different MessageHint.
				if(_Hint == null)
					_Hint = RequestNewHint();
				return _Hint;
			}
			set { _Hint = value; }
		}
		public bool HintIsAlive { get { return _Hint != null; } }
		public bool ShowingPreview { get { return _ShowingPreview; } }
	}
}
