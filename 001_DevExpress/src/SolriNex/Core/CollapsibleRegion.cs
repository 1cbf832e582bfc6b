/*
 * Models a collapsible outlining region with two types: a base class that acts as an inert,
 * always-invalid region, and a subclass that wraps a Visual Studio hidden region. The subclass
 * reads the region's state on every call, treating hrsDefault as collapsed and hrsExpanded as
 * expanded, and changes it through SetState with an optional non-undoable flag. Failed HRESULTs
 * either throw (state, span) or yield null (banner text, base buffer).
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.StructuralParser;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.ZenmeRix.Legacy;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// The defaults describe no region at all: neither collapsed nor expanded, invalid, with an
	/// empty range, empty text and no document.
	/// </summary>
	public class CollapsibleRegion : ICollapsibleRegion {
		public virtual void Collapse(bool undoable) { }
		public virtual void Collapse() { }
		public virtual void Expand(bool undoable) { }
		public virtual void Expand() {
			Expand(true);
		}
		public virtual bool Collapsed { get { return false; } set { } }
		public virtual bool Expanded {
			get {
				return false;
			}
			set {
			}
		}
		public virtual bool IsValid { get { return false; } }
		public virtual SourceRange Range { get { return SourceRange.Empty; } }
		public virtual string Text { get { return String.Empty; } set { } }
		public virtual TextDocument TextDocument { get { return null; } }
	}
	internal class VSIPCollapsibleRegion : CollapsibleRegion {
		private IVsHiddenRegion _VsHiddenRegion;
		/// <summary>
		/// A null region is rejected up front, so every later call has a hidden region to work
		/// with.
		/// </summary>
		internal VSIPCollapsibleRegion(IVsHiddenRegion region) : base() {
			if (region == null)
				throw new ArgumentNullException("region");
			_VsHiddenRegion = region;
		}
		internal IVsTextLines BaseBuffer {
			get {
				IVsTextLines buffer;
				int hr = VsHiddenRegion.GetBaseBuffer(out buffer);
				if (HResult.Failed(hr))
					return null;
				return buffer;
			}
		}
		internal IVsHiddenRegion VsHiddenRegion {
			get {
				if (_VsHiddenRegion == null)
					throw new ObjectDisposedException("VsHiddenRegion");
				return _VsHiddenRegion;
			}
		}
		/// <summary>
		/// Turns any failed HRESULT into an exception, so the Collapsed and Expanded getters and
		/// setters throw instead of guessing a state.
		/// </summary>
		private HIDDEN_REGION_STATE GetState() {
			uint state;
			int hr = VsHiddenRegion.GetState(out state);
			if (HResult.Failed(hr)) {
				Marshal.ThrowExceptionForHR(hr);
			}
			return (HIDDEN_REGION_STATE)state;
		}
		/// <summary>
		/// Returns early when already collapsed; otherwise undoable set to false passes
		/// chrNonUndoable, so the change is not recorded for undo.
		/// </summary>
		public override void Collapse(bool undoable) {
			if (Collapsed)
				return;
			VsHiddenRegion.SetState((uint)HIDDEN_REGION_STATE.hrsDefault, undoable ? 0 : (uint)CHANGE_HIDDEN_REGION_FLAGS.chrNonUndoable);
		}
		public override void Collapse() {
			Collapse(true);
		}
		public override void Expand(bool undoable) {
			if (Expanded)
				return;
			VsHiddenRegion.SetState((uint)HIDDEN_REGION_STATE.hrsExpanded, undoable ? 0 : (uint)CHANGE_HIDDEN_REGION_FLAGS.chrNonUndoable);
		}
		public override void Expand() {
			Expand(true);
		}
		public override bool Collapsed {
			get {
				return GetState() == HIDDEN_REGION_STATE.hrsDefault;
			}
			// Setting true collapses through Collapse(), which makes an undoable change, and
			// setting false expands instead; nothing happens when the state already matches.
			set {
				if (value) {
					if (GetState() != HIDDEN_REGION_STATE.hrsDefault)
						Collapse();
				}
				else if (GetState() != HIDDEN_REGION_STATE.hrsExpanded)
					Expand();
			}
		}
		public override bool Expanded {
			get {
				return GetState() == HIDDEN_REGION_STATE.hrsExpanded;
			}
			set {
				if (value) {
					if (GetState() != HIDDEN_REGION_STATE.hrsExpanded)
						Expand();
				}
				else if (GetState() != HIDDEN_REGION_STATE.hrsDefault)
					Collapse();
			}
		}
		public override bool IsValid {
			get {
				return VsHiddenRegion.IsValid() == VSConstants.S_OK;
			}
		}
		public override SourceRange Range {
			get {
				TextSpan[] Span = new TextSpan[1];
				if (HResult.Failed(VsHiddenRegion.GetSpan(Span)))
					Marshal.ThrowExceptionForHR(VsHiddenRegion.GetSpan(Span));
				return new SourceRange(Span[0].iStartLine + 1, Span[0].iStartIndex + 1, Span[0].iEndLine + 1, Span[0].iEndIndex + 1);
			}
		}
		public override string Text {
			get {
				string text;
				// A failed banner read yields null here, unlike the base class, which returns an
				// empty string.
				if (HResult.Failed(VsHiddenRegion.GetBanner(out text)))
					return null;
				return text;
			}
			set {
				VsHiddenRegion.SetBanner(value);
			}
		}
		public override TextDocument TextDocument {
			get {
				// Finds the owning document from the base buffer; if that buffer cannot be
				// obtained, the lookup receives null.
				return SolriNex.Documents.FindTextDocument(BaseBuffer as IVsTextBuffer);
			}
		}
	}
}
