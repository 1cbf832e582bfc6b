/*
 * Exposes the active text view's selection to the rest of the program. It can report whether a
 * selection exists, its height and text, and a classified line state; it can set the selection
 * from line/column pairs, delete it, select a word, or select up to the top marker. Most members
 * look up SolriNex.TextViews.Active on each call and return an empty value, or do nothing, when no
 * view is active. The deprecated members work instead through the EnvDTE-based TextSelection from
 * Active, which yields a selection only for text windows or the source tab of HTML windows.
 * SelectionState captures a selection's anchor and active points as edit points and later moves
 * the selection back to them.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;
	using EnvDTE;
	using TextPoint = EnvDTE.TextPoint;
	using DevExpress.SolriNex.StructuralParser;
	using System.ComponentModel;

	public sealed class SelectionServices : Service {
		#region Create/Destroy
		internal SelectionServices() : base() {
		}
		#endregion

		#region Property bags
		protected internal override string Name {
			get { return "Selection"; }
		}
		#endregion
		#region Class protocol
		#region HOOK: Initialize/Finalize
		#endregion
		#endregion
		#region Codebase
		/// <summary>
		/// Classifies the selection from its start and end points; any missing view, selection or
		/// document gives NoSelection.
		/// </summary>
		private SelectedState GetState() {
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return SelectedState.NoSelection;
			if (!textView.Selection.Exists)
				return SelectedState.NoSelection;
			TextDocument doc = textView.TextDocument;
			if (doc == null)
				return SelectedState.NoSelection;
			SourcePoint startPoint = textView.Selection.StartSourcePoint;
			SourcePoint endPoint = textView.Selection.EndSourcePoint;
			// On a single line, the selection is WholeLine only if it runs from the line's start
			// to its end; any other span is LineFragment.
			if (startPoint.Line == endPoint.Line) {
				if (doc.AtStartOfLine(startPoint) && doc.AtEndOfLine(endPoint))
					return SelectedState.WholeLine;
				return SelectedState.LineFragment;
			}
			if (startPoint.Line == endPoint.Line - 1) {
				if (!doc.AtStartOfLine(endPoint))
					return SelectedState.MultipleLines;
				if (doc.AtStartOfLine(startPoint))
					return SelectedState.WholeLine;
				return SelectedState.LineFragment;
			}
			// Three or more lines give MultipleLines; an end line before the start line falls
			// through to NoSelection.
			if (startPoint.Line < endPoint.Line)
				return SelectedState.MultipleLines;
			return SelectedState.NoSelection;
		}
		#endregion
		#region Public Members
		public void Collapse() {
			SolriNex.Outline.CollapseSelection();
		}
		/// <summary>
		/// The return value is Exists, not whether the points were read. With no active view, both
		/// points are SourcePoint.Empty and the result is false.
		/// </summary>
		public bool GetPoints(out SourcePoint anchorPoint, out SourcePoint activePoint) {
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null) {
				anchorPoint = SourcePoint.Empty;
				activePoint = SourcePoint.Empty;
				return false;
			}
			TextViewSelection selection = textView.Selection;
			selection.Get(out anchorPoint, out activePoint);
			return selection.Exists;
		}
		/// <summary>
		/// Nudges the caret one character inward when it sits on a word's start or end, then runs
		/// an editor command identified by command group and id.
		/// </summary>
		public void SelectWord() {
			// Fix bug in VS.
			if(SolriNex.Caret.AtStartOfWord)
				SolriNex.Caret.MoveRight(1);
			if(SolriNex.Caret.AtEndOfWord)
				SolriNex.Caret.MoveLeft(1);
			SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 90);
		}
		/// <summary>
		/// Selects from the top marker's line and column to the current selection anchor in the
		/// marker's document, discarding the old active point. Does nothing if there is no marker
		/// or the marker has no document.
		/// </summary>
		public void SelectToMarker() {
			IMarker marker = SolriNex.Markers.Top;
			if (marker == null)
				return;
			TextDocument doc = marker.TextDocument;
			if (doc == null)
				return;
			SourcePoint selAnchor, selActive;
			doc.GetSelection(out selAnchor, out selActive);
			doc.SelectText(new SourcePoint(marker.Line, marker.Column), selAnchor);
		}
		public void SelectRange(TextPoint anchorPoint, TextPoint activePoint) {
			if (anchorPoint == null)
				throw new ArgumentNullException("anchorPoint");
			if (activePoint == null)
				throw new ArgumentNullException("activePoint");
			// This overload uses DisplayColumn, while the SourcePoint and SourceRange overloads
			// pass Offset; all of them end in Selection.Set on the active view.
			SelectRange(anchorPoint.Line, anchorPoint.DisplayColumn, activePoint.Line, activePoint.DisplayColumn);
		}
		public void SelectRange(int anchorLine, int anchorColumn, int activeLine, int activeColumn) {
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Selection.Set(anchorLine, anchorColumn, activeLine, activeColumn);
		}
		public void SelectRange(SourcePoint anchorPoint, SourcePoint activePoint) {
			SelectRange(anchorPoint.Line, anchorPoint.Offset, activePoint.Line, activePoint.Offset);
		}
		public void SelectRange(SourceRange range) {
			SelectRange(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset);
		}
		public void Delete() {
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Selection.Delete();
		}
		#endregion
		#region Internals
		/// <summary>
		/// Returns null instead of throwing when there is no active document or window, when the
		/// window holds no object or is an unsupported kind, when an HTML window is not on its
		/// source tab, or when reading the selection raises a COM exception.
		/// </summary>
		[Obsolete("Do not use -- deprecated")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TextSelection Active {
			get {
				TextDocument doc = SolriNex.Documents.ActiveTextDocument;
				if (doc == null)
					return null;
				Window window = doc.ActiveWindow;
				if(window == null)
					return null;
				if(window.Object == null)
					return null;
				// Any window object that is neither a TextWindow nor an HTMLWindow leaves this
				// flag false.
				bool isOkToAccess = false;
				if(window.Object is TextWindow)
					isOkToAccess = true;
				else if(window.Object is HTMLWindow)
					isOkToAccess = ((HTMLWindow)window.Object).CurrentTab == vsHTMLTabs.vsHTMLTabsSource;
				if(!isOkToAccess)
					return null;
				try {
					return doc.Selection;
				}
				catch (COMException) {
					return null;
				}
			}
		}
		public bool Exists { 
			get { 
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return false;
				return textView.Selection.Exists; 
			} 
		}
		public int Height {
			get { 
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return 0;
				return textView.Selection.Height; 
			} 
		}
		public SelectedState State
		{
			get { return this.GetState(); }
		}
		public string Text {
			get { 
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return String.Empty;
				return textView.Selection.Text; 
			} 
			set { 
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return;
				textView.Selection.Text = value; 
			} 
		}
		[Obsolete("Use SolriNex.Selection.GetPoints(out SourcePoint, out SourcePoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void GetPoints(out VirtualPoint aAnchorPoint, out VirtualPoint aActivePoint){
			TextSelection textSelection = this.Active;
			if (textSelection != null){
				aAnchorPoint = textSelection.AnchorPoint;
				aActivePoint = textSelection.ActivePoint;
			}
			else{
				aAnchorPoint = null;
				aActivePoint = null;
			}
		}
		[Obsolete("Do not use -- deprecated")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SelectRange(TextPoint anchorPoint, TextPoint activePoint, TextSelection textSelection) {
			if (textSelection == null)
				textSelection = this.Active;
			if (textSelection == null)
				return;
			textSelection.MoveToPoint(anchorPoint);
			textSelection.MoveToPoint(activePoint, true);
		}
		[Obsolete("Do not use -- deprecated")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SelectRange(int startLine, int startOffset, int endLine, int endOffset, TextSelection textSelection) {
			if (textSelection == null) {
				textSelection = this.Active;
			}
			if (textSelection == null) {
				return;
			}
			// The false flag moves the caret without extending; the true flag extends from there,
			// making the start the anchor.
			textSelection.MoveToLineAndOffset(startLine, startOffset, false);
			textSelection.MoveToLineAndOffset(endLine, endOffset, true);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Deprecated")]
		public void Restore(SelectionState selectionState) {
			if (selectionState == null)
				return;
			selectionState.Restore();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Deprecated")]
		public SelectionState Save(TextSelection textSelection){
			if (textSelection == null){
				textSelection = this.Active;
			}
			// Active can still be null here; CreateFromSelection then returns an empty state whose
			// Restore does nothing.
			return SelectionState.CreateFromSelection(textSelection);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Deprecated")]
		public SelectionState Save(){
			return this.Save(this.Active);
		}
		#endregion
	}
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Obsolete("Use TextView.Selection.Save()")]
	public class SelectionState {
		private EnvDTE.EditPoint _Anchor;
		private EnvDTE.EditPoint _ActivePoint;
		private TextSelection _TextSelection;
		private TextView _TextView;
		#region Codebase
		public TextSelection TextSelection {
			get { return _TextSelection; }
		}
		public TextView TextView {
			get { return _TextView; }
		}
		/// <summary>
		/// Requires SolriNex.Selection.Active to return a selection, because its anchor point is
		/// read immediately.
		/// </summary>
		public static SelectionState CreateFromActiveDocument() {
			SelectionState result = new SelectionState();
			result._TextSelection = SolriNex.Selection.Active;
			result._TextView = SolriNex.TextViews.Active;
			result._Anchor = result._TextSelection.AnchorPoint.CreateEditPoint();
			result._ActivePoint = result._TextSelection.ActivePoint.CreateEditPoint();
			return result;
		}
		public static SelectionState CreateFromSelection(TextSelection aSelection) {
			SelectionState result = new SelectionState();
			if (aSelection == null) {
				return result;
			}
			result._TextSelection = aSelection;
			result._TextView = SolriNex.TextViews.Active;
			result._Anchor = result._TextSelection.AnchorPoint.CreateEditPoint();
			result._ActivePoint = result._TextSelection.ActivePoint.CreateEditPoint();
			return result;
		}
		/// <summary>
		/// Wraps the raw EnvDTE selection in a new TextSelection before capturing its points.
		/// </summary>
		public static SelectionState CreateFromSelection(EnvDTE.TextSelection aSelection) {
			SelectionState result = new SelectionState();
			result._TextSelection = new TextSelection(aSelection);
			result._TextView = SolriNex.TextViews.Active;
			result._Anchor = result._TextSelection.AnchorPoint.CreateEditPoint();
			result._ActivePoint = result._TextSelection.ActivePoint.CreateEditPoint();
			return result;
		}
		/// <summary>
		/// Moves to the saved anchor, then extends to the saved active point, which restores both
		/// the span and its direction.
		/// </summary>
		public void Restore() {
			if (_TextSelection == null) {
				return;
			}
			_TextSelection.MoveToPoint(_Anchor, false);
			_TextSelection.MoveToPoint(_ActivePoint, true);
		}
		#endregion
	}
}
