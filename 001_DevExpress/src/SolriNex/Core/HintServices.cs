/*
 * Manages the hint windows shown over the IDE: a shortcuts hint, a feature actions hint stacked
 * against it, a solution process hint, a big feedback window and mouse-hover tooltips.
 * HintServices keeps one reference plus a separate visibility flag per window; the Show methods
 * close, hide or dispose the current window before storing the new one, and the Hide methods clear
 * both. The static Engine property resolves the registered hinting engine on demand through the
 * loader. Tooltips run on two WinForms timers, one to show after a delay and one to auto-hide.
 * Window-moved and output-pane events, subscribed in InitializeService, re-lay out the shortcuts
 * and feature actions hints as one block, and HintSettings supplies delays and visual defaults.
 */
#region Using Directives

using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Threading;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Win32;
using EnvDTE;
using RECT = DevExpress.SolriNex.Win32.RECT;
using POINT = DevExpress.SolriNex.Win32.POINT; 

#endregion

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Provides a set of methods for hinting (shortcut hinting, utilized by any feature, 
	/// tooltips shown when hovering the mouse over a feature name, etc.)
	/// </summary>
	public sealed class HintServices : Service, IHintingEngine
	{
		#region Data

		/// <summary>
		/// Options storage path for suppressed shortcut hints; each hint gets one boolean under the
		/// "Suppress" section, keyed by its StorageKey.
		/// </summary>
		private const string STR_HintingShortcuts = @"Hinting\Shortcut Hints";

		#endregion

		#region Static Properties

		private static IHintingEngine _Engine;
		/// <summary>
		/// When no engine is set, the getter demands the "Hinting" service from the loader and then
		/// returns whatever _Engine holds, which stays null if nothing assigned it; a failed demand
		/// is logged, not thrown.
		/// </summary>
		internal static IHintingEngine Engine
		{
			get
			{
				if (_Engine == null)
				{
					DemandResult result = SolriNex.LoaderEngine.DemandService("Hinting");
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						Log.SendErrorWithStackTrace("Attempt to demand HintingServices has failed.");
				}
				return _Engine;
			}
			set
			{
				// Only one non-null engine may be installed: assigning null always succeeds, so
				// the engine can be cleared and set again, but replacing one engine with another
				// throws.
				if (_Engine != null && value != null)
					throw new InvalidOperationException("HintingServices.Engine is already set.");
				_Engine = value;
			}
		}

		#endregion

		#region Fields

		/// <summary>
		/// Current shortcuts hint window, null when none is shown; its visibility is tracked
		/// separately in _ShortcutsHintIsVisible.
		/// </summary>
		internal FrmShortcutsHint _FrmShortcutsHint;
		/// <summary>
		/// A hint that ShowShortcutsHint refuses to display while it is stored here; showing any
		/// other hint clears it.
		/// </summary>
		internal ShortcutsHint _HiddenShortcutsHint;
		internal HintWindowBase _FrmSolutionProcessHint;
		internal HintWindowBase _FeatureActionsHint;
		FrmBigFeedback _FrmBigFeedback;
		FrmTooltipWindow _FrmTooltipWindow;
		System.Windows.Forms.Timer _TooltipShowTimer;
		System.Windows.Forms.Timer _TooltipHideTimer;

		Control _LastTooltipControlUnderMouse;
		ITooltipProvider _LastITooltipProvider;
		/// <summary>
		/// The visibility flags are kept alongside the window references; the visibility properties
		/// require both the reference and the flag.
		/// </summary>
		private bool _ShortcutsHintIsVisible;
		private bool _SolutionProcessHintIsVisible;
		private bool _FeatureActionsHintIsVisible;
		/// <summary>
		/// Captured in InitializeService and used by ShowBigFeedback, so that method requires the
		/// service to be initialized first.
		/// </summary>
		private SynchronizationContext _Context;		

		#endregion

		#region Constructors

		internal HintServices()
		{
			// The timers are created stopped; their intervals are assigned from settings each time
			// they are enabled.
			_TooltipShowTimer = new System.Windows.Forms.Timer();
			_TooltipShowTimer.Tick += new EventHandler(ShowTooltipTimer_Tick);
			_TooltipHideTimer = new System.Windows.Forms.Timer();
			_TooltipHideTimer.Tick += new EventHandler(HideTooltipTimer_Tick);
		}

		#endregion

		protected internal override void InitializeService(InitializeCause cause)
		{
			HandleEvents();
			base.InitializeService(cause);
			// If the initializing thread has no context, a base SynchronizationContext is used,
			// whose Post queues callbacks to the thread pool instead of a UI thread.
			_Context = SynchronizationContext.Current;
			if (_Context == null)
				_Context = new SynchronizationContext();
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			UnHandleEvents();
		}

		#region Public Members

		#region IHintServices

		/// <summary>
		/// Retrieves array of all available shortcuts.
		/// </summary>
		/// <returns>Array of all available shortcuts.</returns>
		public ShortcutsHintRows GetAvailableShortcuts()
		{
			// The empty collection goes out through the event for handlers to fill; the result is
			// whatever AvailableShortcuts holds after they ran.
			ShortcutsHintRows allShortcuts = new ShortcutsHintRows();
			GetAvailableShortcutsEventArgs ea = new GetAvailableShortcutsEventArgs(allShortcuts);
			EventNexus.OnGetAvailableShortcuts(ea);
			return ea.AvailableShortcuts;
		}

		public void HideShortcutsHint(bool slideDown)
		{
			HideShortcutsHint(null, slideDown);
		}

		public void HideShortcutsHint(ShortcutsHint shortcutsHint)
		{
			HideShortcutsHint(shortcutsHint, false);
		}

		/// <summary>
		/// A null shortcutsHint hides whatever is shown; a non-null one hides the window only if it
		/// is the hint currently displayed.
		/// </summary>
		public void HideShortcutsHint(ShortcutsHint shortcutsHint, bool slideDown)
		{
			if (_FrmShortcutsHint == null)
				return;
			if (shortcutsHint != null && _FrmShortcutsHint.ShortcutsHint != shortcutsHint)
				return;
			if (slideDown)
			{
				_FrmShortcutsHint.SlideDownHide();
			}
			else
				_FrmShortcutsHint.Close();
			// The reference is cleared before UpdateHintsPosition so a remaining feature actions
			// hint is laid out on its own.
			_FrmShortcutsHint = null;
			UpdateHintsPosition();
			_ShortcutsHintIsVisible = false;
		}
	
		public void HideShortcutsHint()
		{
			HideShortcutsHint(false);
		}

		public void HideSolutionProcessHint(HintWindowBase hint)
		{
			if (_FrmSolutionProcessHint == null)
				return;
			// Same matching rule as HideShortcutsHint: null means any hint, otherwise only the one
			// currently held.
			if (hint != null && _FrmSolutionProcessHint != hint)
				return;
			try
			{
				_FrmSolutionProcessHint.Hide();
			}
			finally
			{
				// Cleared in finally so the reference and flag are reset even if Hide throws.
				_FrmSolutionProcessHint = null;
				_SolutionProcessHintIsVisible = false;
			}
		}
	
		public void HideTooltip()
		{
			if (_FrmTooltipWindow != null)
			{
				// Tooltip windows are disposed rather than hidden; ShowTooltip creates a fresh one
				// each time.
				_FrmTooltipWindow.Dispose();
				_FrmTooltipWindow = null;
			}
		}
	
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsHintSuppressed(string storageKey)
		{
			// A key never written reads as false, so hints are shown until explicitly suppressed.
			using (DecoupledStorage storage = SolriNex.Options.GetStorage(STR_HintingShortcuts))
				return storage.ReadBoolean("Suppress", storageKey, false);
		}
	
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsHintSuppressed(ShortcutsHint shortcutsHint)
		{
			// shortcutsHint must be non-null, since its StorageKey is read directly.
			return IsHintSuppressed(shortcutsHint.StorageKey);
		}
		
		public bool IsShortcutsHintVisible(ShortcutsHint shortcutsHint)
		{
			if (_FrmShortcutsHint == null)
				return false;
			// Visible only when a window exists, it matches the given hint (or the hint is null),
			// and the flag is set.
			if (shortcutsHint != null && _FrmShortcutsHint.ShortcutsHint != shortcutsHint)
				return false;

			return _ShortcutsHintIsVisible;
		}
	
		public bool IsSolutionProcessHintVisible(HintWindowBase hint)
		{
			if (_FrmSolutionProcessHint == null)
				return false;
			if (hint != null && _FrmSolutionProcessHint != hint)
				return false;

			return _SolutionProcessHintIsVisible;
		}

		public void RefreshForm()
		{
			if (_FrmShortcutsHint != null)
				_FrmShortcutsHint.RefreshForm();
		}

		public void RefreshSolutionForm()
		{
			if (_FrmSolutionProcessHint != null)
				_FrmSolutionProcessHint.Invalidate();
		}

		public bool ShortcutsHintIsFocused
		{
			get
			{
				if (_FrmShortcutsHint == null)
					return false;
				return _FrmShortcutsHint.ContainsFocus;
			}
		}

		public void ShowBigFeedback(string message)
		{
			if (!SolriNex.Hints.Settings.BigFeedbackEnabled)
				return;
			// The feedback is placed over the active text view's screen bounds; with no active
			// view nothing is shown.
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			ShowBigFeedback(textView.ScreenBounds, message);
		}

		public void ShowBigFeedback(HWND hWND, string message)
		{
			if (hWND.IsEmpty)
				return;
			// The client rectangle is in client coordinates, so its top-left is converted to
			// screen coordinates and combined with the client size to cover the client area on
			// screen.
			Point viewPosition = (Point)((RECT)hWND.ClientRect).TopLeft;
			viewPosition = (Point)NativeMethods.ClientToScreen(hWND, (POINT)viewPosition);
			Rectangle bounds = new Rectangle(viewPosition, (Size)hWND.ClientRect.Size);
			ShowBigFeedback(bounds, message);
		}

		public void ShowBigFeedback(Rectangle bounds, string message)
		{
			if (!SolriNex.Hints.Settings.BigFeedbackEnabled)
				return;
			// The window is created inside the posted callback, on the captured context's thread;
			// disposing the previous window first keeps at most one feedback window.
			_Context.Post((object state) =>
					{
						if (_FrmBigFeedback != null)
							_FrmBigFeedback.Dispose();
						_FrmBigFeedback = new FrmBigFeedback();
						_FrmBigFeedback.Text = message;
						_FrmBigFeedback.TargetWindowRectangle = bounds;
						_FrmBigFeedback.Show();
					}, null);
		}

		/// <summary>
		/// Displays what keyboard combinations are assigned to a given feature.
		/// </summary>
		/// <param name="shortcutsHint"></param>
		public void ShowShortcutsHint(ShortcutsHint shortcutsHint)
		{
			// This check reads Settings through Engine, while the overload it calls checks
			// SolriNex.Hints.Settings again.
			if (!Settings.ShortcutsHintsEnabled)
				return;

			ShowShortcutsHint(shortcutsHint, false);
		}

		/// <summary>
		/// Displays what keyboard combinations are assigned to a given feature.
		/// </summary>
		/// <param name="shortcutsHint"></param>
		/// <param name="forceDisplay"></param>
		public void ShowShortcutsHint(ShortcutsHint shortcutsHint, bool forceDisplay)
		{
			ShowShortcutsHint(shortcutsHint, forceDisplay, false);
		}

		/// <summary>
		/// Displays what keyboard combinations are assigned to a given feature.
		/// </summary>
		/// <param name="shortcutsHint"></param>
		/// <param name="forceDisplay"></param>
		/// <param name="designTime"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ShowShortcutsHint(ShortcutsHint shortcutsHint, bool forceDisplay, bool designTime)
		{
			ShowShortcutsHint(shortcutsHint, forceDisplay, designTime, null, null, null, null);
		}

		/// <summary>
		/// Displays what keyboard combinations are assigned to a given feature.
		/// </summary>
		/// <param name="shortcutsHint"></param>
		/// <param name="forceDisplay"></param>
		/// <param name="designTime"></param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ShowShortcutsHint(ShortcutsHint shortcutsHint, bool forceDisplay, bool designTime, string key, string behavior, string undefinedText, string orText)
		{
			// Gates in order: hints enabled, non-null hint, not suppressed unless forceDisplay,
			// IDE active, and not the hint marked hidden.
			if (!SolriNex.Hints.Settings.ShortcutsHintsEnabled)
				return;

			if (shortcutsHint == null)
				return;
		
			if (!forceDisplay && IsHintSuppressed(shortcutsHint))
				return;
		
			if (!SolriNex.IDE.IsActive)
				return;
		
			// A hint marked through SetHiddenShortcutsHint stays blocked until a different hint is
			// shown, which clears the mark.
			if (_HiddenShortcutsHint != null && _HiddenShortcutsHint == shortcutsHint)
				return;

			try
			{
				_HiddenShortcutsHint = null;
				if (_FrmShortcutsHint != null)
					_FrmShortcutsHint.Close();
			
				_FrmShortcutsHint = new FrmShortcutsHint();
				_FrmShortcutsHint.ShortcutsHint = shortcutsHint;
				_FrmShortcutsHint.DesignTime = designTime;
	
				// Null optional texts leave the form's own defaults in place.
				if (undefinedText != null)
					_FrmShortcutsHint.UndefinedText = undefinedText;
				if (orText != null)
					_FrmShortcutsHint.OrText = orText;
				if (key != null)
					_FrmShortcutsHint.Key = key;
				if (behavior != null)
					_FrmShortcutsHint.Behavior = behavior;

				// Handlers are attached before Show so they are in place whenever the form asks
				// for its start location or reports slide steps.
				_FrmShortcutsHint.LocationInternalChanged += new LocationInternalChangedEventHandler(FrmShortcutsHint_LocationInternalChanged);
				_FrmShortcutsHint.SlideStepDone += new SlideStepDoneEventHandler(FrmShortcutsHint_SlideStepDone);
				
				_FrmShortcutsHint.Show();
				_ShortcutsHintIsVisible = true;
			}
			catch (Exception ex)
			{
				// Failures are logged and swallowed so a broken hint window does not propagate to
				// the caller.
				Log.SendException(ex);
			}
		}

		private void CalcSolutionProcessHintLocation(TextView view, HintWindowBase hint, bool locateAtViewTop)
		{
			Point processLocation;
			// Hint goes to the view's right edge with a 2-pixel margin; e.g. view Right=1000,
			// Top=100, Bottom=700 and hint 200x50 give (798,100) at the top or (798,648) at the
			// bottom.
			processLocation = new Point(view.ScreenBounds.Right - hint.Width - 2, view.ScreenBounds.Top);

			if (!locateAtViewTop)
				processLocation = new Point(view.ScreenBounds.Right - hint.Width - 2, view.ScreenBounds.Bottom - hint.Height-2);

			hint.Left = processLocation.X;
			hint.Top = processLocation.Y;
		}

		public void ShowSolutionProcessHint(TextView view, HintWindowBase hint)
		{
			ShowSolutionProcessHint(view, hint, false);
		}

		public void ShowSolutionProcessHint(TextView view, HintWindowBase hint, bool locateAtViewTop)
		{
			if (hint == null || !SolriNex.IDE.IsActive || view == null)
				return;
			// Showing the hint already held is a no-op; a different previous hint is closed, not
			// just hidden.
			if (_FrmSolutionProcessHint == hint)
				return;

			if (_FrmSolutionProcessHint != null)
				_FrmSolutionProcessHint.Close();

			_FrmSolutionProcessHint = hint;

			CalcSolutionProcessHintLocation(view, _FrmSolutionProcessHint, locateAtViewTop);

			_FrmSolutionProcessHint.TopMost = true;
			_FrmSolutionProcessHint.Show();
			_SolutionProcessHintIsVisible = true;
		}
	
		public void SuppressFutureShortcutsHintAppearances(ShortcutsHint shortcutsHint)
		{
			if (shortcutsHint == null)
				return;
			SuppressFutureShortcutsHintAppearances(shortcutsHint.StorageKey);
		}

		public void SuppressFutureShortcutsHintAppearances(string shortcutsHintStorageKey)
		{
			// Only true is ever written here; nothing in this class clears a suppression.
			using (DecoupledStorage storage = SolriNex.Options.GetStorage(STR_HintingShortcuts))
				storage.WriteBoolean("Suppress", shortcutsHintStorageKey, true);
		}
		#endregion
		#region ITextHinting
		public void ShowTooltip(int xPos, int yPos, string hintText)
		{
			HideTooltip();
			_FrmTooltipWindow = new FrmTooltipWindow();
			_FrmTooltipWindow.Information = hintText;
			Screen cursorScreen = SolriNex.Graphics.GetScreenAt(xPos, yPos);
			if (cursorScreen != null)
				{
					// Only horizontal overflow is corrected: e.g. screen right 1920, tooltip width
					// 300, xPos 1800 moves to 1620; yPos is never adjusted.
					if (xPos + _FrmTooltipWindow.Width > cursorScreen.Bounds.Right)
						xPos = cursorScreen.Bounds.Right - _FrmTooltipWindow.Width;
				}
			_FrmTooltipWindow.Location = new Point(xPos, yPos);
			_FrmTooltipWindow.Show();
		}
		public void SetLastTooltipControlUnderMouse(ITooltipProvider iTooltipProvider, Control control)
		{
			// The provider is updated even when the control is unchanged, so the latest provider
			// is the one the show timer uses.
			_LastITooltipProvider = iTooltipProvider;

			if (_LastTooltipControlUnderMouse == control)
				return;
			// Both timers stop on a control change so a pending show or hide for the previous
			// control cannot fire.
			_TooltipHideTimer.Enabled = false;
			_TooltipShowTimer.Enabled = false;
			_LastTooltipControlUnderMouse = control;
			if (_LastTooltipControlUnderMouse == null)
				HideTooltip();
			else
			{
				// The delay is read from settings on every hover, so setting changes apply to the
				// next one.
				_TooltipShowTimer.Interval = SolriNex.Hints.Settings.ToolTipInitialDelay;
				_TooltipShowTimer.Enabled = true;
			}
			
		}
		#endregion
		#region IFeatureActionsHint

		public void HideFeatureActionsHint(HintWindowBase hint)
		{
			if (_FeatureActionsHint == null)
				return;
			if (hint != null && _FeatureActionsHint != hint)
				return;
			try
			{
				_FeatureActionsHint.Hide();
			}
			finally
			{
				_FeatureActionsHint = null;
				_FeatureActionsHintIsVisible = false;
			}		
		}
		
		/// <summary>
		/// The previous window is hidden, then the reference and flag are reset, before the new
		/// hint is stored and flagged visible ahead of its asynchronous show.
		/// </summary>
		public void ShowFeatureActionsHint(HintWindowBase hint)
		{
			if (hint == null || !SolriNex.IDE.IsActive)
				return;

			if (_FeatureActionsHint != null)
				_FeatureActionsHint.Hide();

			HideFeatureActionsHint(null);

			_FeatureActionsHint = hint;
			_FeatureActionsHintIsVisible = true;
			ShowWindowAsync(_FeatureActionsHint);
		}

		/// <summary>
		/// The window argument is only null-checked; the callback shows whatever
		/// _FeatureActionsHint holds when it runs, so a hint hidden meanwhile is not shown.
		/// </summary>
		private void ShowWindowAsync(HintWindowBase window)
		{
			if (window == null)
				return;

			SendOrPostCallback callback = delegate(object state)
			{
				AsincCallBack();
			};

			// With a current context the show is posted to run later on it; without one it runs
			// immediately on this thread.
			SynchronizationContext context = SynchronizationContext.Current;
			if (context != null)
				context.Post(callback, null);
			else
				callback(null);
		}

		private void AsincCallBack()
		{
			if (_FeatureActionsHint == null)
				return;
			try
			{
				_FeatureActionsHint.Show();
				// After showing, both hints are re-laid out so the new window stacks with any
				// shortcuts hint.
				UpdateHintsPosition();
			}
			catch (Exception ex)
			{
				Log.SendExceptionSync(ex);
			}
		}
		#endregion
		#endregion

		#region Public Properties

		#region IHintServices

		public HintSettings Settings
		{
			get
			{
				// Reads from the static Engine rather than from this instance's own state.
				return HintServices.Engine.Settings;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShortcutsHintIsUp
		{
			// True whenever a window reference exists, regardless of the visibility flag.
			get { return _FrmShortcutsHint != null; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use IsShortcutsHintVisible instead.")]
		public bool ShortcutsHintIsVisible
		{
			get { return ShortcutsHintIsUp && _ShortcutsHintIsVisible; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SolutionProcessHintVisible
		{
			get { return _FrmSolutionProcessHint != null && _SolutionProcessHintIsVisible; }
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool FeatureActionsHintVisible
		{
			get { return _FeatureActionsHint != null && _FeatureActionsHintIsVisible; }
		}

		public Rectangle ShortcutsHintBounds
		{
			get
			{
				// Empty unless a window exists and is flagged visible.
				if (!ShortcutsHintIsUp || !_ShortcutsHintIsVisible)
					return Rectangle.Empty;
				return _FrmShortcutsHint.Bounds;
			}
		}
		#endregion

		protected internal override string Name
		{
			// Matches the service name the Engine getter demands from the loader.
			get { return "Hinting"; }
		}

		#endregion

		#region Protected Members

		#region Event Handlers

		private void EventNexus_OutputWindowPaneUpdated(OutputWindowPane pane)
		{
			UpdateHintsPosition();
		}

		void EventNexus_WindowMoved(Window window, int left, int top, int width, int height)
		{
			// The move arguments are ignored; any window move triggers a full re-layout, deferred
			// through the current context when one exists, with errors logged.
			SendOrPostCallback callback = delegate(object state)
			{
				try
				{
					UpdateHintsPosition();
				}
				catch (Exception ex)
				{
					Log.SendException(ex);
				}
			};

			SynchronizationContext context = SynchronizationContext.Current;
			if (context != null)
				context.Post(callback, null);
			else
				callback(null);

		}

		void HandleEvents()
		{
			EventNexus.WindowMoved += EventNexus_WindowMoved;
			EventNexus.OutputWindowPaneUpdated += new OutputWindowPaneHandler(EventNexus_OutputWindowPaneUpdated);
		}

		void UnHandleEvents()
		{
			EventNexus.WindowMoved -= EventNexus_WindowMoved;
			// Removal with a new delegate works because delegates compare equal by target and
			// method.
			EventNexus.OutputWindowPaneUpdated -= new OutputWindowPaneHandler(EventNexus_OutputWindowPaneUpdated);
		}

		private void ShowTooltipTimer_Tick(object sender, EventArgs e)
		{
			// Disabled first so the show timer fires once per hover; the hide timer then runs for
			// the auto-pop delay.
			_TooltipShowTimer.Enabled = false;
			if (_LastTooltipControlUnderMouse == null)
				return;
			if (_LastITooltipProvider == null)
				return;
			_LastITooltipProvider.ShowToolTip(_LastTooltipControlUnderMouse);
			_TooltipHideTimer.Interval = SolriNex.Hints.Settings.ToolTipAutoPopDelay;
			_TooltipHideTimer.Enabled = true;
		}

		private void HideTooltipTimer_Tick(object sender, EventArgs e)
		{
			_TooltipHideTimer.Enabled = false;
			HideTooltip();
		}

		private void HideFeatureActionsHint()
		{
			HideFeatureActionsHint(null);
		}

		#endregion
		#region Sorting Hints Events

		/// <summary>
		/// Requires both windows to exist; topRight is the right edge of the stacked block. For
		/// topRight (1000,500), shortcuts 300x100 and feature 250x80: normal puts the feature at
		/// (750,500) and shortcuts at (700,580); inverted puts shortcuts at (700,500) and the
		/// feature at (750,600).
		/// </summary>
		void SetHintsLocation(Point topRight, bool invertSlide)
		{
			Point featureHintLocation = Point.Empty;
			Point shortcutHintLocation = Point.Empty;
			int x = topRight.X;
			if (invertSlide)
			{
				shortcutHintLocation = new Point(x - _FrmShortcutsHint.Width, topRight.Y);
				featureHintLocation = new Point(x - _FeatureActionsHint.Width, topRight.Y + _FrmShortcutsHint.Height);
			}
			else
			{
				shortcutHintLocation = new Point(x - _FrmShortcutsHint.Width, topRight.Y + _FeatureActionsHint.Height);
				featureHintLocation = new Point(x - _FeatureActionsHint.Width, topRight.Y);
			}

			_FeatureActionsHint.Location = featureHintLocation;
			_FrmShortcutsHint.Location = shortcutHintLocation;
		}

		/// <summary>
		/// Computes the shortcuts hint's final position as SetHintsLocation does, then offsets it
		/// by the sender's height: below it for a normal slide, above it when inverted. E.g. final
		/// (700,580) with height 100 gives (700,680); inverted (700,500) gives (700,400).
		/// </summary>
		Point GetStartSlideLocation(Form senderForm, Point topRight, bool invertSlide)
		{
			Point normalLocation = Point.Empty;
			Point invertLocation = Point.Empty;
			int x = topRight.X;
			if (invertSlide)
			{
				normalLocation = new Point(x - _FrmShortcutsHint.Width, topRight.Y);
				invertLocation = new Point(normalLocation.X, normalLocation.Y - senderForm.Height);
			}
			else
			{
				normalLocation = new Point(x  - _FrmShortcutsHint.Width, topRight.Y + _FeatureActionsHint.Height);
				invertLocation = new Point(normalLocation.X, normalLocation.Y + senderForm.Height);
			}
			return invertLocation;
		}

		void UpdateHintsPosition()
		{
			if (_FeatureActionsHint == null && _FrmShortcutsHint == null)
				return;
			// Combined bounds have summed heights and the largest width; Empty means nothing
			// measurable to place.
			Rectangle rect = GetTotalBounds(_FeatureActionsHint, _FrmShortcutsHint);

			if (rect == Rectangle.Empty)
				return;

			bool invertSlide;
			// A Point.Empty result is treated as no placement found.
			Point topRight = FrmShortcutsHint.CalculateLocation(rect, out invertSlide);

			if (topRight == Point.Empty)
				return;
			if (_FeatureActionsHint != null && _FrmShortcutsHint != null)
			{
				// The computed point is the block's left edge, so adding the block width gives its
				// right edge, e.g. 700 + 300 = 1000.
				Point point = new Point(topRight.X + rect.Width, topRight.Y);
				SetHintsLocation(point, invertSlide);
			}
			else if (_FeatureActionsHint != null)
				_FeatureActionsHint.Location = topRight;
			else
				_FrmShortcutsHint.Location = topRight;
		}

		/// <summary>
		/// Keeps the feature actions hint attached to the shortcuts hint on every slide step, right
		/// edges aligned. A normal slide (down) puts it directly below the shortcuts hint, and any other
		/// slide type puts it directly above. Location is assigned only when it differs, which
		/// avoids redundant moves.
		/// </summary>
		private void FrmShortcutsHint_SlideStepDone(object sender, SlideStepDoneEventArgs ea)
		{
			if (_FeatureActionsHint == null)
				return;

			Form frmShortcutsHint = sender as Form;
			if (frmShortcutsHint == null)
				return;

			Point featurePoint = Point.Empty;
			if (ea.SlideType == SlideType.SlideDown)
			{
				var sLocation = frmShortcutsHint.Location;
				// E.g. shortcuts at (700,500) sized 300x100 with a feature hint 250x80 give
				// (750,600) for a downward slide and (750,420) otherwise.
				featurePoint = new Point(sLocation.X + frmShortcutsHint.Width - _FeatureActionsHint.Width, frmShortcutsHint.Location.Y + frmShortcutsHint.Height);
			}
			else
			{
				var sLocation = frmShortcutsHint.Location;
				featurePoint = new Point(sLocation.X + frmShortcutsHint.Width - _FeatureActionsHint.Width, frmShortcutsHint.Location.Y - _FeatureActionsHint.Height);
			}
			if (_FeatureActionsHint.Location != featurePoint)
				_FeatureActionsHint.Location = featurePoint;
		}

		void FrmShortcutsHint_LocationInternalChanged(object sender, GetLocationEventArgs ea)
		{
			Form frmShortcutHint = sender as Form;
			// Without a feature actions hint, ea is left unhandled and the form keeps its own
			// placement.
			if (frmShortcutHint == null || _FeatureActionsHint == null)
				return;
			Rectangle rect = GetTotalBounds(_FeatureActionsHint, _FrmShortcutsHint);
			if (rect == Rectangle.Empty)
				return;

			bool invert = false;
			Point first = FrmShortcutsHint.CalculateLocation(rect, out invert);
			if (first == Point.Empty)
				return;

			// Same layout as UpdateHintsPosition, but the form receives its slide start point,
			// offset by its own height, plus the slide direction.
			Point last = new Point(first.X + rect.Width, first.Y);
			ea.Location = GetStartSlideLocation(frmShortcutHint, last, invert);
			ea.InvertSlide = invert;
			ea.Handled = true;
		}

		private Rectangle GetTotalBounds(params Form[] forms)
		{
			Rectangle rt = Rectangle.Empty;
			if (forms == null || forms.Length < 1)
				return rt;
			int heigth = 0;
			int width = 0;
			// Null entries are skipped; e.g. forms 300x100 and 250x80 give a 300x180 rectangle at
			// (0,0).
			for (int i = 0; i < forms.Length; i++)
				if (forms[i] != null)
				{
					heigth += forms[i].Height;
					if (width < forms[i].Width)
						width = forms[i].Width;
				}
			rt.Height = heigth;
			rt.Width = width;
			return rt;
		}

		#endregion
		#endregion

		#region Internal Members

		internal void SetHiddenShortcutsHint(ShortcutsHint hint)
		{
			// Passing null clears the mark, letting any hint show again.
			_HiddenShortcutsHint = hint;
		}

		#endregion
	}

	#region HintSettings

	/// <summary>
	/// Tooltip delays are in milliseconds, as they are assigned to timer intervals.
	/// </summary>
	public class HintSettings
	{
		int _ToolTipAutomaticDelay = 500;
		int _ToolTipAutoPopDelay = 5000;
		int _ToolTipInitialDelay = 500;
		int _ToolTipReshowDelay = 100;

		#region Public Properties

		public int ToolTipAutomaticDelay
		{
			get { return _ToolTipAutomaticDelay; }
			set
			{
				if (_ToolTipAutomaticDelay == value)
					return;
				_ToolTipAutomaticDelay = value;
				// Setting the automatic delay rederives the others: 500 gives initial 500,
				// auto-pop 5000 and reshow 100 (integer division, so 7 gives 1). Individual
				// setters can override them afterwards.
				_ToolTipInitialDelay = _ToolTipAutomaticDelay;
				_ToolTipAutoPopDelay = 10 * _ToolTipAutomaticDelay;
				_ToolTipReshowDelay = _ToolTipAutomaticDelay / 5;
			}
		}

		public int ToolTipAutoPopDelay
		{
			get { return _ToolTipAutoPopDelay; }
			set
			{
				// The equality checks only skip a redundant write; no change notification is
				// raised.
				if (_ToolTipAutoPopDelay == value)
					return;
				_ToolTipAutoPopDelay = value;
			}
		}

		public int ToolTipInitialDelay
		{
			get { return _ToolTipInitialDelay; }
			set
			{
				if (_ToolTipInitialDelay == value)
					return;
				_ToolTipInitialDelay = value;
			}
		}

		public int ToolTipReshowDelay
		{
			get { return _ToolTipReshowDelay; }
			set
			{
				if (_ToolTipReshowDelay == value)
					return;
				_ToolTipReshowDelay = value;
			}
		}

		public FontStyle ToolTipFontStyle = FontStyle.Regular; 
		public string ToolTipFontName = "Arial"; 
		public int ToolTipFontSize = 9;
		public bool BigFeedbackEnabled = true;		// when false, BigFeedback isn't shown
		public bool ShortcutsHintsEnabled = true;		// when false, shortcut hints aren't shown

		public int FeedbackMaxHeight = 400; 
		public int FeedbackMaxWidth = 600;
		public int FeedbackRotationAngle = -10; 
		public double FeedbackOpacity = 40;
		public int FeedbackDisplayTime = 3800; 
		public Color FeedbackFillColor = Color.FromArgb(182, 252, 182); 
		public Color FeedbackBorderColor = Color.FromArgb(0, 100, 0);
		public string FeedbackFontName = "Impact";
		public FontStyle FeedbackFontStyle = FontStyle.Regular;

		public string TitleFontName = "Arial";
		public int TitleFontSize = 10;
		public FontStyle TitleFontStyle = FontStyle.Bold;

		public string LegendFontName = "Arial";
		public int LegendFontSize = 10;
		public FontStyle LegendFontStyle = FontStyle.Bold;

		public string KeyFontName = "Arial";
		public int KeyFontSize = 10;
		public FontStyle KeyFontStyle = FontStyle.Bold;

		public string BehaviorFontName = "Times New Roman";
		public int BehaviorFontSize = 12;
		public FontStyle BehaviorFontStyle = FontStyle.Regular;

		public string BehaviorEseldavoFontName = "Times New Roman";
		public int BehaviorEseldavoFontSize = 12;
		public FontStyle BehaviorEseldavoFontStyle = FontStyle.Bold;

		// Colors
		public Color TitleBackgroundColor = Color.FromArgb(233, 235, 243); 
		public Color LegendBackgroundColor = Color.FromArgb(172, 181, 212); 
		public Color DataBackgroundColor = Color.FromArgb(251, 252, 255);

		public Color TitleColor = Color.FromArgb(50, 67, 132); 
		public Color KeyTextColor = Color.FromArgb(63, 82, 143); 
		public Color LegendTextColor = Color.White;
		public Color BehaviorTextColor = Color.FromArgb(42, 66, 146);
		
		public Color HorizontalLineColor = Color.FromArgb(213, 219, 229);
		public Color VerticalLineColor = Color.FromArgb(187, 194, 221);

		public Color KeyVerticalHighlightColor = Color.FromArgb(194, 201, 224);
		public Color KeyVerticalShadowColor = Color.FromArgb(169, 176, 203);

		public Color BehaviorVerticalHighlightColor = Color.FromArgb(208, 214, 234);
		
		public Color LegendHorizontalHighlightColor = Color.FromArgb(179, 188, 217);
		public Color LegendHorizontalShadowColor = Color.FromArgb(162, 170, 198);

		public Color TitleOutlineColor = Color.FromArgb(177, 190, 209);
		public Color TitleHighlightColor = Color.FromArgb(241, 241, 242);
		public Color TitleDiagonalHighlightColor = Color.FromArgb(214, 220, 226);

		public Color FormOutlineColor = Color.FromArgb(131, 155, 191);
		public Color FormTopLineColor = Color.FromArgb(157, 168, 205);
		public Color FormInsideLowerRightShadowColor = Color.FromArgb(225, 231, 247);

		public Color GroupSeparatorColor = Color.FromArgb(181, 189, 217);

		#endregion
	}

	#endregion
}
