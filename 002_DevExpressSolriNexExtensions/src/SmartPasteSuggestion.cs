/*
 * Defines an immutable smart paste suggestion value and a component that asks its handlers for
 * such suggestions. OnGetSmartPasteSuggestions raises GetSmartPasteSuggestions with this extension
 * as sender, and handlers add entries to the event args. Each extension carries a Priority, which
 * both constructors set to 100 through InitializeExtension.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
#region SmartPasteSuggestion
	/// <summary>
	/// Readonly fields fix all four values at construction; the three-argument form uses an empty
	/// option page.
	/// </summary>
	public struct SmartPasteSuggestion {
		public readonly string Suggestion;
		public readonly string Hint;
		public readonly bool Format;
		public readonly string OptionPage;
		public SmartPasteSuggestion(string suggestion, bool format, string hint) : this(suggestion, format, hint, string.Empty) { }
		public SmartPasteSuggestion(string suggestion, bool format, string hint, string optionPage) {
			Suggestion = suggestion;
			Format = format;
			Hint = hint;
			OptionPage = optionPage;
		}
	}
#endregion
#region SmartPasteExtension
	public class SmartPasteExtension : ExtensionBase {
#region Designer generated code
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Shared by the DefaultValue attribute and DefaultPriority, so the designer treats 100 as
		/// the unchanged value.
		/// </summary>
		private const int INT_DefaultPriority = 100;
		private int _Priority;
		public SmartPasteExtension(System.ComponentModel.IContainer aContainer) {
			aContainer.Add(this);
			InitializeComponent();
			InitializeExtension();
		}
		public SmartPasteExtension() {
			InitializeComponent();
			InitializeExtension();
		}
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
		protected override void Dispose(bool aDisposing) {
			if (aDisposing && components != null) {
				components.Dispose();
			}
			base.Dispose(aDisposing);
		}
		/// <summary>
		/// Called explicitly from each constructor after InitializeComponent.
		/// </summary>
		protected override void InitializeExtension () {
			Priority = DefaultPriority;
		}
		protected override string ExtensionCategory {
			get {
				return "SmartPaste";
			}
		}
#endregion
		public void OnGetSmartPasteSuggestions(GetSmartPasteSuggestionsEventArgs ea) {
			if (GetSmartPasteSuggestions != null)
				GetSmartPasteSuggestions(this, ea);
		}
#region Properties
		public event GetSmartPasteSuggestionsHandler GetSmartPasteSuggestions;
		[Description("Set this to specify the priority for this smart paste extension. Priority defines the resolution order, independent of plugins load order.")
		, Category("SolriNex"), DefaultValue(INT_DefaultPriority)]
		public int Priority {
			get { return _Priority; }
			set {
				if (_Priority == value)
					return;
				_Priority = value;
			}
		}
		[ Browsable(false) ]
		public static int DefaultPriority {
			get {
				return INT_DefaultPriority;
			}
		}
#endregion
	 }
#endregion
}
