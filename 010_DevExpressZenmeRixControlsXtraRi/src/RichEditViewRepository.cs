/*
 * Creates one view of each of three kinds for a control and keys them by their Type, so callers
 * fetch a view by enum value or through typed properties. Disposal disposes every view and empties
 * the dictionary; the finalizer only sets the disposed flag.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RichEditViewRepository
	public class RichEditViewRepository : IDisposable {
		#region Fields
		readonly XtraRichTextEdit control;
		readonly Dictionary<RichEditViewType, RichEditView> views;
		bool isDisposed;
		#endregion
		public RichEditViewRepository(XtraRichTextEdit control) {
			if (control == null)
				Exceptions.ThrowArgumentNullException("control");
			this.control = control;
			this.views = new Dictionary<RichEditViewType, RichEditView>();
			CreateViews();
		}
		internal bool IsDisposed { get { return isDisposed; } }
		#region Properties
		protected internal Dictionary<RichEditViewType, RichEditView> Views { get { return views; } }
		protected internal XtraRichTextEdit Control { get { return control; } }
		/// <summary>
		/// After DisposeViews has cleared the dictionary, these lookups throw KeyNotFoundException;
		/// the cast throws if the view under that key has another class.
		/// </summary>
		public DraftView DraftView { get { return (DraftView)Views[RichEditViewType.Draft]; } }
		public PrintLayoutView PrintLayoutView { get { return (PrintLayoutView)Views[RichEditViewType.PrintLayout]; } }
		public ReadingLayoutView ReadingLayoutView { get { return (ReadingLayoutView)Views[RichEditViewType.ReadingLayout]; } }
		#endregion
		protected internal virtual void CreateViews() {
			RegisterView(new DraftView(control));
			RegisterView(new PrintLayoutView(control));
			RegisterView(new ReadingLayoutView(control));
		}
		protected internal virtual void RegisterView(RichEditView view) {
			if (view == null)
				Exceptions.ThrowArgumentNullException("view");
			// Dictionary.Add throws when a view of the same Type is already registered, so each
			// type holds at most one view.
			Views.Add(view.Type, view);
		}
		protected internal virtual RichEditView GetViewByType(RichEditViewType type) {
			return Views[type];
		}
		protected internal virtual void DisposeViews() {
			// The views are disposed during enumeration, but the dictionary is only cleared after
			// the loop, so the enumeration is not disturbed.
			foreach (RichEditViewType type in Views.Keys)
				Views[type].Dispose();
			Views.Clear();
		}
		#region IDisposable Members
		/// <summary>
		/// With disposing false, as from the finalizer, the views are not touched; isDisposed is
		/// set on both paths.
		/// </summary>
		protected virtual void Dispose(bool disposing) {
			if (disposing)
				DisposeViews();
			isDisposed = true;
		}
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		~RichEditViewRepository() {
			Dispose(false);
		}
		#endregion
	}
	#endregion
}
