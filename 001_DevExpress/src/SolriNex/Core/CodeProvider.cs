/*
 * Content provider in the CodeMod category. GetAvailability answers NotAvailable when an editor
 * exists that forbids edits while debugging, and otherwise defers to the base class;
 * GetAdditionalAvailability is true only when the provider list options enable this provider's
 * name.
 */
using System;
using System.ComponentModel;
using DevExpress.Refactor.Core;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core {
  public class CodeProvider : DevExpress.SolriNex.Core.ContentProvider, IComparable {
    private System.ComponentModel.IContainer components;
    
    public CodeProvider() {
      InitializeComponent();
    }

    public CodeProvider (IContainer container) {
      // Adding to the container lets its disposal dispose this component; a null container throws
      // before InitializeComponent runs.
      container.Add (this);
      InitializeComponent();
    }

    private void InitializeComponent() {
      components = new System.ComponentModel.Container();
    }

    public override RefactoringAvailability GetAvailability() {
      if (SolriNex.Editor != null && !SolriNex.Editor.AllowEditsWhileDebugging)
        return RefactoringAvailability.NotAvailable;
      return base.GetAvailability();
    }

    protected override bool GetAdditionalAvailability() {
      return ProvidersListOptions.IsCodeModEnabled(this.ProviderName);
    }


    protected override void Dispose (bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose (disposing);
    }

		protected internal override string ExtensionCategory
		{
			get { return "CodeMod"; }
		}
  }
}
