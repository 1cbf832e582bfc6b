/*
 * Declares a component exposing an InvertSelection event. Callers build a
 * SelectionInversionEventArgs and pass it to OnInvertSelectionEvent, which raises the event with
 * this extension as sender when a handler is attached.
 */
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
	public class SelectionInversionExtension : ExtensionBase {
#region Designer generated code
		private System.ComponentModel.Container components = null;
		public SelectionInversionExtension(System.ComponentModel.IContainer container) {
			container.Add(this);
			InitializeComponent();
		}
		public SelectionInversionExtension() {
			InitializeComponent();
		}
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Category name for this kind of extension, returned to the base class.
		/// </summary>
		protected override string ExtensionCategory {
			get {
				return "SelectionInversion";
			}
		}
#endregion
		public void OnInvertSelectionEvent(SelectionInversionEventArgs ea) {
			if (InvertSelection != null)
				InvertSelection(this, ea);
		}
		public event SelectionInversionEventHandler InvertSelection;
	}
}
