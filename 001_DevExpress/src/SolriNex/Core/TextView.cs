using System;
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Common;
using DevExpress.ZenmeRix.Interop;

using DevExpress.SolriNex.Diagnostics.TextViews;
using Microsoft.VisualStudio.TextManager.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using EnvDTE;
using TextPoint = EnvDTE.TextPoint;
using POINT = Microsoft.VisualStudio.OLE.Interop.POINT;
using EnvDTE80;

using HResult = DevExpress.ZenmeRix.Win32.HResult;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Wraps one Visual Studio text view. Public positions are one-based (line, offset); every call
	/// into the IVsTextView layer subtracts 1, and every value read back adds 1. Derived classes
	/// supply coordinates, cached view extents and drawing; this base class keeps the caches, the
	/// adornment bookkeeping and the focus and scroll notifications.
	/// </summary>
	public abstract class TextView : DevExpress.SolriNex.Common.DisposableObject, IDXCoreTextView
	{
		/// <summary>
		/// HRESULT returned by GetPointOfLineColumn when the requested text is hidden.
		/// LogGetPointErrors uses it to pick a specific log message.
		/// </summary>
		private const int HResultTextHidden = unchecked((int)0x80042005);
		/// <summary>
		/// Standard E_INVALIDARG HRESULT, returned when the line or column given to
		/// GetPointOfLineColumn is out of range.
		/// </summary>
		private const int HResultInvalidArg = unchecked((int)0x80070057);

		private CodeIssue _ActiveIssue;
		private IVsTextView _VsTextView;
		private IVsWindowFrame _VsWindowFrame;
		private IVsCodeWindow _VsCodeWindow;
		private TextViewEventSink _TextViewEvents;
		private int _LineHeight;
		private TextDocument _TextDocument;
		private bool _MeasurementsValid;
		private TextViewCaret _Caret;
		private TextViewLines _Lines;
		private TextViewSelection _Selection;
		private TextViewIntellisense _Intellisense;
		private VSSmartTagMonitor _VSSmartTagMonitor;
		private int _ViewChangeCount;
		private bool _CachedTopAndBottomLinesValid;
		private bool _HasFocus;
		private bool _CachedCoordinatesValid;
		private int _CachedDisplayTopLine;
		private int _CachedDisplayLeftColumn;
		private int _CachedVisibleLineCount;
		private int _CachedVisibleColumnCount;
		/// <summary>
		/// Pixel distance of the last vertical scroll, set in the scroll handler. It is reset to 0
		/// on every scroll notification, so a horizontal scroll leaves it at 0.
		/// </summary>
		internal int LastVertPixelsScrolled;
		/// <summary>
		/// Maps each adornment to the frame it reserved through ReserveSpace. Created lazily by the
		/// ReservedFrames property.
		/// </summary>
		private Dictionary<TextViewAdornment, IElementFrame> _ReservedFrames;
		/// <summary>
		/// Cache of frame bounds used by GetIntersectedBounds. Cleared on every editor scroll,
		/// because bounds computed before a scroll no longer match the screen.
		/// </summary>
		private Dictionary<IElementFrame, DevExpress.ZenmeRix.Platform.Drawing.Rect> _ReservedBounds;
		private DocumentStorage _Storage;
		private TileVisual _ActiveTileVisual;
		/// <summary>
		/// -1 means the top line has not been computed yet. The value only becomes meaningful after
		/// a derived CalcTopAndBottomLines fills it in.
		/// </summary>
		private int _CachedTopLine = -1;
		private int _CachedBottomLine = -1;

		#region Construction

		/// <summary>
		/// Creates a new text view wrapping the specified Visual Studio text view.
		/// </summary>
		/// <param name="view">An instance of <see cref="IVsTextView"/>.</param>
		protected TextView(IVsTextView view)
		{
			if (view == null)
				throw new ArgumentNullException("view");
			// The view is stored before InvalidateAllData and StartTextViewEvents run. The event
			// sink reads VsTextView, which throws ObjectDisposedException while this field is
			// null.
			_VsTextView = view;
			InvalidateAllData();
			StartTextViewEvents();
			// This subscription is to a shared event source. Dispose must remove it, or that
			// source keeps this view alive and keeps calling it after the view is gone.
			EventNexus.EditorScrolled += new EditorScrolledEventHandler(ehEditorScrolled);
		}

		/// <summary>
		/// Any scroll, in any editor, drops the cached reserved bounds. They are recomputed on the
		/// next GetIntersectedBounds call.
		/// </summary>
		private void ehEditorScrolled(EditorScrolledEventArgs ea)
		{
			if (_ReservedBounds != null)
				_ReservedBounds.Clear();
		}

		/// <summary>
		/// Idempotent. A second call does not advise the connection point a second time.
		/// </summary>
		private void StartTextViewEvents()
		{
			if (_TextViewEvents != null)
				return;
			_TextViewEvents = new TextViewEventSink(this);
		}

		/// <summary>
		/// Unadvises the connection point and clears the field, so a later StartTextViewEvents can
		/// create a fresh sink.
		/// </summary>
		private void StopTextViewEvents()
		{
			if (_TextViewEvents == null)
				return;
			_TextViewEvents.Dispose();
			_TextViewEvents = null;
		}

		#endregion

		#region Private Helpers

		/// <summary>
		/// Finds the line with the greatest tab-expanded width. If no line has any text, it falls
		/// back to the first empty or collapsed line it met. Returns 0 when every line in the range
		/// is skipped, for example when all are hidden and visibleOnly is true.
		/// </summary>
		private int GetWidestLine(int startLine, int endLine, bool visibleOnly, out int longestLineLength)
		{
			int widestLine = 0;
			longestLineLength = 0;
			for (int line = startLine; line <= endLine; line++)
			{
				if (visibleOnly && !Lines.IsVisible(line))
					continue;
				string lineText = this.TextDocument.GetLine(line);
				// Empty and collapsed lines never win on width. They only fill in the result while
				// nothing has been chosen yet.
				if (lineText == null || lineText.Length == 0 || Lines.InCollapsedRegion(line))
				{
					if (widestLine == 0)
						widestLine = line;
				}
				else
				{
					// The width is measured in tab-expanded columns, not characters. For example,
					// with a tab size of 4, "\tab" measures 6.
					int lineWidth = this.TextDocument.OffsetToTabColumn(lineText, lineText.Length);
					// Strict greater-than, so on a tie the earliest line in the range wins.
					if (lineWidth > longestLineLength)
					{
						longestLineLength = lineWidth;
						widestLine = line;
					}
				}
			}
			return widestLine;
		}

		private int GetLineWithMostCharacters(int startLine, int endLine, out int longestLineLength)
		{
			return GetLineWithMostCharacters(startLine, endLine, true, out longestLineLength);
		}

		/// <summary>
		/// Same selection rules as GetWidestLine, but it counts raw characters from the buffer, so
		/// a tab counts as 1.
		/// </summary>
		private int GetLineWithMostCharacters(int startLine, int endLine, bool visibleOnly, out int longestLineLength)
		{
			longestLineLength = 0;
			int longestLine = 0;
			for (int line = startLine; line <= endLine; line++)
			{
				if (visibleOnly && !Lines.IsVisible(line))
					continue;
				if (Lines.InCollapsedRegion(line))
				{
					if (longestLine == 0)
						longestLine = line;
				}
				else
				{
					int length = LengthOfLine(line);
					if (length > longestLineLength)
					{
						longestLineLength = length;
						longestLine = line;
					}
					else if (length == 0 && longestLine == 0)
						longestLine = line;
				}
			}
			return longestLine;
		}

		/// <summary>
		/// The text view is cleared in Dispose. Accessing it afterwards throws instead of passing
		/// null into COM calls.
		/// </summary>
		private void ValidateVsTextView()
		{
			if (_VsTextView == null)
				throw new ObjectDisposedException("_VsTextView");
		}

		/// <summary>
		/// Maps the HRESULTs GetPointOfLineColumn is known to return onto readable messages. Line
		/// and offset are logged one-based, as the caller passed them.
		/// </summary>
		private static void LogGetPointErrors(int hRetVal, int line, int virtualOffset)
		{
			switch (hRetVal)
			{
				case HResultTextHidden:
					Log.SendErrorWithStackTrace("TextView.GetPoint(): Could not retrieve client-point of text location {0},{1} because it is hidden.", line, virtualOffset);
					break;
				case HResultInvalidArg:
					Log.SendErrorWithStackTrace("TextView.GetPoint(): Could not retrieve client-point of text location {0},{1} because one or both of coordinates is invalid.", line, virtualOffset);
					break;
				default:
					Log.SendErrorWithStackTrace("TextView.GetPoint(): Could not retrieve client-point of text location {0},{1}. An HRESULT of {2} was returned.", line, virtualOffset, HResult.GetDisplayName(hRetVal));
					break;
			}
		}

		/// <summary>
		/// Asks the window frame for its IVsCodeWindow. The pointer is turned into a managed
		/// object, and the raw IUnknown reference is released in the same step.
		/// </summary>
		private bool InitVsCodeWindow()
		{
			Guid codeWindowGuid = typeof(IVsCodeWindow).GUID;
			IntPtr codeWindowPtr;
			int hResult = VsWindowFrame.QueryViewInterface(ref codeWindowGuid, out codeWindowPtr);
			// On failure the field stays null, so the VsCodeWindow getter tries again on the next
			// access.
			if (HResult.Failed(hResult))
				return false;
			_VsCodeWindow = MarshalEx.GetObjectForIUnknownAndRelease<IVsCodeWindow>(codeWindowPtr);
			return _VsCodeWindow != null;
		}

		private bool InitVsWindowFrame()
		{
			// This cast is not checked. If the view does not implement IVsTextViewEx, the next
			// line throws NullReferenceException.
			IVsTextViewEx vsTextViewEx = VsTextView as IVsTextViewEx;
			object frame;
			int hResult = vsTextViewEx.GetWindowFrame(out frame);
			if (HResult.Failed(hResult))
				return false;
			_VsWindowFrame = frame as IVsWindowFrame;
			return _VsWindowFrame != null;
		}

		/// <summary>
		/// Reads the text covered by a zero-based span from the view's buffer. Returns null on any
		/// failure, after logging the HRESULT.
		/// </summary>
		private string TextFromSpan(TextSpan span)
		{
			IVsTextLines lines;
			int hResult = VsTextView.GetBuffer(out lines);
			if (HResult.Failed(hResult))
			{
				Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsTextView.GetBuffer().", hResult);
				return null;
			}
			string text;
			hResult = lines.GetLineText(span.iStartLine, span.iStartIndex, span.iEndLine, span.iEndIndex, out text);
			if (HResult.Failed(hResult))
			{
				Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) returned from IVsTextLines.GetLineText().", hResult);
				text = null;
			}
			return text;
		}

		private SourceRange SourceRangeFromSpan(TextSpan span)
		{
			// Turns a zero-based VS span into a one-based SourceRange. For example, the span
			// (0,4)-(0,9) becomes (1,5)-(1,10).
			return new SourceRange(span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1);
		}

		/// <summary>
		/// Searches the menu tree depth-first for the item whose internal Windows Forms MenuID
		/// matches the command id returned by TrackPopupMenuEx. The id is read by reflection
		/// because MenuID is not public.
		/// </summary>
		private MenuItem GetMenuItem(MenuItem menuItem, int id)
		{
			int menuId = (int)SolriNex.Reflection.GetNonPublicValue(menuItem, "MenuID");
			if (menuId == id)
				return menuItem;
			if (menuItem.MenuItems != null)
			{
				foreach (MenuItem childItem in menuItem.MenuItems)
				{
					MenuItem found = GetMenuItem(childItem, id);
					if (found != null)
						return found;
				}
			}
			return null;
		}

		/// <summary>
		/// Forgets an adornment's reserved frame and the cached bounds of that frame. Does nothing
		/// if the adornment never reserved space.
		/// </summary>
		private void RemoveFromReserved(TextViewAdornment adornment)
		{
			if (_ReservedFrames == null)
				return;
			if (!_ReservedFrames.ContainsKey(adornment))
				return;
			IElementFrame frame = _ReservedFrames[adornment];
			_ReservedFrames.Remove(adornment);
			if (_ReservedBounds == null || frame == null)
				return;
			if (_ReservedBounds.ContainsKey(frame))
				_ReservedBounds.Remove(frame);
		}

		#endregion

		#region Protected Members

		/// <summary>
		/// Creates the <see cref="TextViewLines"/> instance for this view.
		/// </summary>
		protected virtual TextViewLines CreateTextViewLines()
		{
			return new Vs8TextViewLines(this);
		}

		/// <summary>
		/// Retrieves the scroll information for the specified scroll bar.
		/// </summary>
		protected void GetScrollInfo(ScrollBarConstants bar, out int minUnit, out int maxUnit, out int visibleLineCount, out int firstVisibleUnit)
		{
			VsTextView.GetScrollInfo((int)bar, out minUnit, out maxUnit, out visibleLineCount, out firstVisibleUnit);
		}

		/// <summary>
		/// Retrieves the vertical scroll information.
		/// </summary>
		protected void GetVerticalScrollInfo(out int minUnit, out int maxUnit, out int visibleLineCount, out int firstVisibleUnit)
		{
			GetScrollInfo(ScrollBarConstants.SB_VERT, out minUnit, out maxUnit, out visibleLineCount, out firstVisibleUnit);
		}

		/// <summary>
		/// Retrieves the horizontal scroll information.
		/// </summary>
		protected void GetHorizontalScrollInfo(out int minUnit, out int maxUnit, out int visibleLineCount, out int firstVisibleUnit)
		{
			GetScrollInfo(ScrollBarConstants.SB_HORZ, out minUnit, out maxUnit, out visibleLineCount, out firstVisibleUnit);
		}

		/// <summary>
		/// Sets the active issue.
		/// </summary>
		protected void SetActiveIssue(CodeIssue issue)
		{
			_ActiveIssue = issue;
		}

		/// <summary>
		/// Sets the active issue to the issue found at the specified client coordinates.
		/// </summary>
		protected void SetActiveIssue(double x, double y)
		{
			SetActiveIssue(GetIssueAt(x, y));
		}

		/// <summary>
		/// Gets the issue found at the specified client coordinates.
		/// </summary>
		protected CodeIssue GetIssueAt(double x, double y)
		{
			// With no issue service available, hit-testing finds nothing.
			if (SolriNex.Issues == null)
				return null;
			DevExpress.ZenmeRix.Platform.Drawing.Point point = new DevExpress.ZenmeRix.Platform.Drawing.Point((DevExpress.ZenmeRix.Platform.Drawing.Coordinate)x, (DevExpress.ZenmeRix.Platform.Drawing.Coordinate)y);
			IEnumerable<CodeIssue> issues = SolriNex.Issues.GetIssuesInView(this);
			// Returns the first issue in enumeration order whose rectangle contains the point.
			// Where issues overlap, the one listed first wins.
			foreach (CodeIssue issue in issues)
			{
				DevExpress.ZenmeRix.Platform.Drawing.Rect issueRect = GetRectangleFromSourceRange(issue.Range);
				if (issueRect.Contains(point))
					return issue;
			}
			return null;
		}

		/// <summary>
		/// Gets the master settings property container of the text view.
		/// </summary>
		protected IVsTextEditorPropertyContainer GetPropertyContainer()
		{
			IVsTextEditorPropertyCategoryContainer categoryContainer = VsTextView as IVsTextEditorPropertyCategoryContainer;
			if (categoryContainer == null)
			{
				Log.SendError("Could not get IVsTextEditorPropertyCategoryContainer from text view.");
				return null;
			}
			// GUID of the editor's master settings property category, the category this view's
			// general properties are read from and written to.
			Guid masterSettingsCategory = new Guid("D1756E7C-B7FD-49a8-B48E-87B14A55655A");
			IVsTextEditorPropertyContainer container;
			int hResult = categoryContainer.GetPropertyCategory(ref masterSettingsCategory, out container);
			if (HResult.Failed(hResult))
			{
				Log.SendError("Could not get master settings IVsTextEditorPropertyContainer from text view.");
				return null;
			}
			return container;
		}

		/// <summary>
		/// Gets a boolean editor property of the text view.
		/// </summary>
		protected bool GetBooleanProperty(VSEDITPROPID id, bool defaultValue)
		{
			IVsTextEditorPropertyContainer container = GetPropertyContainer();
			if (container == null)
				return defaultValue;
			object value;
			int hr = container.GetProperty(id, out value);
			if (!HRESULT.Succeeded(hr))
			{
				Log.SendError("Problem getting property value on text view.");
				return defaultValue;
			}
			// A direct cast. It assumes the property holds a boxed bool; any other type throws
			// InvalidCastException.
			return (bool)value;
		}

		/// <summary>
		/// Sets a boolean editor property of the text view.
		/// </summary>
		protected void SetBooleanProperty(VSEDITPROPID id, bool value)
		{
			IVsTextEditorPropertyContainer container = GetPropertyContainer();
			if (container == null)
				return;
			int hr = container.SetProperty(id, value);
			if (!HRESULT.Succeeded(hr))
				Log.SendError("Problem setting property value on text view.");
		}

		/// <summary>
		/// The adornments host is closed and removed from Storage before Storage itself is
		/// disposed, because the host is held in that store. The COM references are cleared last.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// A new delegate works for unsubscribing, because delegates compare equal when
				// they share the same target and method.
				EventNexus.EditorScrolled -= new EditorScrolledEventHandler(ehEditorScrolled);
				AdornmentsHost host = GetAdornmentsHost();
				if (host != null)
				{
					host.Close();
					RemoveObject("AdornmentsHost");
				}
				_TextDocument = null;
				if (_Caret != null)
					((IDisposable)_Caret).Dispose();
				if (_Lines != null)
					((IDisposable)_Lines).Dispose();
				if (_Selection != null)
					((IDisposable)_Selection).Dispose();
				if (_Intellisense != null)
					((IDisposable)_Intellisense).Dispose();
				if (_Storage != null)
				{
					_Storage.Dispose();
					_Storage = null;
				}
				StopTextViewEvents();
				if (_ReservedFrames != null)
				{
					_ReservedFrames.Clear();
					_ReservedFrames = null;
				}
				if (_ReservedBounds != null)
				{
					_ReservedBounds.Clear();
					_ReservedBounds = null;
				}
				_ActiveIssue = null;
				_VsCodeWindow = null;
				_VsTextView = null;
				_VsWindowFrame = null;
				_ActiveTileVisual = null;
			}
		}

		/// <summary>
		/// Calculates the line height.
		/// </summary>
		protected virtual void CalcMeasurements()
		{
			// Holds the same lock as TopLine and BottomLine, so the line height and its valid flag
			// are updated together.
			lock (this)
			{
				VsTextView.GetLineHeight(out _LineHeight);
				_MeasurementsValid = true;
			}
		}

		/// <summary>
		/// Invalidates all cached measurements and coordinates.
		/// </summary>
		protected virtual void InvalidateAllData()
		{
			// Marks all three caches stale. Each is recomputed lazily the next time it is read.
			_MeasurementsValid = false;
			CachedTopAndBottomLinesValid = false;
			CachedCoordinatesValid = false;
		}

		/// <summary>
		/// Gets the text buffer of this view.
		/// </summary>
		protected IVsTextLines GetBuffer()
		{
			return Buffer;
		}

		/// <summary>
		/// Calculates the display coordinates.
		/// </summary>
		protected virtual void CalcCoordinates()
		{
		}

		/// <summary>
		/// Calculates the top and bottom lines.
		/// </summary>
		protected virtual void CalcTopAndBottomLines()
		{
		}

		/// <summary>
		/// Checks whether the specified line and offset is visible.
		/// </summary>
		protected virtual bool CheckLineOffsetIsVisible(int line, int offset)
		{
			return true;
		}

		/// <summary>
		/// Returns null when the view has no top layer, or when that layer is not a hiding layer. A
		/// null result means outlining is not in effect.
		/// </summary>
		internal IVsTextHidingLayerModule GetTextHidingLayerModule()
		{
			Option<IVsTextLayer> topLayer = TextViewUtils.GetTopLayer(VsTextView);
			if (topLayer.IsNone)
				return null;
			return topLayer.Value as IVsTextHidingLayerModule;
		}

		/// <summary>
		/// Null arguments are ignored. Reserving again for the same adornment replaces its earlier
		/// frame.
		/// </summary>
		internal void ReserveSpace(IElementFrame frame, TextViewAdornment adornment)
		{
			if (frame == null || adornment == null)
				return;
			ReservedFrames[adornment] = frame;
		}

		#endregion

		#region INSTANCE CODE

		#region Abstract Methods
		
		/// <summary>
		/// Translates the specified line/column pair into screen coordinates
		/// relative to the top-left corner of the userâ€™s desktop, taking into
		/// account the horizontal and vertical scroll position of the client
		/// text view.
		/// </summary>
		/// <param name="point">An instance of <see cref="SourcePoint"/> specifying the line/column pair to be translated.</param>
		/// <param name="result">If the method succeeds, it returns a new <see cref="Point"/> value, otherwise it returns <seealso cref="Point.Empty"/>.</param>
		/// <returns><b>True</b> if the method succeeds, otherwise <b>false</b>.</returns>
		public abstract bool GetPoint(DocPoint point, out Point result);

		/// <summary>
		/// Creates a new <see cref="ElementFrameGeometry"/> object based on the <see cref="SourceRange"/>, and shape configuration passed into this method.
		/// </summary>
		/// <param name="range">An instance of <see cref="SourceRange"/> that describes the position in logical document coordinates.</param>
		/// <param name="startFraction">An instance of <see cref="Point"/> that specifies what relative position of the offset on the starting character.</param>
		/// <param name="endFraction">An instance of <see cref="Point"/> that specifies what relative position of the offset on the ending character.</param>
		/// <returns>A new instance of <see cref="ElementFrameGeometry"/> that describes the location and shape of the specified range.</returns>
		public abstract ElementFrameGeometry CalculateGeometry(SourceRange range, DevExpress.ZenmeRix.Platform.Drawing.Point startFraction, DevExpress.ZenmeRix.Platform.Drawing.Point endFraction);

		/// <summary>
		/// Converts the coordinates of a point in a text view's client area to screen coordinates.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="Point"/> in short 
		/// form specifying the screen coordinates to be 
		/// converted.
		/// </param>
		/// <returns>
		/// A new instance of <see cref="Point"/> in short form that identifies 
		/// the screen coordinates within the text view. Returns 
		/// <see cref="Point.Empty"/> if the method fails.
		/// </returns>
		public abstract Point ToClientPoint(Point screenPoint);

		/// <summary>
		/// Converts the client coordinates of a point in a text view to screen coordinates.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="Point"/> in short 
		/// form specifying the screen coordinates to be 
		/// converted.
		/// </param>
		/// <returns>
		/// A new instance of <see cref="Point"/> in short form that identifies 
		/// the screen coordinates within the text view. Returns 
		/// <see cref="Point.Empty"/> if the method fails.</returns>
		public abstract Point ToScreenPoint(Point clientPoint);
		
		/// <summary>
		/// Sends focus to the view.
		/// </summary>
		public abstract void SetFocus();
		
		/// <summary>
		/// Hides the text caret.
		/// </summary>
		public abstract void HideCaret();
		
		/// <summary>
		/// Shows the text caret.
		/// </summary>
		public abstract void ShowCaret();
		
		/// <summary>
		/// Activates the text view.
		/// </summary>
		public abstract void Activate();
		
		/// <summary>
		/// Measures the specified string text using the specified font in this text view.
		/// </summary>
		/// <param name="text">The string you wish to measure</param>
		/// <param name="font">What font is being used when measuring the string</param>
		/// <param name="useDisplayFormat">When true, the return value will be the formatted string's size.</param>
		/// <returns>The measured string.</returns>
		public abstract SizeF MeasureString(string text, Font font, bool useDisplayFormat);

		/// <summary>
		/// Gets an image of the text view.
		/// </summary>
		public abstract DevExpress.ZenmeRix.Platform.Drawing.Image GetTextViewImage();
		
		/// <summary>
		/// Gets an image of the specified area of the text view.
		/// </summary>
		public abstract DevExpress.ZenmeRix.Platform.Drawing.Image GetTextViewImage(DevExpress.ZenmeRix.Platform.Drawing.Rect rectangle);

		/// <summary>
		/// Converts the specified <see cref="SourceRange"/> value to a <see cref="Rect"/> value.
		/// </summary>
		public abstract DevExpress.ZenmeRix.Platform.Drawing.Rect GetRectangleFromSourceRange(SourceRange sourceRange);

		/// <summary>
		/// Retrieves the line and column at a specified client point.
		/// </summary>
		/// <param name="clientPoint">
		/// An instance of <see cref="Point"/> containing the 
		/// client coordinates for which line and column information 
		/// is requested.
		/// </param>
		/// <param name="line">The one-based line number.</param>
		/// <param name="column">The one-based <see cref="Word"/> offset (column) on the line. (may be 0 if we are beyond the end of the line).</param>
		/// <returns>No return value.</returns>
		public abstract void GetLineAndColumn(Point clientPoint, out int line, out int column);

		/// <summary>
		/// Retrieves the line and column at the client point below and to the right of the mouse
		/// </summary>
		/// <param name="line">The one-based line number.</param>
		/// <param name="column">The one-based <see cref="Word"/> offset (column) on the line. (may be 0 if we are beyond the end of the line).</param>
		/// <returns>No return value.</returns>
		public abstract void GetLineAndColumnUnderMouse(out int line, out int column);

		/// <summary>
		/// Repaints the <see cref="TextView"/>.
		/// </summary>
		public abstract void Invalidate();
		
		/// <summary>
		/// Prevents updates to the given window.
		/// </summary>
		public abstract void LockView();

		/// <summary>
		/// Restores updates to the given window.
		/// </summary>
		public abstract void UnlockView();

		/// <summary>
		/// Restores updates to the given window.
		/// </summary>
		public abstract void UnlockView(bool invalidate);

		/// <summary>
		/// Gets the client bounds of the view.
		/// </summary>
		public abstract Rectangle Bounds { get; }

		/// <summary>
		/// Gets the screen bounds of the view.
		/// </summary>
		public abstract Rectangle ScreenBounds { get; }

		/// <summary>
		/// Gets the width of a space character.
		/// </summary>
		public abstract int SpaceWidth { get; }

		/// <summary>
		/// Gets the tab size.
		/// </summary>
		public abstract int TabSize { get; }

		/// <summary>
		/// Gets whether the view has focus.
		/// </summary>
		public abstract bool IsFocused { get; }

		/// <summary>
		/// Gets the width of the gutter.
		/// </summary>
		public abstract int GutterWidth { get; }

		#endregion

		#region Methods Listed For IntelliSwitch
		
		/// <summary>
		/// Centers the specified line in the view.
		/// </summary>
		/// <param name="line">One-based number of the line to center.</param>
		public void CenterLine(int line)
		{
			// Converts to the zero-based line index, and asks for a span of 1 line. Any non-zero
			// HRESULT, including a success code other than S_OK, is logged as a failure.
			int hRetVal = VsTextView.CenterLines(line - 1, 1);
			if (hRetVal != 0)
				Log.SendError("Could not center line in this TextView.");
		}

		/// <summary>
		/// Centers the specified <paramref name="lineCount"/> 
		/// lines in the view.
		/// </summary>
		/// <param name="startLine">
		/// One-based number of the line to start centering at.
		/// </param>
		/// <param name="lineCount">
		/// Number of lines starting at (including) the line 
		/// specified in <paramref name="startLine"/> to be 
		/// centered.
		/// </param>
		public void CenterLines(int startLine, int lineCount)
		{
			int hRetVal = VsTextView.CenterLines(startLine - 1, lineCount);
			if (hRetVal != 0)
				Log.SendError("Could not center lines in this TextView.");
		}

		/// <summary>
		/// Returns true if the line is not currently visible to the user.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <returns></returns>
		public bool IsOffscreen(int line)
		{
			// Uses the cached TopLine and BottomLine, which may be recalculated under the lock on
			// first access.
			return ((line < TopLine) || (line > BottomLine));
		}
		
		/// <summary>
		/// Returns true if the line is currently visible to the user.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <returns></returns>
		public bool IsOnScreen(int line)
		{
			return ((line >= TopLine) && !(line > BottomLine));
		}

		/// <summary>
		/// Attaches an object to the XmlMemento object.
		/// </summary>
		/// <param name="name">
		/// The identifying name of the object you wish to attach.
		/// </param>
		/// <param name="value">
		/// The object you wish to attach.
		/// </param>
		public void AttachObject(string name, object value)
		{
			// Storage is created lazily, so attaching an object never fails for lack of a store.
			Storage.AttachObject(name, value);
		}

		/// <summary>Gets the object.</summary>
		/// <param name="name">The name.</param>
		/// <returns></returns>
		public object GetObject(string name)
		{
			return Storage.GetObject(name);
		}

		/// <summary>
		/// Removes the given object <paramref name="name"/>.
		/// </summary>
		/// <param name="name">
		/// The name used to attach the object.
		/// </param>
		public void RemoveObject(string name)
		{
			Storage.RemoveObject(name);
		}
		
		/// <summary>
		/// Gets the <see cref="AdornmentsHost"/>.
		/// </summary>
		/// <returns>
		/// A <see cref="AdornmentsHost"/> instance.
		/// </returns>
		public AdornmentsHost GetAdornmentsHost()
		{
			// Returns null when no host was attached, or when the stored object is not an
			// AdornmentsHost. Every adornment method below treats null as "do nothing".
			return GetObject("AdornmentsHost") as AdornmentsHost;
		}

		/// <summary>
		/// Sets the adornments host.
		/// </summary>
		/// <param name="host">
		/// An instance of <see cref="AdornmentsHost"/>.
		/// </param>
		public void SetAdornmentsHost(AdornmentsHost host)
		{
			AttachObject("AdornmentsHost", host);
		}
		
		/// <summary>
		/// Adds the adornment.
		/// </summary>
		/// <param name="adornment">
		/// An instance of <see cref="TextViewAdornment"/>.
		/// </param>
		public void AddAdornment(TextViewAdornment adornment)
		{
			// "CR_Editor", "CR_EditorForeground" and "CR_EditorBackground" name the holders inside
			// the adornments host. Each holder is a separate drawing layer.
			AddAdornment("CR_Editor", adornment);
		}

		/// <summary>
		/// Adds a foreground adornment.
		/// </summary>
		/// <param name="adornment">
		/// An instance of <see cref="TextViewAdornment"/>.
		/// </param>
		public void AddForegroundAdornment(TextViewAdornment adornment)
		{
			AddAdornment("CR_EditorForeground", adornment);
		}

		/// <summary>
		/// Adds the background adornment.
		/// </summary>
		/// <param name="adornment">
		/// An instance of <see cref="TextViewAdornment"/>.
		/// </param>
		public void AddBackgroundAdornment(TextViewAdornment adornment)
		{
			AddAdornment("CR_EditorBackground", adornment);
		}
		
		/// <summary>
		/// Adds the adornment.
		/// </summary>
		/// <param name="adornment">
		/// An instance of <see cref="TextViewAdornment"/>.
		/// </param>
		public void AddAdornment(string holder, TextViewAdornment adornment)
		{
			// Adornments are dropped without notice if no host has been attached yet.
			if (adornment == null)
				return;
			AdornmentsHost host = GetAdornmentsHost();
			if (host == null)
				return;
			host.AddAdornment(holder, adornment);
		}

		/// <summary>
		/// Begins the adornments host update.
		/// </summary>
		public void BeginAdornmentsHostUpdate()
		{
			AdornmentsHost host = GetAdornmentsHost();
			if (host == null)
				return;
			host.BeginUpdate();
		}
		
		/// <summary>
		/// Ends the adornments host update.
		/// </summary>
		public void EndAdornmentsHostUpdate()
		{
			AdornmentsHost host = GetAdornmentsHost();
			if (host == null)
				return;
			host.EndUpdate();
		}
		
		/// <summary>
		/// Removes the adornment.
		/// </summary>
		/// <param name="adornment">
		/// An instance of <see cref="TextViewAdornment"/>.
		/// </param>
		public void RemoveAdornment(TextViewAdornment adornment)
		{
			if (adornment == null)
				return;
			// The active tile is cleared even when no host exists, so it can never point at a
			// removed adornment.
			if (_ActiveTileVisual == adornment)
				_ActiveTileVisual = null;
			AdornmentsHost host = GetAdornmentsHost();
			if (host == null)
				return;
			host.RemoveAdornment(adornment);
			// The reserved space is released only after the host has removed the adornment. If
			// there is no host, the method returns early and the reservation stays.
			RemoveFromReserved(adornment);
		}
		
		/// <summary>
		/// Removes the specified adornments.
		/// </summary>
		/// <param name="adornments">
		/// An instance of <see cref="IEnumerable"/>.
		/// </param>
		public void RemoveAdornments(IEnumerable<TextViewAdornment> adornments)
		{
			// The collection must not be null. Each item is passed on to RemoveAdornment, which
			// skips null items.
			foreach(TextViewAdornment adornment in adornments)
				RemoveAdornment(adornment);
		}

		/// <summary>
		/// Attempts to select the specified source range in this text view.
		/// </summary>
		/// <param name="range">
		/// An instance of <see cref="SourceRange"/>.
		/// </param>
		public void Select(SourceRange range)
		{
			Select(range, false);
		}

		/// <summary>
		/// Attempts to select the specified source range in this text view.
		/// </summary>
		/// <param name="range">
		/// An instance of <see cref="SourceRange"/>.
		/// </param>
		public void Select(SourceRange range, bool ensureVisible)
		{
			Select(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, ensureVisible);
		}

		/// <summary>
		/// Attempts to select the specified source contents in this text view.
		/// </summary>
		/// <param name="startLine">The starting line to select</param>
		/// <param name="startOffset">The starting offset to select</param>
		/// <param name="endLine">The ending line to select</param>
		/// <param name="endOffset">The ending offset to select</param>
		public void Select(int startLine, int startOffset, int endLine, int endOffset)
		{
			Select(startLine, startOffset, endLine, endOffset, false);
		}

		/// <summary>
		/// Attempts to select the specified source contents in this text view.
		/// </summary>
		/// <param name="startLine">The starting line to select</param>
		/// <param name="startOffset">The starting offset to select</param>
		/// <param name="endLine">The ending line to select</param>
		/// <param name="endOffset">The ending offset to select</param>
		/// <param name="ensureVisible">If true, ensures that target source is visible on screen.</param>
		public void Select(int startLine, int startOffset, int endLine, int endOffset, bool ensureVisible)
		{
			// The selection is set first, and then scrolled into view, so the caret ends up inside
			// the area that is revealed.
			Selection.Set(startLine, startOffset, endLine, endOffset);
			if (ensureVisible)
				this.MakeVisible(startLine, startOffset, endLine, endOffset);
		}

		/// <summary>
		/// Makes sure that the range of source code used for this language element is made visible.
		/// </summary>
		/// <param name="element">An instance of <see cref="LanguageElement"/> to make visible.</param>
		public void MakeVisible(LanguageElement element)
		{
			if (element == null)
				throw new ArgumentNullException("element");
			this.MakeVisible(element.Range);
		}

		/// <summary>
		/// Makes the specified line and offset visible.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="offset">One-based offset location.</param>
		public void MakeVisible(int line, int offset)
		{
			MakeVisible(line, offset, line, offset);
		}

		/// <summary>
		/// Makes the specified source point visible.
		/// </summary>
		/// <param name="point">An instance of <see cref="SourcePoint"/>.</param>
		public void MakeVisible(SourcePoint point)
		{
			MakeVisible(point.Line, point.Offset, point.Line, point.Offset);
		}
		
		/// <summary>
		/// Ensures a distinct contiguous block of text is visible.
		/// </summary>
		/// <param name="startLine">One-based start line of text to operate.</param>
		/// <param name="startOffset">One-based start offset of text to operate.</param>
		/// <param name="endLine">One-based end line text to operate.</param>
		/// <param name="endOffset">One-based end offset of text to operate.</param>
		public void MakeVisible(int startLine, int startOffset, int endLine, int endOffset)
		{
			// Converts to a zero-based TextSpan. For example, (3,1)-(3,5) becomes (2,0)-(2,4).
			TextSpan span = new TextSpan();
			span.iStartLine = startLine - 1;
			span.iStartIndex = startOffset - 1;
			span.iEndLine = endLine - 1;
			span.iEndIndex = endOffset - 1;

			// Collapsed regions are expanded before scrolling, so EnsureSpanVisible has real,
			// visible text to scroll to.
			MakeSpanVisible(span);
			VsTextView.EnsureSpanVisible(span);
		}

		/// <summary>
		/// Expands any outlining regions that hide the span. Without a hiding layer nothing is
		/// hidden, so there is nothing to do.
		/// </summary>
		private void MakeSpanVisible(TextSpan span)
		{
			IVsTextHidingLayerModule hidingModule = GetTextHidingLayerModule();
			if (hidingModule == null)
				return;
			
			int hResult = hidingModule.MakeBaseSpanVisible(new TextSpan[] { span });
			if (HResult.Failed(hResult))
				Log.SendErrorWithStackTrace("Could not make span visible: {0,1}->{2,3}.", span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1);
		}

		/// <summary>
		/// Ensures a distinct contiguous block of text is visible.
		/// </summary>
		/// <param name="range">An instance of <see cref="SourceRange"/>.</param>
		public void MakeVisible(SourceRange range)
		{
			// Uses Top and Bottom, not Start and End, so a range selected backwards is handled the
			// same way.
			SourcePoint start = range.Top;
			SourcePoint end = range.Bottom;
			this.MakeVisible(start.Line, start.Offset, end.Line, end.Offset);
		}

		/// <summary>
		/// Retrieves the length of the specified source line, excluding the line break. If the 
		/// specified line contains a secondary buffer, this method retrieves the length of 
		/// the secondary buffer text.
		/// </summary>
		/// <param name="lineNumber">One-based line number.</param>
		/// <returns>Length, in characters, of the specified line.</returns>
		public int LengthOfLine(int lineNumber)
		{
			int chars;
			// Converts to the zero-based line index. A failed HRESULT is thrown as an exception
			// rather than returned as a length.
			int hr = Buffer.GetLengthOfLine(lineNumber - 1, out chars);
			if (!HRESULT.Succeeded(hr))
				HRESULT.ThrowOnError(hr);
			return chars;
		}

		/// <summary>
		/// Sets/retrieves a value indicating whether text services 
		/// show the text insertion point.
		/// </summary>
		public void SetExplicitFocus()
		{
			VsTextView.SendExplicitFocus();
		}

		/// <summary>
		/// Returns the type of end-of-line marker for the specified line.
		/// </summary>
		/// <param name="lineNumber">One-based line number.</param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		public EolType GetEolType(int lineNumber)
		{
			// Converts to the zero-based line index. Returns Unknown when the end-of-line type
			// cannot be read.
			Option<EOLTYPE> eolType = TextBufferUtils.GetEolType(GetBuffer(), lineNumber - 1);
			if (eolType.IsNone)
				return EolType.Unknown;
			return (EolType)eolType.Value;
		}

		/// <summary>
		/// Retrieves the screen coordinates of a specified point in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		protected Point GetPointOfLineColumn(int line, int virtualOffset)
		{
			return GetPointOfLineColumn(line, virtualOffset, true);
		}

		/// <summary>
		/// Retrieves the screen coordinates of a specified point in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		protected virtual Point GetPointOfLineColumn(int line, int virtualOffset, bool logErrors)
		{
			POINT[] pointArray = new POINT[1];
			// Both values are converted to zero-based. On failure the method returns
			// GraphicServices.InvalidPoint, not Point.Empty, and callers compare against that
			// value.
			int hRetVal = VsTextView.GetPointOfLineColumn(line - 1, virtualOffset - 1, pointArray);
			if (HResult.Failed(hRetVal))
			{
				if (logErrors)
					LogGetPointErrors(hRetVal, line, virtualOffset);
				return GraphicServices.InvalidPoint;
			}
			
			POINT result = pointArray[0];
			return new Point(result.x, result.y);
		}

		/// <summary>
		/// Retrieves the line number of the visible line which is the <paramref name="displayLineOffset"/> from the TOP of the visible portion of the text file.
		/// In other words:
		/// If displayLineOffset == 0, you get the Line Number of the line displayed at the top of the screen.
		/// If displayLineOffset == -1, you get the Line Number of the line just above the line displayed at the top of the screen.
		/// If displayLineOffset == 1, you get the Line Number of the line just below the line displayed at the top of the screen.
		/// </summary>
		/// <param name="lineOffset">An integer specifying the offset to obtain.</param>
		/// <returns>The one-based line number specified by the <paramref name="lineOffset"/> value.</returns>
		public int LineOffsetToLineNumber(int displayLineOffset)
		{
			// Returns -1 when there is no visible layer, or when the layer cannot report its line
			// count or map the line.
			int result = -1;
			Option<IVsTextLayer> textLayer = TextViewUtils.GetTopLayer(VsTextView);
			if (textLayer.IsNone)
				return result;
			IVsTextLayer visibleLayer = textLayer.Value;
			if (visibleLayer == null)
				return result;

			// Works in display (visible-layer) lines. For example, with DisplayTopLine 10 and an
			// offset of 2, the zero-based display index is 11.
			int desiredVisibleLine = DisplayTopLine + displayLineOffset;
			desiredVisibleLine--;			//making this routine work relative to zero-based indexes, not math's one-based index

			// Moving down is clamped to the last visible line. Moving up is clamped to display
			// line 0.
			if (displayLineOffset > 0)
			{
				Option<int> visibleLineCount = TextLayerUtils.GetLineCount(visibleLayer);
				if (visibleLineCount.IsNone)
					return -1;
				int maxLines = visibleLineCount.Value;
				if (maxLines <= desiredVisibleLine)
					desiredVisibleLine = maxLines - 1;
			}
			else
			{
				if (desiredVisibleLine < 0)
					desiredVisibleLine = 0;
			}

			// Maps the visible-layer line to a buffer line. With collapsed regions the result can
			// be far below DisplayTopLine + offset.
			Option<DevExpress.ZenmeRix.Common.Tuple<int, int>> basePosition = TextLayerUtils.LocalLineIndexToBase(visibleLayer, desiredVisibleLine, 0);
			if (basePosition.IsNone)
				return -1;
			int baseLineNumber	= basePosition.Value.Value1;
			return baseLineNumber + 1;
		}

		/// <summary>
		/// Gets the host element point.
		/// </summary>
		/// <param name="visualPoint">
		/// An instance of <see cref="Point"/>.
		/// </param>
		/// <returns>
		/// An instance of <see cref="Point"/>.
		/// </returns>
		public virtual Point GetHostElementPoint(Point visualPoint)
		{
			return visualPoint;
		}

		/// <summary>
		/// Gets the host element rect.
		/// </summary>
		/// <param name="visualPoint">
		/// An instance of <see cref="Point"/>.
		/// </param>
		/// <returns>
		/// An instance of <see cref="Rectangle"/>.
		/// </returns>
		public virtual Rectangle GetHostElementRect(Rectangle visualRect)
		{
			return visualRect;
		}

		/// <summary>
		/// Gets the visual element point.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="SourcePoint"/>.
		/// </param>
		/// <returns>
		/// An instance of <see cref="Point"/>.
		/// </returns>
		public virtual Point GetVisualElementPoint(SourcePoint point)
		{
			// An empty source point maps to Point.Empty without asking the view. Errors are not
			// logged on this path.
			if (point.IsEmpty)
				return Point.Empty;
			return GetPointOfLineColumn(point.Line, point.Offset, false);
		}

		/// <summary>
		/// Gets the visual element point.
		/// </summary>
		/// <param name="hostPoint">
		/// An instance of <see cref="Point"/>.
		/// </param>
		/// <returns>
		/// An instance of <see cref="Point"/>.
		/// </returns>
		public virtual Point GetVisualElementPoint(Point hostPoint)
		{
			return hostPoint;
		}

		/// <summary>
		/// Retrieves the screen coordinates of a specified 
		/// point in client coordinates (does not take tabs 
		/// into account).
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		public Point GetPoint(int line, int virtualOffset)
		{
			return GetPointOfLineColumn(line, virtualOffset);
		}
		
		/// <summary>
		/// Attempts to retrieve the screen coordinates of a specified 
		/// point in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="point">X and Y coordinates of the point.</param>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <returns>True if the previously specified coordinates are valid and the view is zoomed such that chars are within the displayable area.</returns>
		public bool GetPoint(int line, int virtualOffset, out Point point)
		{
			return GetPoint(line, virtualOffset, false, out point);
		}
		
		/// <summary>
		/// Attempts to retrieve the screen coordinates of a specified point in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="point">X and Y coordinates of the point.</param>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <returns>True if the previously specified coordinates are valid and the view is zoomed such that chars are within the displayable area.</returns>
		public bool GetPoint(int line, int virtualOffset, bool logErrors, out Point point)
		{
			point = GetPointOfLineColumn(line, virtualOffset, logErrors);
			// Success is decided by comparing with InvalidPoint, so a real location at Point.Empty
			// still counts as a success.
			if (point == GraphicServices.InvalidPoint)
				return false;
			return true;
		}
		
		/// <summary>
		/// Retrieves the screen coordinates of a specified <see cref="SourcePoint"/> in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="point"></param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		public Point GetPoint(SourcePoint point) 
		{
			return GetPoint(point.Line, point.Offset);
		}

		/// <summary>
		/// Gets the point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <param name="result">The result.</param>
		/// <returns></returns>
		public bool GetPoint(SourcePoint point, out Point result)
		{
			return GetPoint(point.Line, point.Offset, out result);
		}

		/// <summary>
		/// Retrieves the screen coordinates of a specified EnvDTE.TextPoint in client coordinates (does not take tabs into account).
		/// </summary>
		/// <param name="point"></param>
		/// <returns>Point.Empty if the coordinates are invalid -or- the view is zoomed such that chars are outside of the displayable area.</returns>
		public Point GetPoint(TextPoint point)
		{
			if (point == null)
				throw new ArgumentNullException("point");
			return GetPoint(point.Line, point.LineCharOffset);
		}

		/// <summary>
		/// Gets the point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <param name="result">The result.</param>
		/// <returns></returns>
		public bool GetPoint(TextPoint point, out Point result)
		{
			return GetPoint(point.Line, point.LineCharOffset, out result);
		}

		/// <summary>
		/// Gets the point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <returns></returns>
		public Point GetPoint(DocPoint docPoint)
		{
			Point result;
			// The DocPoint overload is abstract. A failure is reported here as Point.Empty.
			if (GetPoint(docPoint, out result))
				return result;
			return Point.Empty;
		}

		/// <summary>
		/// Retrieves the one-based line number of the longest line in the specified range (does not account for TABs).
		/// </summary>
		/// <param name="startLine">One-based start line of text to operate.</param>
		/// <param name="endLine">One-based end line text to operate.</param>
		/// <returns>One-based line number of the longest line specified by <paramref name="startLine"/> and <paramref name="endLine"/> values</returns>
		public int GetLongestLine(int startLine, int endLine)
		{
			return GetLongestLine(startLine, endLine, false);
		}

		/// <summary>
		/// Retrieves the one-based line number of the longest line in the specified range.
		/// </summary>
		/// <param name="startLine">One-based start line of text to operate.</param>
		/// <param name="endLine">One-based end line text to operate.</param>
		/// <param name="expandTabs">Determines how to count tabs.</param>
		/// <returns></returns>
		public int GetLongestLine(int startLine, int endLine, bool expandTabs)
		{
			int longestLength;
			return GetLongestLine(startLine, endLine, expandTabs, out longestLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="startLine">The start line.</param>
		/// <param name="endLine">The end line.</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(int startLine, int endLine, out int longestLineLength)
		{
			return GetLongestLine(startLine, endLine, false, out longestLineLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="startLine">The start line.</param>
		/// <param name="endLine">The end line.</param>
		/// <param name="expandTabs">if set to <c>true</c> [expand tabs].</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(int startLine, int endLine, bool expandTabs, out int longestLineLength)
		{
			return GetLongestLine(startLine, endLine, expandTabs, true, out longestLineLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="startLine">The start line.</param>
		/// <param name="endLine">The end line.</param>
		/// <param name="expandTabs">if set to <c>true</c> [expand tabs].</param>
		/// <param name="visibleOnly">if set to <c>true</c> [visible only].</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(int startLine, int endLine, bool expandTabs, bool visibleOnly, out int longestLineLength)
		{
			if (expandTabs)
				return GetWidestLine(startLine, endLine, visibleOnly, out longestLineLength);
			return GetLineWithMostCharacters(startLine, endLine, visibleOnly, out longestLineLength); 
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <returns></returns>
		public int GetLongestLine(SourceRange range)
		{
			return GetLongestLine(range, false);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <param name="expandTabs">if set to <c>true</c> [expand tabs].</param>
		/// <returns></returns>
		public int GetLongestLine(SourceRange range, bool expandTabs)
		{
			int longestLength;
			return GetLongestLine(range, expandTabs, out longestLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(SourceRange range, out int longestLineLength)
		{
			return GetLongestLine(range, false, out longestLineLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <param name="expandTabs">if set to <c>true</c> [expand tabs].</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(SourceRange range, bool expandTabs, out int longestLineLength)
		{
			return GetLongestLine(range, expandTabs, true, out longestLineLength);
		}

		/// <summary>
		/// Gets the longest line.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <param name="expandTabs">if set to <c>true</c> [expand tabs].</param>
		/// <param name="visibleOnly">if set to <c>true</c> [visible only].</param>
		/// <param name="longestLineLength">Length of the longest line.</param>
		/// <returns></returns>
		public int GetLongestLine(SourceRange range, bool expandTabs, bool visibleOnly, out int longestLineLength)
		{
			return GetLongestLine(range.Top.Line, range.Bottom.Line, expandTabs, visibleOnly, out longestLineLength);
		}
		
		/// <summary>
		/// Translates hidden line/column pairs to their nearet visible representations.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="SourcePoint"/> specifying the line/column pair to be translated.
		/// </param>
		/// <returns>
		/// An instance of <see cref="SourcePoint"/>, obtaining the specified visible point.
		/// </returns>
		public SourcePoint GetNearestVisibleSourcePoint(SourcePoint point)
		{
			return GetNearestVisibleSourcePoint(point.Line, point.Offset);
		}

		/// <summary>
		/// Gets the nearest visible source point.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <param name="offset">The offset.</param>
		/// <returns></returns>
		public SourcePoint GetNearestVisibleSourcePoint(int line, int offset)
		{
			ValidateVsTextView();

			// If the point is already visible, it is returned unchanged, without any layer
			// mapping.
			if (LineOffsetIsVisible(line, offset))
				return new SourcePoint(line, offset);

			Option<IVsTextLines> lines = TextViewUtils.GetBuffer(VsTextView);
			if (lines.IsNone)
				return SourcePoint.Empty;
			
			IVsTextLayer vsTextLayer = lines.Value as IVsTextLayer;
			if (vsTextLayer == null)
			{
				Log.SendError("Could not QI buffer for IVsTextLayer");
				return SourcePoint.Empty;
			}
			
			// Virtual-space positions are first moved back onto real text, because layer mapping
			// only works on buffer positions.
			if (InVirtualSpace(line, offset))
				ConvertToNonVirtualCoordinates(ref line, ref offset);

			Option<IVsTextLayer> textLayer = TextViewUtils.GetTopLayer(VsTextView);
			if (textLayer.IsNone)
				return SourcePoint.Empty;
			IVsTextLayer visibleLayer = textLayer.Value;

			int baseLineIndex			= line - 1;
			int baseLineIndexOffset	= offset - 1;
			// The NEAREST flag maps a hidden position to the closest visible position in the top
			// layer.
			Option<DevExpress.ZenmeRix.Common.Tuple<int, int>> deepLineInfo = TextLayerUtils.DeeperLayerLineIndexToLocal(visibleLayer, DeeperLayerLineIndexToLocalFlags.DLI_CLOSEST, vsTextLayer, baseLineIndex, baseLineIndexOffset);
			if (deepLineInfo.IsNone)
				return SourcePoint.Empty;

			int visibleLineIndex;
			int visibleLineIndexOffset;
			deepLineInfo.Value.GetValues(out visibleLineIndex, out visibleLineIndexOffset);
			
			// Maps back from the visible layer to buffer coordinates, so the caller receives
			// one-based buffer line and offset.
			Option<DevExpress.ZenmeRix.Common.Tuple<int, int>> basePosition = TextLayerUtils.LocalLineIndexToBase(visibleLayer, visibleLineIndex, visibleLineIndexOffset);
			if (basePosition.IsNone)
				return SourcePoint.Empty;
			
			int LineIndex;
			int LineIndexOffset;
			basePosition.Value.GetValues(out LineIndex, out LineIndexOffset);
			return new SourcePoint(LineIndex + 1, LineIndexOffset + 1);
		}
		
		/// <summary>
		/// Determines if a character is hidden from view.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="SourcePoint"/>.
		/// </param>
		/// <returns>
		/// True if the character is visible, otherwise false.
		/// </returns>
		public bool LineOffsetIsVisible(SourcePoint point)
		{
			return LineOffsetIsVisible(point.Line, point.Offset);
		}
		
		/// <summary>
		/// Determines if a character is hidden from view.
		/// </summary>
		/// <param name="point">One-based line/offset that identifies the text.</param>
		/// <returns>True if the character is visible, otherwise false.</returns>
		public bool LineOffsetIsVisible(int line, int offset)
		{
			// Any exception, including ObjectDisposedException, is logged and reported as "not
			// visible" instead of being passed on to the caller.
			try
			{
				int topLine;
				int bottomLine;
				GetTopAndBottomLines(out topLine, out bottomLine);
				// Lines outside the cached top and bottom lines are rejected before the virtual
				// check in the derived class is asked.
				if ((topLine > line) || (line > bottomLine))
					return false;
				return CheckLineOffsetIsVisible(line, offset);
			}
			catch (Exception e)
			{
				Log.SendException(e);
				return false;
			}
		}

		/// <summary>
		/// Ensures the line offset is visible.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <param name="offset">The offset.</param>
		public void EnsureLineOffsetIsVisible(int line, int offset)
		{
			EnsureSpanIsVisible(line, offset, line, offset);
		}
		
		/// <summary>
		/// Ensures the line offsets are visible.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="SourcePoint"/>.
		/// </param>
		public void EnsureLineOffsetsVisible(SourcePoint point)
		{
			EnsureLineOffsetIsVisible(point.Line, point.Offset);
		}
		
		/// <summary>
		/// Ensures a distinct contiguous block of text is visible in this text view.
		/// </summary>
		/// <param name="startLine">
		/// One-based start line of text to ensure.
		/// </param>
		/// <param name="startOffset">
		/// One-based start offset of text to ensure.
		/// </param>
		/// <param name="endLine">
		/// One-based end line text to ensure.
		/// </param>
		/// <param name="endOffset">
		/// One-based end offset of text to ensure.
		/// </param>
		public void EnsureSpanIsVisible(int startLine, int startOffset, int endLine, int endOffset)
		{
			// Unlike MakeVisible, this does not expand collapsed regions. A span hidden in a
			// collapsed region may stay hidden.
			TextSpan span = new TextSpan();
			span.iStartLine = startLine - 1;
			span.iStartIndex = startOffset - 1;
			span.iEndLine = endLine - 1;
			span.iEndIndex = endOffset - 1;
			VsTextView.EnsureSpanVisible(span);
		}

		/// <summary>
		/// Ensures a distinct contiguous block of text is visible in this text view.
		/// </summary>
		/// <param name="startPoint">
		/// One-based start point of text to ensure.
		/// </param>
		/// <param name="endPoint">
		/// One-based end point of text to ensure.
		/// </param>
		public  void EnsureSpanIsVisible(SourcePoint startPoint, SourcePoint endPoint)
		{
			EnsureSpanIsVisible(startPoint.Line, startPoint.Offset, endPoint.Line, endPoint.Offset);
		}

		/// <summary>
		/// Ensures a distinct contiguous block of text is visible in this text view.
		/// </summary>
		/// <param name="sourceRange">
		/// An instance of <see cref="SourceRange"/>.
		/// </param>
		public void EnsureSpanIsVisible(SourceRange sourceRange)
		{
			EnsureSpanIsVisible(sourceRange.Top.Line, sourceRange.Top.Offset, sourceRange.Bottom.Line, sourceRange.Bottom.Offset);
		}

		/// <summary>
		/// Gets the top and bottom lines.
		/// </summary>
		/// <param name="topLine">The top line.</param>
		/// <param name="bottomLine">The bottom line.</param>
		public void GetTopAndBottomLines(out int topLine, out int bottomLine)
		{
			topLine = TopLine;
			bottomLine = BottomLine;
		}
		
		/// <summary>
		/// Retrieves the number of virtual spaces at the specified source point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="column">
		/// The one-based offset. If the specified source 
		/// point is beyond the end of text on the specified 
		/// line, the value is clamped to a value no greater 
		/// than the end of line text location.
		/// </param>
		/// <returns>
		/// The number of virtual spaces specified by <paramref name="line"/> 
		/// and <paramref name="column"/>.
		/// </returns>
		public int GetVirtualSpaces(int line, int column)
		{
			// Value2 of the nearest position is the count of virtual spaces. If it cannot be
			// found, 0 is returned, which reads as "not in virtual space".
			Option<DevExpress.ZenmeRix.Common.Tuple<int, int>> nearestPosition = TextViewUtils.GetNearestPosition(VsTextView, line - 1, column - 1);
			if (nearestPosition.IsNone)
				return 0;
			return nearestPosition.Value.Value2;
		}
		
		/// <summary>
		/// Determines if the specified line and column 
		/// is in virtual space.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="column">One-based column offset.</param>
		/// <returns>
		/// True if specified line and offset point is 
		/// virtual space.
		/// </returns>
		public bool InVirtualSpace(int line, int column)
		{
			return (GetVirtualSpaces(line, column) > 0);
		}

		/// <summary>
		/// Converts the specified <paramref name="line"/> 
		/// and <paramref name="virtualOffset"/> parameters 
		/// to their non-virtual representations (only if 
		/// they specify a virtual location).
		/// </summary>
		/// <param name="line">
		/// One-based line number.
		/// </param>
		/// <param name="virtualOffset">
		/// One-based virtual offset.
		/// </param>
		public void ConvertToNonVirtualCoordinates(ref int line, ref int virtualOffset)
		{
			ValidateVsTextView();
			int lineIndex;
			int offset;
			// The HRESULTs of both calls are ignored. On failure, line and virtualOffset receive
			// whatever the out parameters hold.
			VsTextView.GetNearestPosition(line - 1, virtualOffset - 1, out lineIndex, out offset);
			VsTextView.GetLineAndColumn(lineIndex, out line, out virtualOffset);
			// Converts back to one-based values.
			line = line + 1;
			virtualOffset = virtualOffset + 1;
		}

		/// <summary>
		/// Retrieves the character-based line and offset coordinates of the specified source point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based offset. If the specified source point is beyond the end of text on the specified line, the value is clamped to a value no greater than the end of line text location.</param>
		/// <returns>A <see cref="SourcePoint"/> of the specified source point.</returns>
		public SourcePoint GetNonVirtualCoordinates(int line, int virtualOffset)
		{
			int lineNumber = line;
			int offset = virtualOffset;
			this.ConvertToNonVirtualCoordinates(ref lineNumber, ref offset);
			return new SourcePoint(lineNumber, offset);
		}

		/// <summary>
		/// Gets the non virtual cordinates.
		/// </summary>
		/// <param name="point">
		/// An instance of <see cref="SourcePoint"/>.
		/// </param>
		/// <returns>
		/// An instance of <see cref="SourcePoint"/>.
		/// </returns>
		public SourcePoint GetNonVirtualCoordinates(SourcePoint point)
		{
			return GetNonVirtualCoordinates(point.Line, point.Offset);
		}

		/// <summary>
		/// Aborts the view change.
		/// </summary>
		public void AbortViewChange()
		{
			// Forces the nesting count to zero, so the next BeginViewChange opens a new compound
			// action even if EndViewChange calls are still pending.
			VsCompoundAction.AbortCompoundAction();
			_ViewChangeCount = 0; // if view is locked, always unlock it when done
		}

		/// <summary>
		/// Begins the view change.
		/// </summary>
		/// <param name="description">The description.</param>
		public void BeginViewChange(string description)
		{
			_ViewChangeCount++;
			// Only the outermost Begin opens a compound action, so nested changes are undone as a
			// single step.
			if (_ViewChangeCount == 1)
				VsCompoundAction.OpenCompoundAction(description);
		}

		/// <summary>
		/// Ends the view change.
		/// </summary>
		public void EndViewChange()
		{
			// Not guarded against going below zero. An extra EndViewChange makes the count
			// negative, and then later Begin and End pairs no longer hit 1 and 0.
			_ViewChangeCount--;
			if (_ViewChangeCount == 0)
			{
				VsCompoundAction.CloseCompoundAction();
				// Navigation is checked once, after the outermost change closes, rather than after
				// each nested change.
				SolriNex.NavigationMonitor.CheckNavigation();
			}
		}

		/// <summary>
		/// Flushes the view changes.
		/// </summary>
		public void FlushViewChanges()
		{
			// While a text expansion is running, the caret is moved to its insertion point before
			// the pending edits are flushed.
			if (SolriNex.TextExpansions.IsExpanding)
			{
				TextExpansionHelper helper = SolriNex.TextExpansions.CurrentHelper;
				if (helper != null)
					this.Caret.MoveTo(helper.InsertionPoint.ToSourcePoint());
			}
			VsCompoundAction.FlushEditActions();
		}

		/// <summary>
		/// Retrieves the current line, column, and scroll position for the specified text view.
		/// </summary>
		public ViewPosition GetPosition()
		{
			return new ViewPosition(this);
		}

		/// <summary>
		/// Scrolls the <see cref="TextView"/> so that it is positioned with the specified line at the top.
		/// </summary>
		/// <param name="lineNumber">One-based line number.</param>
		public void SetTopLine(int lineNumber)
		{
			// Converts to a zero-based index. Line 0 and negative lines are ignored instead of
			// being passed on.
			lineNumber--;
			if (lineNumber < 0)
				return;
			VsTextView.SetTopLine(lineNumber);
		}
		#endregion

		internal void FontChanged()
		{
			// A font change alters the line height and the visible extents, so every cached
			// measurement becomes stale.
			InvalidateAllData();
		}

		#endregion

		public int GetBottomLine()
		{
			return BottomLine;
		}

		/// <summary>
		/// Invalidates the top and bottom lines.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void InvalidateTopAndBottomLines()
		{
			CachedTopAndBottomLinesValid = false;
		}

		/// <summary>
		/// Invalidates the size data.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void InvalidateSizeData()
		{
			// A size change invalidates the display coordinates and the top and bottom lines, but
			// not the line height.
			CachedCoordinatesValid = false;
			CachedTopAndBottomLinesValid = false;
		}

		/// <summary>
		/// Gets the selection range.
		/// </summary>
		/// <returns></returns>
		public SourceRange GetSelectionRange()
		{
			return Selection.Range;
		}
		
		/// <summary>
		/// Gets the source point under mouse.
		/// </summary>
		/// <returns></returns>
		public SourcePoint GetSourcePointUnderMouse()
		{
			int line;
			int column;
			GetLineAndColumnUnderMouse(out line, out column);
			return new SourcePoint(line, column);
		}

		/// <summary>
		/// Gets the language element under mouse.
		/// </summary>
		/// <returns></returns>
		public LanguageElement GetLanguageElementUnderMouse()
		{
			int line, column;
			GetLineAndColumnUnderMouse(out line, out column);
			return SolriNex.Source.GetNodeAt(line, column);
		}

		/// <summary>
		/// Gets the other view.
		/// </summary>
		/// <returns></returns>
		public TextView GetOtherView()
		{
			IVsCodeWindow vsCodeWindow = VsCodeWindow;
			if (vsCodeWindow == null)
				return null;
			IVsTextView vsTextView;
			// The view reports whichever pane this view is not. If a secondary pane exists and it
			// is not this view, the secondary pane is the other view.
			if (((HRESULT)vsCodeWindow.GetSecondaryView(out vsTextView)).IsError || (vsTextView == null))
				return null;
			if (vsTextView != VsTextView)
				return SolriNex.TextViews.FindTextView(vsTextView);

			// This view is the secondary pane, so the primary pane is the other view.
			if (((HRESULT)vsCodeWindow.GetPrimaryView(out vsTextView)).IsError || (vsTextView == null))
				return null;
			return SolriNex.TextViews.FindTextView(vsTextView);
		}

		/// <summary>
		/// Shows the window frame.
		/// </summary>
		public void ShowWindowFrame()
		{
			if (VsWindowFrame == null)
				return;
			VsWindowFrame.Show();
		}


		/// <summary>
		/// Gets the display left column.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <returns></returns>
		public virtual int GetDisplayLeftColumn(int line)
		{
			return -1;
		}

		/// <summary>
		/// Gets the collapsed region offsets.
		/// </summary>
		/// <param name="XOffset">The X offset.</param>
		/// <param name="YOffset">The Y offset.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void GetCollapsedRegionOffsets(out double xOffset, out double yOffset)
		{
			xOffset = 0;
			yOffset = 0;
		}
		/// <summary>
		/// Gets the word info at a specified point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based <see cref="Word"/> offset (column).</param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		public GetWordResult GetWordAt(int line, int virtualOffset, out Word word)
		{
			return GetWordAt(line, virtualOffset, WORDEXTFLAGS.WORDEXT_CURRENT, false, out word);
		}

		/// <summary>
		/// Gets the word info at a specified point.
		/// </summary>
		/// <param name="point">On based <see cref="SourcePoint"/></param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		public GetWordResult GetWordAt(SourcePoint point, out Word word)
		{
			return GetWordAt(point.Line, point.Offset, out word);
		}

		/// <summary>
		/// Gets the word info at a specified point.
		/// </summary>
		/// <param name="point">On based <see cref="SourcePoint"/></param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		public GetWordResult GetTokenAt(SourcePoint point, out Word word)
		{
			return GetTokenAt(point.Line, point.Offset, out word);
		}

		/// <summary>
		/// Gets the token info for a specified point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column)</param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		public GetWordResult GetTokenAt(int line, int virtualOffset, out Word word)
		{
			return GetWordAt(line, virtualOffset, WORDEXTFLAGS.WORDEXT_FINDWORD | WORDEXTFLAGS.WORDEXT_CURRENT, false, out word);
		}

		/// <summary>
		/// Gets the token info for a specified point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column).</param>
		/// <param name="throwOnException">True if you want a thrown exception on any errors.</param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		public GetWordResult GetTokenAt(int line, int virtualOffset, bool throwOnException, out Word word)
		{
			return GetWordAt(line, virtualOffset, WORDEXTFLAGS.WORDEXT_FINDWORD | WORDEXTFLAGS.WORDEXT_CURRENT, throwOnException, out word);
		}
		
		/// <summary>
		/// Gets the word info for a specified point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column)</param>
		/// <param name="throwOnException">True if you want a thrown exception on any errors.</param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public GetWordResult GetWordAt(int line, int virtualOffset, bool throwOnException, out Word word)
		{
			WORDEXTFLAGS flags = WORDEXTFLAGS.WORDEXT_CURRENT;
			return GetWordAt(line, virtualOffset, flags, throwOnException, out word);
		}

		/// <summary>
		/// Gets the word info for a specified point.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="virtualOffset">One-based virtual offset (column)</param>
		/// <param name="flags"></param>
		/// <param name="throwOnException">True if you want a thrown exception on any errors.</param>
		/// <param name="word">An instance of <see cref="Word"/>.</param>
		/// <returns>
		/// An enum of type <see cref="GetWordResult"/> specifying the result of the operation.
		/// </returns>
		/// <remarks>
		/// If there is a match, the <paramref name="word"/> and any properties
		/// you pass in will be set to the results, otherwise the word will be
		/// empty and the properties will be set appropriately (usual values 
		/// for starting points are StartOfLine, EndOfLine or InText).
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public GetWordResult GetWordAt(int line, int virtualOffset, WORDEXTFLAGS flags, bool throwOnException, out Word word)
		{
			// word is set to Empty before anything can fail, so every failure path returns an
			// empty word.
			word = Word.Empty;

			TextSpan[] span = new TextSpan[1];
			int hRetVal;

			try
			{
				// Converts to zero-based values. Any non-zero HRESULT counts as a failure.
				hRetVal = VsTextView.GetWordExtent(line - 1, virtualOffset - 1, (uint)flags, span);
				if (hRetVal != 0)
					return GetWordResult.Failure;
			}
			catch (Exception ex)
			{
				if (throwOnException)
					throw ex;
				return GetWordResult.Failure;
			}

			string text = TextFromSpan(span[0]);
			if (text == null)
				return GetWordResult.Failure;
			
			// The span reported by VS is converted back to a one-based SourceRange for the Word.
			word = new Word(text, SourceRangeFromSpan(span[0]));
			return GetWordResult.Success;
		}

		/// <summary>
		/// Converts this instance to a string.
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			string view = "?";
			TextDocument document = this.TextDocument;
			if (document != null)
				view = document.Name;
			int topLine = 0;
			int bottomLine = 0;
			// This reads the cached top and bottom lines, which can call into the derived class
			// and the view. It throws if the view has been disposed.
			GetTopAndBottomLines(out topLine, out bottomLine);
			return @"{" + String.Format(@"View = {0}, Top Line = {1}, Bottom Line = {2}", view, topLine, bottomLine) + @"}";
		}

		/// <summary>
		/// Translates screen coordinates to client coordinates.
		/// </summary>
		/// <param name="points">An array of <see cref="Point"/> coordinates.</param>
		/// <returns>An array of <see cref="Point"/> values containing client coordinates.</returns>
		public Point[] ToClientPoints(Point[] screenPoints)
		{
			if (screenPoints == null)
				throw new ArgumentNullException("screenPoints");
			Point[] clientPoints = new Point[screenPoints.Length];
			for (int index = 0; index < screenPoints.Length; index++)
				clientPoints[index] = this.ToClientPoint(screenPoints[index]);
			return clientPoints;
		}

		/// <summary>
		/// Translates screen coordinates to client coordinates.
		/// </summary>
		/// <param name="screenRect">The <see cref="Rectangle"/> containing screen coordinates to translate.</param>
		/// <returns>A <see cref="Rectangle"/> containing client coordinates.</returns>
		public Rectangle ToClientRect(Rectangle screenRect)
		{
			// Only the location is translated. The size carries over unchanged, which assumes no
			// scaling between client and screen space.
			Point screenPoint = this.ToClientPoint(screenRect.Location);
			return new Rectangle(screenPoint, screenRect.Size);
		}

		/// <summary>
		/// Translates screen coordinates to client coordinates.
		/// </summary>
		/// <param name="screenRects">An array of <see cref="Rectangle"/> objects containing screen coordinates.</param>
		/// <returns>An array of <see cref="Rectangle"/> objects containing client coordinates.</returns>
		public Rectangle[] ToClientRects(Rectangle[] screenRects)
		{
			if (screenRects == null)
				throw new ArgumentNullException("screenRects");
			Rectangle[] clientRects = new Rectangle[screenRects.Length];
			for (int index = 0; index < screenRects.Length; index++)
				clientRects[index] = this.ToClientRect(screenRects[index]);

			return clientRects;
		}

		/// <summary>
		/// Translates client coordinates to screen coordinates.
		/// </summary>
		/// <param name="clientPoints">An array of <see cref="Point"/> objects containing client coordinates.</param>
		/// <returns>An array of <see cref="Point"/> objects containing screen coordinates.</returns>
		public Point[] ToScreenPoints(Point[] clientPoints)
		{
			if (clientPoints == null)
				throw new ArgumentNullException("clientPoints");
			Point[] screenPoints = new Point[clientPoints.Length];
			for (int index = 0; index < clientPoints.Length; index++)
				screenPoints[index] = this.ToScreenPoint(clientPoints[index]);
			return screenPoints;
		}

		/// <summary>
		/// Translates client coordinates to screen coordinates.
		/// </summary>
		/// <param name="clientRect">A <see cref="Rectangle"/> object containing client coordinates.</param>
		/// <returns>A <see cref="Rectangle"/> object containing screen coordinates.</returns>
		public virtual Rectangle ToScreenRect(Rectangle clientRect)
		{
			Point paintPoint = this.ToScreenPoint(clientRect.Location);
			return new Rectangle(paintPoint, clientRect.Size);
		}

		/// <summary>
		/// Translates client coordinates to screen coordinates.
		/// </summary>
		/// <param name="clientRects">An array of <see cref="Rectangle"/> objects containing client coordinates.</param>
		/// <returns>An array of <see cref="Rectangle"/> objects containing screen coordinates.</returns>
		public Rectangle[] ToScreenRects(Rectangle[] clientRects)
		{
			if (clientRects == null)
				throw new ArgumentNullException("clientRects");
			Rectangle[] screenRects = new Rectangle[clientRects.Length];
			for (int index = 0; index < clientRects.Length; index++)
				screenRects[index] = ToScreenRect(clientRects[index]);
			return screenRects;
		}

		/// <summary>
		/// Gets the bottom right point.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <returns></returns>
		public Point GetBottomRightPoint(SourceRange range)
		{
			int lLineNumber;
			// Horizontal position: the end of the widest line, measured with tabs expanded and
			// hidden lines included.
			Point point = GetPointAtEndOfLongestLine(range, out lLineNumber);
			Point p;
			// Vertical position: when the widest line is not the bottom line, Y is taken from the
			// bottom of the range instead.
			if (lLineNumber != range.Bottom.Line)
			{
				p = GetPoint(range.Bottom);
				point.Y = p.Y;
			}
			// One line height is added, so the point lies below the last line rather than at its
			// top.
			point.Y += LineHeight;
			return point;
		}

		/// <summary>
		/// Gets the top right point.
		/// </summary>
		/// <param name="range">The range.</param>
		/// <returns></returns>
		public Point GetTopRightPoint(SourceRange range)
		{
			int lLineNumber;
			Point point = GetPointAtEndOfLongestLine(range, out lLineNumber);
			Point p;
			// Keeps the widest line's X, but takes Y from the range's top line.
			if (lLineNumber != range.Top.Line)
			{
				p = GetPoint(range.Top);
				point.Y = p.Y;
			}
			return point;
		}

		/// <summary>
		/// Gets the point safe.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <param name="virtualOffset">The virtual offset.</param>
		/// <returns></returns>
		public Option<Point> GetPointSafe(int line, int virtualOffset)
		{
			Point point;
			bool success = GetPoint(line, virtualOffset, out point);
			if (success)
				return Option.Some(point);
			return Option<Point>.None;
		}

		/// <summary>
		/// Gets the range from rectangle.
		/// </summary>
		/// <param name="rect">The rect.</param>
		/// <returns></returns>
		public SourceRange GetRangeFromRectangle(RectangleF rect)
		{
			// Fractions are truncated. Each corner is then mapped separately through the abstract
			// GetLineAndColumn.
			Point topLeftPoint		= new Point((int)rect.Left, (int)rect.Top);
			Point bottomRightPoint	= new Point((int)rect.Right, (int)rect.Bottom);

			int top, left, bottom, right;
			GetLineAndColumn(topLeftPoint, out top, out left);
			GetLineAndColumn(bottomRightPoint, out bottom, out right);
			return new SourceRange(top, left, bottom, right);
		}

		/// <summary>
		/// Removes the split.
		/// </summary>
		public void RemoveSplit()
		{
			// Window.Split toggles the split, so it is run only when a split exists. Otherwise it
			// would create one.
			if (IsSplit)
				SolriNex.Command.Execute("Window.Split");
		}
		
		/// <summary>
		/// Splits this instance.
		/// </summary>
		/// <returns></returns>
		public TextView Split()
		{
			// Running Window.Split here while already split would remove the split, so the
			// existing other pane is returned instead.
			if (IsSplit)
				return GetOtherView();
			SolriNex.Command.Execute("Window.Split");
			return GetOtherView();
		}

		/// <summary>
		/// Tries to scroll to the top of the view a specified line and centers the text around it.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		public void ShowText(int line)
		{
			ShowText(line, 1);
		}

		/// <summary>
		/// Tries to scroll to the top of the view a specified point and centers the text around it.
		/// </summary>
		/// <param name="line">One-based line number.</param>
		/// <param name="offset">
		/// One-based offset (column).
		/// </param>
		public void ShowText(int line, int offset)
		{
			int idx1 = line - 1;
			int idx2 = offset - 1;

			TextSpan span;
			span.iStartLine = idx1;
			span.iStartIndex = idx2;
			span.iEndLine = idx1;
			span.iEndIndex = idx2;

			// Collapsed regions are expanded first, so centering acts on text that is actually
			// displayed.
			MakeSpanVisible(span);
			CenterLine(line);
		}

		/// <summary>
		/// Tries to scroll to the top of the view the specified range and centers the text around it.
		/// </summary>
		/// <param name="startLine">One-based line number.</param>
		/// <param name="startOffset"></param>
		/// <param name="endLine"></param>
		/// <param name="endOffset"></param>
		public void ShowText(int startLine, int startOffset, int endLine, int endOffset)
		{
			int startLineNum = startLine -1;
			int startLineOffset = startOffset -1;
			int endLineNum = endLine -1;
			int endLineOffset = endOffset -1;

			TextSpan span;
			span.iStartLine = startLineNum;
			span.iStartIndex = startLineOffset;
			span.iEndLine = endLineNum;
			span.iEndIndex = endLineOffset;
			MakeSpanVisible(span);
			
			// The line count is endLine - startLine, not +1. For example, lines 5 to 7 center 2
			// lines. A single-line span still centers 1 line.
			int numLines = (endLine - startLine);
			if (numLines == 0) numLines = 1;
			 
			CenterLines(startLine, numLines);
		}

		/// <summary>
		/// Tries to scroll to the top of the view the specified point and centers the text around it.
		/// </summary>
		/// <param name="point">One-based <see cref="SourcePoint"/></param>
		public void ShowText(SourcePoint point)
		{
			int lineNumber = point.Line -1;
			int lineOffset = point.Offset -1;

			TextSpan span;
			span.iStartLine = lineNumber;
			span.iStartIndex = lineOffset;
			span.iEndLine = lineNumber;
			span.iEndIndex = lineOffset;
			MakeSpanVisible(span);
			CenterLine(point.Line);
		}

		/// <summary>
		/// Tries to scroll to the top of the view the specified range and centers the text around it.
		/// </summary>
		/// <param name="range">One-based <see cref="SourceRange"/>.</param>
		public void ShowText(SourceRange range)
		{
			int startIdx = range.Start.Line -1;
			int startOffsetIdx = range.Start.Offset -1;
			int endIdx = range.End.Line -1;
			int endOffsetIdx = range.End.Offset -1;

			TextSpan span;
			span.iStartLine = startIdx;
			span.iStartIndex = startOffsetIdx;
			span.iEndLine = endIdx;
			span.iEndIndex = endOffsetIdx;
			MakeSpanVisible(span);
			// Centers range.Height lines, starting from the Start line.
			CenterLines(range.Start.Line, range.Height);
		}
		
		#region GetScreenPoint (inline)

		/// <summary>
		/// Measures the string.
		/// </summary>
		/// <param name="text">The text.</param>
		/// <param name="font">The font.</param>
		/// <returns></returns>
		public SizeF MeasureString(string text, Font font)
		{
			return MeasureString(text, font, false);
		}

		/// <summary>
		/// Gets the point at end of longest line.
		/// </summary>
		/// <param name="sourceRange">The source range.</param>
		/// <returns></returns>
		public Point GetPointAtEndOfLongestLine(SourceRange sourceRange) 
		{
			int ignore;
			return GetPointAtEndOfLongestLine(sourceRange, out ignore);
		}

		/// <summary>
		/// Gets the point at end of longest line.
		/// </summary>
		/// <param name="sourceRange">The source range.</param>
		/// <param name="lLineNumber">The l line number.</param>
		/// <returns></returns>
		public Point GetPointAtEndOfLongestLine(SourceRange sourceRange, out int lLineNumber) 
		{
			int tabsExpandedColumn;
			// Tabs are expanded, and visibleOnly is false, so the result is a tab-expanded column
			// on any line in the range, hidden or not.
			lLineNumber = GetLongestLine(sourceRange, true, false, out tabsExpandedColumn);
			// The tab-expanded column is converted back to a character offset before asking the
			// view for its position.
			Point point = GetPointFromLineAndColumn(lLineNumber, tabsExpandedColumn);
			return point;
		}

		/// <summary>
		/// Gets the point from line and column.
		/// </summary>
		/// <param name="lineNumber">The line number.</param>
		/// <param name="column">The column.</param>
		/// <returns></returns>
		public Point GetPointFromLineAndColumn(int lineNumber, int column)
		{
			return GetPoint(lineNumber, TextDocument.TabColumnToOffset(lineNumber, column));
		}

		/// <summary>
		/// Gets the point from line and column.
		/// </summary>
		/// <param name="lineNumber">The line number.</param>
		/// <param name="column">The column.</param>
		/// <param name="point">The point.</param>
		/// <returns></returns>
		public bool GetPointFromLineAndColumn(int lineNumber, int column, out Point point)
		{
			return GetPoint(lineNumber, TextDocument.TabColumnToOffset(lineNumber, column), out point);
		}
		
		/// <summary>
		/// Gets the nearest visible point.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <param name="offset">The offset.</param>
		/// <returns></returns>
		public Point GetNearestVisiblePoint(int line, int offset)		//a GetPoint that checks visibility first
		{
			SourcePoint nearestVisibleSourcePoint = GetNearestVisibleSourcePoint(line, offset);
			if (nearestVisibleSourcePoint == SourcePoint.Empty)
				return Point.Empty;
			return GetPoint(nearestVisibleSourcePoint);
		}

		/// <summary>
		/// Gets the row column coordinates.
		/// </summary>
		/// <param name="clientPoint">The client point.</param>
		/// <param name="rowIndex">The row index.</param>
		/// <param name="percentageOfRowHeight">Height of the percentage of row.</param>
		/// <param name="columnIndex">Index of the column.</param>
		/// <param name="percentageOfColumnWidth">Width of the percentage of column.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void GetRowColumnCoordinates(Point clientPoint, out int row, out float percentageOfRowHeight, out int column, out float percentageOfColumnWidth)
		{
			GetLineAndColumn(clientPoint, out row, out column);
			Point point;
			if (GetPointFromLineAndColumn(row, column, out point))
			{
				// The fractional position inside the character cell. For example, a click 6 px
				// below the top of a 16 px line gives 0.375.
				percentageOfRowHeight = (float)(clientPoint.Y - point.Y) / LineHeight;
				percentageOfColumnWidth = (float)(clientPoint.X - point.X) / ColumnWidth;
			}
			else
			{
				// If the cell position cannot be resolved, both fractions are 0. The line and
				// column from GetLineAndColumn are kept.
				percentageOfRowHeight = percentageOfColumnWidth = 0;
			}
		}
		
		/// <summary>
		/// New_s the doc point.
		/// </summary>
		/// <param name="clientPoint">The client point.</param>
		/// <returns></returns>
		public DocPoint NewDocPoint(Point clientPoint)
		{
			int line;
			int column;
			float percentageOfLineHeight;
			float percentageOfColumnWidth;

			GetRowColumnCoordinates(clientPoint, out line, out percentageOfLineHeight, out column, out percentageOfColumnWidth);
			return new DocPoint(line, percentageOfLineHeight, column, percentageOfColumnWidth);
		}

		/// <summary>
		/// New_s the doc point.
		/// </summary>
		/// <param name="x">The x.</param>
		/// <param name="y">The y.</param>
		/// <returns></returns>
		public DocPoint NewDocPoint(int x, int y)
		{
			return NewDocPoint(new Point(x, y));
		}

		/// <summary>
		/// Gets the screen point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <param name="row">The row.</param>
		/// <param name="column">The column.</param>
		/// <param name="location">The location.</param>
		/// <returns></returns>
		public bool GetScreenPoint(int line, int column, out Point location)
		{
			location = Point.Empty;
			location = GetPoint(line, column);
			// Always returns true. A failed GetPoint yields InvalidPoint, and that is converted as
			// if it were a real point.
			location = ToScreenPoint(location);
			return true;
		}

		/// <summary>
		/// Gets the screen point.
		/// </summary>
		/// <param name="line">The line.</param>
		/// <param name="column">The column.</param>
		/// <returns></returns>
		public Point GetScreenPoint(int line, int column)
		{
			Point point = GetPoint(line, column);
			return ToScreenPoint(point);
		}

		/// <summary>
		/// Gets the screen point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <returns></returns>
		public Point GetScreenPoint(Point point)
		{
			return ToScreenPoint(point);
		}

		/// <summary>
		/// Gets the screen point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <returns></returns>
		public Point GetScreenPoint(SourcePoint point)
		{
			return GetScreenPoint(point.Line, point.Offset);
		}

		/// <summary>
		/// Determines whether [is in view] [the specified adornment].
		/// </summary>
		/// <param name="adornment">The adornment.</param>
		/// <returns>
		/// 	<c>true</c> if [is in view] [the specified adornment]; otherwise, <c>false</c>.
		/// </returns>
		public bool IsInView(TextViewAdornment adornment)
		{
			ElementFrameGeometry geometry = adornment.CalculateGeometry();
			System.Drawing.RectangleF adornmentRect = new System.Drawing.RectangleF((float)geometry.Bounds.X, (float)geometry.Bounds.Y, (float)geometry.Bounds.Width, (float)geometry.Bounds.Height);
			System.Drawing.RectangleF viewRect = new System.Drawing.RectangleF(0.0f, 0.0f, Width, Height);
			// IntersectsWith already covers containment. The extra Contains check does not change
			// the result.
			return viewRect.IntersectsWith(adornmentRect) || viewRect.Contains(adornmentRect);
		}

		/// <summary>
		/// Shows the menu.
		/// </summary>
		/// <param name="menu">The menu.</param>
		/// <param name="position">The position.</param>
		public void ShowMenu(ContextMenu menu, int clientX, int clientY)
		{
			if (menu == null)
				return;

			// TrackPopupMenuEx takes screen coordinates.
			Point menuPosition = ToScreenPoint(new Point(clientX, clientY));		//Convert to screen coordinates

			// Calls the menu's non-public OnPopup by reflection, so Popup handlers run and build
			// or refresh their items before the native menu is shown.
			menu.GetType().InvokeMember("OnPopup", BindingFlags.InvokeMethod | BindingFlags.NonPublic | BindingFlags.Instance, null, menu, new object[] { EventArgs.Empty });

			// The caret is hidden while the native menu loop runs, and shown again in the finally
			// block even if tracking throws.
			HideCaret();
			int iSelection;
			try
			{
				DevExpress.SolriNex.Win32.HWND VSHandle = new DevExpress.SolriNex.Win32.HWND(SolriNex.ApplicationObject.MainWindow.HWnd);
				// TPM_RETURNCMD returns the chosen command id instead of posting WM_COMMAND.
				// TPM_NONOTIFY suppresses notification messages. 0 means nothing was chosen.
				iSelection = Win32.NativeMethods.TrackPopupMenuEx(menu.Handle, DevExpress.SolriNex.Win32.TrackPopupMenuConstants.TPM_RETURNCMD | DevExpress.SolriNex.Win32.TrackPopupMenuConstants.TPM_NONOTIFY, menuPosition.X, menuPosition.Y, VSHandle, IntPtr.Zero);
			}
			finally
			{
				// OnCollapse always runs, so the Collapse handlers of the menu pair up with its
				// Popup handlers.
				menu.GetType().InvokeMember("OnCollapse", BindingFlags.InvokeMethod | BindingFlags.NonPublic | BindingFlags.Instance, null, menu, new object[] { EventArgs.Empty });
				ShowCaret();
			}

			// The id is mapped back to a managed MenuItem, and its Click is raised through
			// PerformClick, because the command was not delivered as a window message.
			if (iSelection != 0)
				foreach (MenuItem menuItem in menu.MenuItems)
				{
					MenuItem itemSelected = GetMenuItem(menuItem, iSelection);
					if (itemSelected != null)
					{
						itemSelected.PerformClick();
						break;
					}
				}
			
		}

		/// <summary>
		/// Shows the menu.
		/// </summary>
		/// <param name="menu">The menu.</param>
		/// <param name="tile">The tile.</param>
		public void ShowMenu(ContextMenu menu, TileVisual tile)
		{
			if (tile == null)
				return;
			// The menu opens at the tile's bottom-left corner, in host element coordinates.
			ElementFrameGeometry geom = tile.CalculateGeometry();
			Rectangle frameRect = geom.Bounds.ConvertTo<Rectangle>();
			Rectangle tileRect = GetHostElementRect(frameRect);
			ShowMenu(menu, tileRect.Left, tileRect.Bottom);
		}

		#endregion
		#region Properties

		/// <summary>
		/// Gets a value indicating whether [cached top and bottom lines valid].
		/// </summary>
		/// <value>
		/// 	<c>true</c> if [cached top and bottom lines valid]; otherwise, <c>false</c>.
		/// </value>
		protected bool CachedTopAndBottomLinesValid
		{
			get { return _CachedTopAndBottomLinesValid; }
			set { _CachedTopAndBottomLinesValid = value; }
		}

		/// <summary>
		/// Gets or sets the cached top line.
		/// </summary>
		/// <value>The cached top line.</value>
		protected int CachedTopLine
		{
			get { return  _CachedTopLine; }
			set { _CachedTopLine = value; }
		}

		/// <summary>
		/// Gets or sets the cached bottom line.
		/// </summary>
		/// <value>The cached bottom line.</value>
		protected int CachedBottomLine
		{
			get { return  _CachedBottomLine; }
			set { _CachedBottomLine = value; }
		}

		/// <summary>
		/// Gets or sets a value indicating whether [cached coordinates valid].
		/// </summary>
		/// <value>
		/// 	<c>true</c> if [cached coordinates valid]; otherwise, <c>false</c>.
		/// </value>
		protected bool CachedCoordinatesValid
		{
			get { return _CachedCoordinatesValid; }
			set { _CachedCoordinatesValid = value; }
		}

		/// <summary>
		/// Gets or sets the cached display top line.
		/// </summary>
		/// <value>The cached display top line.</value>
		protected int CachedDisplayTopLine
		{
			get { return _CachedDisplayTopLine; }
			set { _CachedDisplayTopLine = value; }
		}

		/// <summary>
		/// Gets or sets the cached display left column.
		/// </summary>
		/// <value>The cached display left column.</value>
		protected int CachedDisplayLeftColumn
		{
			get { return _CachedDisplayLeftColumn; }
			set { _CachedDisplayLeftColumn = value; }
		}

		/// <summary>
		/// Gets or sets the cached visible line count.
		/// </summary>
		/// <value>The cached visible line count.</value>
		protected int CachedVisibleLineCount
		{
			get { return _CachedVisibleLineCount; }
			set { _CachedVisibleLineCount = value; }
		}

		/// <summary>
		/// Gets or sets the cached visible column count.
		/// </summary>
		/// <value>The cached visible column count.</value>
		protected int CachedVisibleColumnCount
		{
			get { return _CachedVisibleColumnCount; }
			set { _CachedVisibleColumnCount = value; }
		}

		/// <summary>
		/// Gets the VS text view.
		/// </summary>
		/// <value>The VS text view.</value>
		public IVsTextView VsTextView
		{
			// Every access after Dispose throws ObjectDisposedException. Nearly all members go
			// through this property.
			get 
			{
				ValidateVsTextView();
				return _VsTextView;
			}
		}

		/// <summary>
		/// Gets a value indicating whether [measurements valid].
		/// </summary>
		/// <value>
		/// 	<c>true</c> if [measurements valid]; otherwise, <c>false</c>.
		/// </value>
		protected bool MeasurementsValid
		{
			get { return _MeasurementsValid; }
		}

		#region Reserved Frame Collections

		/// <summary>
		/// Gets the reserved frames.
		/// </summary>
		/// <value>The reserved frames.</value>
		private Dictionary<TextViewAdornment, IElementFrame> ReservedFrames
		{
			get
			{
				if (_ReservedFrames == null)
					_ReservedFrames = new Dictionary<TextViewAdornment, IElementFrame>();
				return _ReservedFrames;
			}
		}
		#endregion

		#region Visual Studio Members
		/// <summary>
		/// Gets the VS code window.
		/// </summary>
		/// <value>The VS code window.</value>
		internal IVsCodeWindow VsCodeWindow
		{
			get
			{
				// Created on first access. If that fails, the field stays null and the next access
				// tries again.
				if (_VsCodeWindow == null)
					InitVsCodeWindow();
				return _VsCodeWindow;
			}
		}

		/// <summary>
		/// Gets the VS compound action.
		/// </summary>
		/// <value>The VS compound action.</value>
		internal IVsCompoundAction VsCompoundAction
		{
			get
			{
				// Null if the view does not implement IVsCompoundAction. The view change methods
				// call it without checking.
				return VsTextView as IVsCompoundAction;
			}
		}

		/// <summary>
		/// Gets the VS find target.
		/// </summary>
		/// <value>The VS find target.</value>
		internal IVsFindTarget VsFindTarget
		{
			get
			{
				return VsTextView as IVsFindTarget;
			}
		}

		/// <summary>
		/// Gets the VS window frame.
		/// </summary>
		/// <value>The VS window frame.</value>
		internal IVsWindowFrame VsWindowFrame
		{
			get
			{
				// Created on first access. If creation fails, null is returned and the next access
				// tries again.
				if (_VsWindowFrame == null)
					InitVsWindowFrame();

				return _VsWindowFrame;
			}
		}

		/// <summary>
		/// Gets the buffer.
		/// </summary>
		/// <value>The buffer.</value>
		internal IVsTextLines Buffer
		{
			get 
			{ 
				ValidateVsTextView();
				// Not cached, so every access queries the view for its current buffer.
				Option<IVsTextLines> buffer = TextViewUtils.GetBuffer(VsTextView);
				if (buffer.IsNone)
					return null;
				return buffer.Value; 
			}
		}

		/// <summary>
		/// Gets a value indicating whether [view change open].
		/// </summary>
		/// <value><c>true</c> if [view change open]; otherwise, <c>false</c>.</value>
		internal bool ViewChangeOpen
		{
			get {	return _ViewChangeCount > 0; }
		}
		#endregion

		/// <summary>
		/// Gets the active.
		/// </summary>
		/// <value>The active.</value>
		public static TextView Active
		{
			get { return SolriNex.TextViews.Active; }
		}

		/// <summary>
		/// Gets whether the layout is in sync.
		/// </summary>
		public virtual bool IsLayoutInSync
		{
			get { return true; }
		}

		/// <summary>
		/// Gets whether this instance can be decorated.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool CanBeDecorated
		{
			get { return true; }
		}

		/// <summary>
		/// Gets the active issue.
		/// </summary>
		/// <value>The active issue.</value>
		public CodeIssue ActiveIssue { get { return _ActiveIssue; } }

		/// <summary>
		/// Gets the file node.
		/// </summary>
		/// <value>The file node.</value>
		public LanguageElement FileNode { get { return SolriNex.Source.GetFileNode(this.TextDocument); } }

		/// <summary>
		/// Gets the top line.
		/// </summary>
		/// <value>The top line.</value>
		public int TopLine
		{
			get
			{
				int result;
				lock (this)
				{
					// The check and the fill happen under the same lock, so callers never read a
					// half-updated pair.
					if (!CachedTopAndBottomLinesValid)
						CalcTopAndBottomLines();
					result = CachedTopLine;
				}
				return result;
			}
		}

		/// <summary>
		/// Gets the bottom line.
		/// </summary>
		/// <value>The bottom line.</value>
		public int BottomLine
		{
			get
			{
				int result;
				lock (this)
				{
					if (!CachedTopAndBottomLinesValid)
						CalcTopAndBottomLines();
					result = CachedBottomLine;
				}
				return result;
			}
		}

		/// <summary>
		/// Gets the display top line.
		/// </summary>
		/// <value>The display top line.</value>
		public int DisplayTopLine
		{
			get
			{
				if (!CachedCoordinatesValid)
					CalcCoordinates();
				// The cached display line is zero-based; the value returned here is one-based.
				return CachedDisplayTopLine + 1;
			}
		}

		/// <summary>
		/// Gets the display bottom line.
		/// </summary>
		/// <value>The display bottom line.</value>
		public int DisplayBottomLine
		{
			get
			{
				if (!CachedCoordinatesValid)
					CalcCoordinates();
				// The one-based top line plus count minus 1. For example, top index 9 with 30
				// visible lines gives 39.
				return CachedDisplayTopLine + CachedVisibleLineCount;
			}
		}

		/// <summary>
		/// Gets or sets the horizontal scroll position.
		/// </summary>
		/// <value>The horizontal scroll position.</value>
		public int HorizontalScrollPosition
		{
			get
			{
				int minUnit;
				int maxUnit;
				int visibleLineCount;
				int firstVisibleUnit;
				GetHorizontalScrollInfo(out minUnit, out maxUnit, out visibleLineCount, out firstVisibleUnit);
				return firstVisibleUnit;
			}
			set
			{
				// The units are those reported by GetScrollInfo for SB_HORZ.
				VsTextView.SetScrollPosition((int)ScrollBarConstants.SB_HORZ, value);
			}
		}

		/// <summary>
		/// Gets or sets the vertical scroll position.
		/// </summary>
		/// <value>The vertical scroll position.</value>
		public int VerticalScrollPosition
		{
			get
			{
				int minUnit;
				int maxUnit;
				int visibleLineCount;
				int firstVisibleUnit;
				GetVerticalScrollInfo(out minUnit, out maxUnit, out visibleLineCount, out firstVisibleUnit);
				return firstVisibleUnit;
			}
			set
			{
				VsTextView.SetScrollPosition((int)ScrollBarConstants.SB_VERT, value);
			}
		}

		/// <summary>
		/// Gets the visible column count.
		/// </summary>
		/// <value>The visible column count.</value>
		public int VisibleColumnCount
		{
			get
			{
				if (!CachedCoordinatesValid)
					CalcCoordinates();
				return CachedVisibleColumnCount;
			}
		}
		
		/// <summary>
		/// Gets the visible line count.
		/// </summary>
		/// <value>The visible line count.</value>
		public int VisibleLineCount
		{
			get
			{
				if (!CachedCoordinatesValid)
					CalcCoordinates();
				return CachedVisibleLineCount;
			}
		}
		
		/// <summary>
		/// Gets the caret.
		/// </summary>
		/// <value>The caret.</value>
		public TextViewCaret Caret
		{
			get
			{
				if (_Caret == null)
					_Caret = new TextViewCaret(this);
				return _Caret;
			}
		}
		
		/// <summary>
		/// Gets the selection.
		/// </summary>
		/// <value>The selection.</value>
		public TextViewSelection Selection
		{
			get
			{
				if (_Selection == null)
					_Selection = new TextViewSelection(this);
				return _Selection;
			}
		}

		/// <summary>
		/// Gets the current intellisense session.
		/// </summary>
		/// <value>The current intellisense session.</value>
		public TextViewIntellisense Intellisense
		{
			get
			{
				if (_Intellisense == null)
					_Intellisense = new TextViewIntellisense(this);
				return _Intellisense;
			}
		}

		/// <summary>
		/// Gets the current <see cref="TextViewLines"/>.
		/// </summary>
		/// <value>The current <see cref="TextViewLines"/>instance.</value>
		public TextViewLines Lines
		{
			get
			{
				// The concrete lines class is chosen through the CreateTextViewLines override.
				if (_Lines == null)
					_Lines = CreateTextViewLines();
				return _Lines;
			}
		}
		
		/// <summary>
		/// Gets the text document.
		/// </summary>
		/// <value>The text document.</value>
		public TextDocument TextDocument
		{
			get
			{
				// Only a found document is cached. While no buffer is attached, null is returned
				// and the lookup is tried again next time.
				if (_TextDocument == null)
				{
					Option<Microsoft.VisualStudio.TextManager.Interop.IVsTextLines> buffer = TextViewUtils.GetBuffer(VsTextView);
					if (buffer.IsNone)
						return null;
					_TextDocument = SolriNex.Documents.FindTextDocument(buffer.Value);
				}
				return _TextDocument;
			}
		}
			
		/// <summary>
		/// Gets the height of the text line.
		/// </summary>
		/// <value>The height of the text line.</value>
		public virtual double TextLineHeight
		{
			get { return LineHeight; }
		}

		/// <summary>
		/// Gets the height of the line.
		/// </summary>
		/// <value>The height of the line.</value>
		public int LineHeight
		{
			get
			{
				if (!_MeasurementsValid)
					CalcMeasurements();
				return _LineHeight;
			}
		}

		/// <summary>
		/// Gets the VS layered text view.
		/// </summary>
		/// <value>The VS layered text view.</value>
		public IVsLayeredTextView VsLayeredTextView
		{
			// Reads the field directly, without ValidateVsTextView, so after Dispose this returns
			// null instead of throwing.
			get { return _VsTextView as IVsLayeredTextView; }
		}

		/// <summary>
		/// Gets the width.
		/// </summary>
		/// <value>The width.</value>
		public virtual int Width
		{
			get { return 0; }
		}

		/// <summary>
		/// Gets the height.
		/// </summary>
		/// <value>The height.</value>
		public virtual int Height
		{
			get { return 0; }
		}
		
		/// <summary>
		/// Gets the font scaling factor.
		/// </summary>
		/// <value>The font scaling factor.</value>
		public virtual double FontScalingFactor
		{
			get { return 1.0; }
		}

		/// <summary>
		/// Gets the width of the column.
		/// </summary>
		/// <value>The width of the column.</value>
		public int ColumnWidth
		{
			get { return SpaceWidth; }
		}

		/// <summary>
		/// Gets a value indicating whether this instance is active.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is active; otherwise, <c>false</c>.
		/// </value>
		public bool IsActive
		{
			get
			{
				return TextView.Active == this;
			}
		}
		
		/// <summary>
		/// Gets a value indicating whether this instance is the primary view.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is the primary view; otherwise, <c>false</c>.
		/// </value>
		public bool IsPrimaryView
		{
			get
			{
				IVsCodeWindow vsCodeWindow = VsCodeWindow;
				// With no code window the view is not split, so it counts as the primary view.
				if (vsCodeWindow == null)
					return true;
				IVsTextView view;
				((HRESULT)vsCodeWindow.GetPrimaryView(out view)).ThrowOnError();
				return (view == VsTextView);
			}
		}

		/// <summary>
		/// Gets a value indicating whether this instance is secondary view.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is secondary view; otherwise, <c>false</c>.
		/// </value>
		public bool IsSecondaryView
		{
			get
			{
				IVsCodeWindow vsCodeWindow = VsCodeWindow;
				if (vsCodeWindow == null)
					return false;
				IVsTextView view;
				if (((HRESULT)vsCodeWindow.GetSecondaryView(out view)).IsError)
					return false;
				return (view == VsTextView);
			}
		}

		/// <summary>
		/// Gets a value indicating whether this instance is split.
		/// </summary>
		/// <value><c>true</c> if this instance is split; otherwise, <c>false</c>.</value>
		public bool IsSplit
		{
			get
			{
				IVsCodeWindow vsCodeWindow = VsCodeWindow;
				if (vsCodeWindow == null)
					return false;
				IVsTextView view;
				// Split means a secondary view was actually returned, not only that the call
				// succeeded.
				return (((HRESULT)vsCodeWindow.GetSecondaryView(out view)).IsOK && (view != null));
			}
		}

		/// <summary>
		/// Gets the XmlMemento storage.
		/// </summary>
		/// <value>The storage.</value>
		public DocumentStorage Storage
		{
			get
			{
				// Created lazily. Dispose releases it, and after that a new access creates a
				// fresh, empty store.
				if (_Storage == null)
					_Storage = new DocumentStorage();
				return _Storage;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether [virtual space].
		/// </summary>
		/// <value><c>true</c> if [virtual space]; otherwise, <c>false</c>.</value>
		public bool VirtualSpace
		{
			get
			{
				// Falls back to false if the property container or the property cannot be read.
				return GetBooleanProperty(VSEDITPROPID.VSEDITPROPID_ViewLangOpt_VirtualSpace, false);
			}
			set
			{
				SetBooleanProperty(VSEDITPROPID.VSEDITPROPID_ViewLangOpt_VirtualSpace, value);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether [word wrap].
		/// </summary>
		/// <value><c>true</c> if [word wrap]; otherwise, <c>false</c>.</value>
		public bool WordWrap
		{
			get
			{
				return GetBooleanProperty(VSEDITPROPID.VSEDITPROPID_ViewLangOpt_WordWrap, false);
			}
			set
			{
				SetBooleanProperty(VSEDITPROPID.VSEDITPROPID_ViewLangOpt_WordWrap, value);
			}
		}

		#endregion

		#region Text View Events
		/// <summary>
		/// The active issue is cleared before listeners hear about the scroll, because issue
		/// rectangles move with the text. The args are cleared afterwards, so listeners must not
		/// keep them.
		/// </summary>
		internal virtual void OnScrolled(ScrollBarConstants iBar, int pixels)
		{
			EditorScrolledEventArgs args = new EditorScrolledEventArgs();
			args.SetValues(this, iBar, pixels);
			SetActiveIssue(null);
			EventNexus.OnEditorScrolled(args);
			args.ClearValues();
		}
		#endregion
		#region IVsTextViewEvents Handlers

		private void ehTextViewEvents_ChangeScrollInfo(IVsTextView view, ScrollBarConstants bar, int minUnit, int maxUnits, int visibleUnits, int firstVisibleUnit)
		{
			if (SolriNex.VSSettings.FontsPropogating)
				return;		// This prevents scrolling after adjusting font based on Mouse Wheel scrolling with font scaling enabled
			LastVertPixelsScrolled = 0;
			int pixels = 0;
			switch (bar)
			{
				case ScrollBarConstants.SB_HORZ:
					// A notification that does not change the first visible column is dropped.
					if (firstVisibleUnit == CachedDisplayLeftColumn)
						return;
					// Pixel distance from the column delta. For example, 3 columns at a SpaceWidth
					// of 7 is 21 px. A negative value means a scroll to the left.
					pixels = SpaceWidth * (firstVisibleUnit - CachedDisplayLeftColumn);
					break;
				case ScrollBarConstants.SB_VERT:
					if (firstVisibleUnit == CachedDisplayTopLine)
						return;
					// A vertical scroll changes the top and bottom lines, so they are recomputed
					// on next access.
					InvalidateTopAndBottomLines();

					// For example, scrolling 2 lines at a LineHeight of 16 gives 32 px, recorded
					// as LastVertPixelsScrolled.
					pixels = LineHeight * (firstVisibleUnit - CachedDisplayTopLine);
					LastVertPixelsScrolled = pixels;
					break;
			}
			// The cached values are compared above before being invalidated here. The derived
			// CalcCoordinates is expected to refresh them.
			CachedCoordinatesValid = false;
			OnScrolled(bar, pixels);
		}

		private void ehTextViewEvents_KillFocus(IVsTextView view)
		{
			// Repeated notifications are ignored, so deactivation is raised only once per loss of
			// focus.
			if (!_HasFocus)
				return;
			_HasFocus = false;
			EventNexus.OnTextViewDeactivated(this);
		}

		private void ehTextViewEvents_SetFocus(IVsTextView view)
		{
			// Repeated notifications are ignored, so activation is raised only once per gain of
			// focus.
			if (_HasFocus)
				return;
			_HasFocus = true;
			EventNexus.OnTextViewActivated(this);
		}

		#endregion


		#region Mouse Sensitive Members

		/// <summary>
		/// Gets the mouse sensitive adornments.
		/// </summary>
		/// <value>The mouse sensitive adornments.</value>
		public IEnumerable<IMouseSensitive> MouseSensitiveAdornments
		{

			get
			{
				AdornmentsHost host = GetAdornmentsHost();
				if (host == null)
					yield break;
				foreach (IAdornmentsHolder holder in host.GetHolders())
				{
					// The first null holder stops the whole enumeration, not just that holder, so
					// later holders are not visited.
					if (holder == null)
						break;
					foreach (TextViewAdornment adornment in holder.GetAllAdornments())
                    {
						IMouseSensitive mouseSensitive = adornment as IMouseSensitive;
						if (mouseSensitive != null)
							yield return mouseSensitive;
                    }
				}
			}
		}

		#endregion

		#region TileVisual

		/// <summary>
		/// Gets the tile visuals.
		/// </summary>
		/// <value>The tile visuals.</value>
		public IEnumerable<TileVisual> TileVisuals
		{
			get
			{
				// Only tiles that also implement IMouseSensitive are reached through this route.
				foreach (IMouseSensitive adornment in MouseSensitiveAdornments)
				{
					TileVisual tile = adornment as TileVisual;
					if (tile == null)
						continue;
					yield return tile;
				}
			}
		}

		/// <summary>
		/// Gets the tile visual at.
		/// </summary>
		/// <param name="x">The x.</param>
		/// <param name="y">The y.</param>
		/// <returns></returns>
		public TileVisual GetTileVisualAt(double x, double y)
		{
			double leftOffset;
			double topOffset;
			return GetTileVisualAt(x, y, out leftOffset, out topOffset);
		}

		/// <summary>
		/// Gets the tile visual at.
		/// </summary>
		/// <param name="x">The x.</param>
		/// <param name="y">The y.</param>
		/// <param name="leftOffset">The left offset.</param>
		/// <param name="topOffset">The top offset.</param>
		/// <returns></returns>
		public TileVisual GetTileVisualAt(double x, double y, out double tileX, out double tileY)
		{
			tileX = 0;
			tileY = 0;
			System.Drawing.Rectangle bounds;
			foreach (TileVisual tile in TileVisuals)
			{
				// Each tile's geometry is converted into host element coordinates before
				// hit-testing, to match the coordinates of x and y.
				bounds = tile.CalculateGeometry().Bounds.ConvertTo<System.Drawing.Rectangle>();
				bounds = GetHostElementRect(bounds);
				// The first tile in enumeration order wins. Coordinates are truncated to integers
				// before the test.
				if (bounds.Contains((int)x, (int)y))
				{
					// The point relative to the tile's top-left corner.
					tileX = x - bounds.Left;
					tileY = y - bounds.Top;
					return tile;
				}
			}
			return null;
		}

		/// <summary>
		/// Sets the active tile visual.
		/// </summary>
		/// <param name="newUnderlay">The new underlay.</param>
		internal virtual void SetActiveTileVisual(TileVisual newTile)
		{
			_ActiveTileVisual = newTile;
		}

		/// <summary>
		/// Gets the active tile visual.
		/// </summary>
		/// <value>The active tile visual.</value>
		public TileVisual ActiveTileVisual
		{
			get { return _ActiveTileVisual; }
		}

		/// <summary>
		/// Adds the tile.
		/// </summary>
		/// <param name="tile">The tile.</param>
		public void AddTile(TileVisual tile)
		{
			// A null tile is ignored by AddAdornment. The back-reference is set only after the
			// tile has been handed to the host.
			this.AddAdornment(tile);
			if (tile != null)
				tile.SetTextView(this);
		}
		#endregion

		/// <summary>Gets the VS smart tag monitor.</summary>
		/// <value>The VS smart tag monitor.</value>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VSSmartTagMonitor VSSmartTagMonitor
		{
			get { return _VSSmartTagMonitor; }
		}

		/// <summary>Sets the VS smart tag monitor.</summary>
		/// <param name="monitor">The monitor.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal void SetVSSmartTagMonitor(VSSmartTagMonitor monitor)
		{
			_VSSmartTagMonitor = monitor;
		}

		/// <summary>Gets the intersected bounds.</summary>
		/// <param name="bounds">The bounds.</param>
		/// <returns></returns>
		public DevExpress.ZenmeRix.Platform.Drawing.Rect GetIntersectedBounds(DevExpress.ZenmeRix.Platform.Drawing.Rect bounds)
		{
			// Returns Empty when no space was reserved. Reading ReservedFrames creates the
			// dictionary if needed.
			if (ReservedFrames.Count == 0)
				return DevExpress.ZenmeRix.Platform.Drawing.Rect.Empty;
			if (_ReservedBounds == null)
				_ReservedBounds = new Dictionary<IElementFrame, DevExpress.ZenmeRix.Platform.Drawing.Rect>();
			Dictionary<TextViewAdornment, IElementFrame>.Enumerator e = ReservedFrames.GetEnumerator();
			while (e.MoveNext())
			{
				IElementFrame frame = e.Current.Value;
				// The first null frame ends the scan. Frames later in the enumeration are then not
				// measured.
				if (frame == null)
					break;
				// Bounds are computed once per frame, then reused until an editor scroll clears
				// the cache.
				if (!_ReservedBounds.ContainsKey(frame))
				{
					ElementFrameGeometry geom = frame.CalculateGeometry();
					_ReservedBounds.Add(frame, geom.Bounds);
				}
			}
			Dictionary<IElementFrame, DevExpress.ZenmeRix.Platform.Drawing.Rect>.Enumerator b = _ReservedBounds.GetEnumerator();
			while (b.MoveNext())
			{
				DevExpress.ZenmeRix.Platform.Drawing.Rect result = b.Current.Value;
				if (result.IsEmpty)
					continue;
				// Returns the first non-empty cached frame bound that overlaps the given bounds,
				// in enumeration order.
				if (result.IntersectsWith(bounds))
					return result;
			}
			return DevExpress.ZenmeRix.Platform.Drawing.Rect.Empty;
		}


		/// <summary>
		/// Connects this view to the view's IVsTextViewEvents connection point and passes the
		/// events on to the text view. Dispose unadvises it.
		/// </summary>
		private class TextViewEventSink : DevExpress.SolriNex.Common.DisposableObject, IVsTextViewEvents
		{
			private TextView _TextView;
			private DevExpress.ZenmeRix.Win32.IComConnectionPoint _EventSink;

			public TextViewEventSink(TextView textView)
			{
				_TextView = textView;
				// Reading VsTextView here requires the owning view's field to be set already,
				// which the TextView constructor does before creating this sink.
				_EventSink = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsTextViewEvents>(textView.VsTextView);
				_EventSink.Advise(this);
			}

			protected override void Dispose(bool disposing)
			{
				// Unadvise removes the connection, so the view stops calling back into a text view
				// that has been disposed.
				if (disposing)
					_EventSink.Unadvise();
			}

			#region IVsTextViewEvents Members

			void IVsTextViewEvents.OnChangeCaretLine(IVsTextView pView, int iNewLine, int iOldLine)
			{
			}

			void IVsTextViewEvents.OnChangeScrollInfo(IVsTextView pView, int iBar, int iMinUnit, int iMaxUnits, int iVisibleUnits, int iFirstVisibleUnit)
			{
				_TextView.ehTextViewEvents_ChangeScrollInfo(pView, (ScrollBarConstants)iBar, iMinUnit, iMaxUnits, iVisibleUnits, iFirstVisibleUnit);
			}

			void IVsTextViewEvents.OnKillFocus(IVsTextView pView)
			{
				_TextView.ehTextViewEvents_KillFocus(pView);
			}

			void IVsTextViewEvents.OnSetBuffer(IVsTextView pView, IVsTextLines pBuffer)
			{
			}

			void IVsTextViewEvents.OnSetFocus(IVsTextView pView)
			{
				_TextView.ehTextViewEvents_SetFocus(pView);
			}
			#endregion
		}
	}
}
