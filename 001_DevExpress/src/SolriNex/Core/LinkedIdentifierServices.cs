/*
 * Offers the linked-identifier and multi-document engines as one service, forwarding calls to one
 * of two static engine instances. Most members test the backing field directly. When no engine is
 * set, they return an empty array, false or null, or do nothing, and no load is started. The
 * Engine and MultiDocumentEngine getters instead ask the loader to demand the service first.
 * LidHint is a base class whose color hooks return the given color unchanged, for subclasses to
 * override.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core {
	public class LidHint {
		public virtual Color GetBorderColor(Color borderColor) {
			return borderColor;
		}
		public virtual Color GetFillColor(Color fillColor) {
			return fillColor;
		}
	}

	public sealed class LinkedIdentifierServices : Service, ILinkedIdentifierEngine, IMultiDocumentLinkedIdentifierEngine {
		/// <summary>
		/// Static, so every instance of the service forwards to the same engines.
		/// </summary>
		static ILinkedIdentifierEngine _Engine;
		static IMultiDocumentLinkedIdentifierEngine _MultiDocumentEngine;
		internal static ILinkedIdentifierEngine Engine {
			get {
				// The demand is expected to set _Engine through the setter. If it does not, null
				// is returned, and only a result with the Failed flag is logged.
				if (_Engine == null) {
					DemandResult result = SolriNex.LoaderEngine.DemandService("LinkedIdentifiers");
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						Log.SendErrorWithStackTrace("Attempt to demand LinkedIdentifierServices has failed.");
				}
				return _Engine;
			}
			set {
				// A second non-null engine throws, but null may always be assigned, which clears
				// the slot so that another engine can be set.
				if (_Engine != null && value != null)
					throw new InvalidOperationException("LinkedIdentifierServices.Engine is already set.");
				_Engine = value;
			}
		}
		internal static IMultiDocumentLinkedIdentifierEngine MultiDocumentEngine {
			get {
				if (_MultiDocumentEngine == null) {
					// Same demand-then-return pattern as Engine, under the service name
					// MultiDocumentLinkedIdentifiers.
					DemandResult result = SolriNex.LoaderEngine.DemandService("MultiDocumentLinkedIdentifiers");
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						Log.SendErrorWithStackTrace("Attempt to demand LinkedIdentifierServices has failed.");
				}
				return _MultiDocumentEngine;
			}
			set {
				if (_MultiDocumentEngine != null && value != null)
					throw new InvalidOperationException("LinkedIdentifierServices.MultiDocumentEngine is already set.");
				_MultiDocumentEngine = value;
			}
		}

		internal LinkedIdentifierServices() { }

		#region Overridden Members
		protected internal override string Name {
			// The same name the Engine getter demands from the loader.
			get { return "LinkedIdentifiers"; }
		}
		#endregion

		#region Interface Implementation
		// ILinkedIdentifierEngine Members
		public ILinkedIdentifier[] Find(TextDocument textDoc, SourceRange range, LinkedIdentifierFindOptions options) {
			// Testing the field rather than Engine means a call made with no engine set does not
			// start a demand load.
			if (_Engine == null)
				return  new ILinkedIdentifier[0];
			return Engine.Find(textDoc, range, options);
		}
		public ILinkedIdentifier[] Find(TextDocument textDoc, SourceRange range) {
			if (_Engine == null)
				return  new ILinkedIdentifier[0];
			return Engine.Find(textDoc, range);
		}
		public ILinkedIdentifierStorage GetStorage(TextDocument textDoc) {
			// GetStorage and ActiveStorage read Engine without testing the field first, so they
			// are the members here that can start a demand load.
			return Engine.GetStorage(textDoc);
		}
		public void Invalidate(TextDocument textDoc) {
			if (_Engine == null)
				return;
			Engine.Invalidate(textDoc);
		}
		public void LockDelete() {
			// With no engine, locking does nothing and DeleteLocked reports false.
			if (_Engine == null)
				return;
			Engine.LockDelete();
		}
		public void UnlockDelete() {
			if (_Engine == null)
				return;
			Engine.UnlockDelete();
		}
		public void BreakAllLinksInRange(TextDocument document, SourceRange range) {
			if (_Engine == null)
				return;
			Engine.BreakAllLinksInRange(document, range);
		}
		public void ConsolidateLinks(TextDocument document, params SourceRange[] ranges) {
			if (_Engine == null)
				return;
			Engine.ConsolidateLinks(document, ranges);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void BeginLidChangeRollback() {
			if (_Engine == null)
				return;
			_Engine.BeginLidChangeRollback();			
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void EndLidChangeRollback() {
			if (_Engine == null)
				return;
			_Engine.EndLidChangeRollback();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool BeginChanges() {
			// With no engine, BeginChanges and EndChanges return false, the same value an engine
			// might return.
			if (_Engine == null)
				return false;
			return _Engine.BeginChanges();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool EndChanges() {
			if (_Engine == null)
				return false;
			return _Engine.EndChanges();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetOriginalText(string text) {
			if (_Engine == null)
				return;
			Engine.SetOriginalText(text);
		}
		public bool Active {
			get {
				if (_Engine == null)
					return false;
				return Engine != null && Engine.Active;
			}
		}
		public ILinkedIdentifierStorage ActiveStorage {
			get { return Engine.ActiveStorage; }
		}
		public bool DeleteLocked {
			get {
				if (_Engine == null)
					return false;
				return Engine.DeleteLocked;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool RollingBackLidChanges {
			get {
				if (_Engine == null)
					return false;
				return _Engine.RollingBackLidChanges;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool Changing {
			get {
				if (_Engine == null)
					return false;
				return _Engine.Changing;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IntellisenseWasPropogated {
			get {
				if(_Engine == null)
					return false;
				return _Engine.IntellisenseWasPropogated;
			}
			set {
				if(_Engine == null)
					return;
				_Engine.IntellisenseWasPropogated = value;
			}
		}
		#endregion

		#region IMultiDocumentLinkedIdentifierEngine members
		/// <summary>
		/// The explicit interface member forwards to the public method, so both return the same
		/// container.
		/// </summary>
		IMultiDocumentLinkedIdentifierContainter IMultiDocumentLinkedIdentifierEngine.NewContainer() {
			return NewMultiDocumentContainer();
		}
		public IMultiDocumentLinkedIdentifierContainter NewMultiDocumentContainer() {
			// Returns null, not an empty container, when no multi-document engine is set.
			if (_MultiDocumentEngine == null)
				return null;
			return MultiDocumentEngine.NewContainer();
		}
		public IMultiLidContainerGroup OpenMultiLidContainerGroup() {
			if (_MultiDocumentEngine == null)
				return null;
			return MultiDocumentEngine.OpenMultiLidContainerGroup();
		}
		public void CloseMultiLidContainerGroup() {
			if (_MultiDocumentEngine == null)
				return;
			MultiDocumentEngine.CloseMultiLidContainerGroup();
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddMultiLink(ITextBuffer buffer, SourceRange range, string text) {
			if (_MultiDocumentEngine == null)
				return;
			MultiDocumentEngine.AddMultiLink(buffer, range, text);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void CancelSelectionRestoring() {
			// Tests the single-document engine even though it sits among the multi-document
			// members.
			if (_Engine == null)
				return;
			_Engine.CancelSelectionRestoring();
		}
		public ILinkedIdentifierInfo[] FindLinkRanges(string filePath, SourceRange range) {
			// The filePath overloads use the multi-document engine, while the TextDocument
			// overload of BreakAllLinksInRange uses the single-document one.
			if (_MultiDocumentEngine == null)
				return new ILinkedIdentifierInfo[0];
			return _MultiDocumentEngine.FindLinkRanges(filePath, range);
		}
		public void BreakAllLinksInRange(string filePath, SourceRange range) {
			if (_MultiDocumentEngine == null)
				return;
			_MultiDocumentEngine.BreakAllLinksInRange(filePath, range);
		}
		public void BreakAllLinksInRange(string filePath, SourceRange range, LinkedIdentifierFindOptions options) {
			if (_MultiDocumentEngine == null)
				return;
			_MultiDocumentEngine.BreakAllLinksInRange(filePath, range, options);
		}
		#endregion

		/// <summary>
		/// One field backs both the obsolete and the current propagation property.
		/// </summary>
		private ILinkedIdentifierPropogation _LinkedIdentifierPropagation;
		[Obsolete("Use LinkedIdentifierPropagation")] 
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ILinkedIdentifierPropogation LinkedIdentifierPropogation {
			get { return _LinkedIdentifierPropagation; }
			set { _LinkedIdentifierPropagation = value; }
		}
		public ILinkedIdentifierPropagation LinkedIdentifierPropagation {
			// The as cast returns null when the stored object does not implement
			// ILinkedIdentifierPropagation, for example one assigned only through the obsolete
			// property.
			get { return LinkedIdentifierPropogation as ILinkedIdentifierPropagation; }
			// This assignment compiles only because ILinkedIdentifierPropagation converts
			// implicitly to ILinkedIdentifierPropogation, so reading the property back returns the
			// same object.
			set { LinkedIdentifierPropogation = value; }
		}
	}
}
