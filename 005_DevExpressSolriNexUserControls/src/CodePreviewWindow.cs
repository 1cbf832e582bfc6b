/*
 * CodePreviewWindow wraps a CodePreviewWindowHint, which it creates in every constructor. Code is
 * collected as a list of PreviewCode segments, plain or highlighted. ShowPreview, PreparePreview
 * and WindowSize each push that list and the active language into the hint before showing,
 * measuring or sizing it. ShowPreview registers the hint with CodePreviewWindowManager, and
 * HidePreview unregisters it and then hides and disposes it, clearing both the hint and the list
 * for this instance.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.UserControls {
	using SolriNex = DevExpress.SolriNex.Core.SolriNex;

	public class CodePreviewWindow : ICodePreviewWindow, ICodePreviewWindowBase {
		private delegate void HideCodePreviewHintHandler();

		CodePreviewWindowHint _CodePreviewHint;
		ArrayList _PreviewCode;
		TextView _TextView;
		bool _MoveByHalfLineUp = false;
		bool _DrawBottom = false;

		public CodePreviewWindow() {
			// The parameterless constructor targets the active text view with an empty insertion
			// point and both flags off.
			InitializeWindow(SolriNex.TextViews.Active, SourcePoint.Empty, false, false);
		}
		public CodePreviewWindow(TextView view) {
			InitializeWindow(view, SourcePoint.Empty, false, false);
		}
		public CodePreviewWindow(TextView view, SourcePoint insertionPoint) {
			InitializeWindow(view, insertionPoint, false, false);
		}
		public CodePreviewWindow(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp) {
			InitializeWindow(view, insertionPoint, moveByHalfLineUp, false);
		}
		public CodePreviewWindow(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp, bool drawBottom) {
			InitializeWindow(view, insertionPoint, moveByHalfLineUp, drawBottom);
		}
		private void InitializeWindow(TextView view, SourcePoint insertionPoint, bool moveByHalfLineUp, bool drawBottom) {
			_TextView = view;
			_MoveByHalfLineUp = moveByHalfLineUp;
			_DrawBottom = drawBottom;
			// The hint takes the view, point and flags at construction and keeps them.
			_CodePreviewHint = new CodePreviewWindowHint(view, insertionPoint, moveByHalfLineUp, drawBottom);
			_PreviewCode = new ArrayList();
		}
		public void ShowPreview() {
			_CodePreviewHint.PreviewCode = _PreviewCode;
			_CodePreviewHint.LanguageID = SolriNex.Language.Active;
			_CodePreviewHint.ShowPreview();
			CodePreviewWindowManager.AddWindow(_CodePreviewHint);
		}
		public void HidePreview() {
			if (_CodePreviewHint != null) {
				CodePreviewWindowManager.RemoveWindow(_CodePreviewHint);
				// With a window handle, hiding and disposing is queued through BeginInvoke onto
				// the hint's thread and runs later. Without a handle it runs at once. Removal from
				// the manager happens immediately in both cases.
				if (_CodePreviewHint.IsHandleCreated)
					_CodePreviewHint.BeginInvoke(new HideCodePreviewHintHandler(this.HideCodePreviewHint));
				else
					HideCodePreviewHint();
			}
			_PreviewCode = null;
		}
		void HideCodePreviewHint() {
			// The null check makes a second hide, direct or queued, do nothing.
			if (_CodePreviewHint != null) {
				_CodePreviewHint.HidePreview();
				_CodePreviewHint.Dispose();
				_CodePreviewHint = null;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void PreparePreview() {
			_CodePreviewHint.PreviewCode = _PreviewCode;
			_CodePreviewHint.LanguageID = SolriNex.Language.Active;
			_CodePreviewHint.CalculateBounds();
		}
		public void AddCode(string text) {
			AddCode(text, false);
		}
		public void AddCode(string text, bool isHighlighted) {
			// Null or empty text adds no segment, so the list never holds empty pieces.
			if ((text == null) || (text == String.Empty))
				return;
			PreviewCode newCode = new PreviewCode(text, isHighlighted);
			_PreviewCode.Add(newCode);
		}
		/// <summary>
		/// Splits the text into up to three segments. For example, "abcdef" with 2 and 4 gives
		/// "ab", highlighted "cd", then "ef". A start of 0 yields an empty leading piece that
		/// AddCode drops, and an end equal to the length adds no trailing piece. An invalid range
		/// adds the whole text unhighlighted.
		/// </summary>
		public void AddCode(string text, int highlightStart, int highlightEnd) {
			try {
				if ((highlightStart >= 0) &&
					(highlightStart < text.Length) &&
					(highlightEnd >= 0) &&
					(highlightEnd <= text.Length) &&
					(highlightStart < highlightEnd)) {
					int length = highlightEnd - highlightStart;
					string preceedingCode = text.Substring(0, highlightStart);
					string highlightedCode = text.Substring(highlightStart, length);
					this.AddCode(preceedingCode);
					this.AddHighlightedCode(highlightedCode);
					if (highlightEnd < text.Length) {
						string followingCode = text.Substring(highlightEnd);
						this.AddCode(followingCode);
					}
				}
				else {
					this.AddCode(text);
				}
			}
			catch {
				this.AddCode(text);
			}
		}
		public void AddHighlightedCode(string text) {
			AddCode(text, true);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public MessageHintBase Hint { get { return _CodePreviewHint; } }
		public SourcePoint InsertionPoint {
			get { return _CodePreviewHint.InsertionPoint; }
			set { _CodePreviewHint.InsertionPoint = value; }
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Point LocationPoint {
			set { _CodePreviewHint.LocationPoint = value; }
		}
		public bool HasArrow {
			set { _CodePreviewHint.HasArrow = value; }
		}
		public Color BackColor {
			set { _CodePreviewHint.BackColor = value; }
		}
		public Color CodeColor {
			set { _CodePreviewHint.CodeColor = value; }
		}
		public Color HighlightedCodeColor {
			set { _CodePreviewHint.HighlightedCodeColor = value; }
		}
		public bool IsMouseDown {
			get {
				// Stays usable after HidePreview has cleared the hint.
				if (_CodePreviewHint == null)
					return false;
				return _CodePreviewHint.IsMouseDown;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Size WindowSize {
			get {
				// The current code and language are pushed first so the size reflects segments
				// added since the last show.
				_CodePreviewHint.PreviewCode = _PreviewCode;
				_CodePreviewHint.LanguageID = SolriNex.Language.Active;
				return _CodePreviewHint.GetWindowSize();
			}
		}
		public TextView TextView {
			get { return _TextView; }
			// Only this field changes; the hint keeps the view it was created with. The same holds
			// for MoveByHalfLineUp and DrawBottom below.
			set { _TextView = value; }
		}
		public bool MoveByHalfLineUp {
			get { return _MoveByHalfLineUp; }
			set { _MoveByHalfLineUp = value; }
		}
		public bool DrawBottom {
			get { return _DrawBottom; }
			set { _DrawBottom = value; }
		}
	}

}
