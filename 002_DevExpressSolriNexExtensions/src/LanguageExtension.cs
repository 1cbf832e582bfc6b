/*
 * Declares a language extension component that adds nothing to its base class except the
 * designer's component container, which it disposes along with itself.
 */
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
	public class LanguageExtension : LanguageExtensionBase {
#region Designer generated code
		private System.ComponentModel.Container components = null;
		public LanguageExtension(System.ComponentModel.IContainer container) {
			container.Add(this);
			InitializeComponent();
		}
		public LanguageExtension() {
			InitializeComponent();
		}
		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
#endregion
	}
}
