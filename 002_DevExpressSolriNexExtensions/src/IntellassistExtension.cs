/*
 * Defines a component that supplies Intellassist suggestions through its GetSuggestions event and
 * reports accepted ones through SuggestionAccepted. While GetSuggestions runs, the static
 * ActiveExtension points at the extension raising it. This lets
 * IntellassistSuggestionCollection.Add stamp that extension as owner on suggestions that have
 * none. Two nested option objects are exposed to the designer. ExtensionUsability decides which
 * caret contexts the extension applies in. CharCountActivationOverrides holds per-context
 * character counts, which LoadActivationSettings replaces with stored values once initialization
 * ends.
 */
using System.ComponentModel;
using System.Drawing.Design;
using DevExpress.ZenmeRix.Parser;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
	public class IntellassistExtension : ExtensionBase {
#region Designer generated code
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Non-null only during the GetSuggestions call in OnGetSuggestions. Being static, it is
		/// shared by all instances and identifies whichever extension is raising the event at that
		/// moment.
		/// </summary>
		internal static IntellassistExtension ActiveExtension;
		private ExtensionUsability _Usable = new ExtensionUsability();
		private CharCountActivationOverrides _ActivationOverrides = new CharCountActivationOverrides();
		public IntellassistExtension(System.ComponentModel.IContainer container) {
			container.Add(this);
			InitializeComponent();
		}
		public IntellassistExtension() {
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
		/// <summary>
		/// Stored settings are read after base initialization, so values set during initialization
		/// act as fallbacks and stored values take precedence.
		/// </summary>
		protected override void EndInit() {
			base.EndInit();
			LoadActivationSettings();
		}

		protected override string ExtensionCategory {
			get {
				return "Intellassist";
			}
		}
		/// <summary>
		/// Returns without touching ActiveExtension when no handler is attached.
		/// </summary>
		public virtual void OnGetSuggestions(GetIntellassistSuggestionsEventArgs evArgs) {
			if (GetSuggestions == null)
				return;
			ActiveExtension = this;
			GetSuggestions(evArgs);
			ActiveExtension = null;
		}

		/// <summary>
		/// Forwards the accepted suggestion to handlers; unlike OnGetSuggestions, it does not set
		/// ActiveExtension.
		/// </summary>
		public virtual void OnSuggestionAccepted(SuggestionAcceptedEventArgs evArgs) {
			if (SuggestionAccepted != null)
				SuggestionAccepted(evArgs);
		}

		public void LoadActivationSettings() {
			// Each value is read under this extension's name, with the current value as the
			// fallback, so a missing entry leaves that override unchanged.
			using (DecoupledStorage options = DevExpress.SolriNex.Core.SolriNex.Options.GetStorage(@"Editor\Auto Complete\Intellassist", "Activation")) {
				_ActivationOverrides.InCode = options.ReadInt32(ExtensionName, "InCode", _ActivationOverrides.InCode);
				_ActivationOverrides.InStrings = options.ReadInt32(ExtensionName, "InStrings", _ActivationOverrides.InStrings);
				_ActivationOverrides.InComments = options.ReadInt32(ExtensionName, "InComments", _ActivationOverrides.InComments);
			}
		}
		/// <summary>
		/// Content serialization makes the designer write the nested object's properties instead of
		/// assigning a new object; the getter-only property keeps the same instance for the
		/// extension's lifetime.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ExtensionUsability Useable {
			get { return _Usable; }
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public CharCountActivationOverrides ActivationOverrides {
			get { return _ActivationOverrides; }
		}
		[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
		public class ExtensionUsability {
			private bool _InComments;
			private bool _InStrings;
			private bool _InMethods;
			private bool _InClasses;
			private bool _Anywhere;
			/// <summary>
			/// Returns true when Anywhere is set, or when at least one enabled flag matches the
			/// context. For example, with InStrings set and the caret inside a string, it returns
			/// true. With every flag cleared, it returns false in all contexts.
			/// </summary>
			public bool ContextSatisfied(CaretContext context) {
				if (!_Anywhere) {
					if (!_InComments || !context.InComment)
						if (!_InStrings || !context.InString)
							if (!_InMethods || !context.InMethod)
								if (!_InClasses || !context.InClass)
									return false;
				}
				return true;
			}
#region Properties
			[DefaultValue(false), Description("If true, this Intellassist extension is appropriate for use in comments."), Category("Intellassist")]
			public bool InComments {
				get { return _InComments; }
				set {
					if (_InComments == value)
						return;
					_InComments = value;
				}
			}
			[DefaultValue(false), Description("If true, this Intellassist extension is appropriate for use in strings."), Category("Intellassist")]
			public bool InStrings {
				get { return _InStrings; }
				set {
					if (_InStrings == value)
						return;
					_InStrings = value;
				}
			}
			[DefaultValue(false), Description("If true, this Intellassist extension is appropriate for use in methods and properties."), Category("Intellassist")]
			public bool InMethods {
				get { return _InMethods; }
				set {
					if (_InMethods == value)
						return;
					_InMethods = value;
				}
			}
			[DefaultValue(false), Description("If true, this Intellassist extension is appropriate for use inside a classes, structs, or interfaces."), Category("Intellassist")]
			public bool InClasses {
				get { return _InClasses; }
				set {
					if (_InClasses == value)
						return;
					_InClasses = value;
				}
			}
			[DefaultValue(false), Description("If true, this Intellassist extension is appropriate for use anywhere (not explicitely prohibited by other \"UseIn...\" properties) in the source file."), Category("Intellassist")]
			public bool Anywhere {
				get { return _Anywhere; }
				set {
					if (_Anywhere == value)
						return;
					_Anywhere = value;
				}
			}
#endregion
		}
		[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
		public class CharCountActivationOverrides {
			private int _InComments;
			private int _InStrings;
			private int _InCode;
#region Properties
			[DefaultValue(false), Description("Set to a number greater than zero to override the Intellassist minimum character count settings for activation in comments. This is a default override -- customers can specify a value that overrides this."), Category("Intellassist")]
			public int InComments {
				get { return _InComments; }
				set {
					if (_InComments == value)
						return;
					_InComments = value;
				}
			}
			[DefaultValue(false), Description("Set to a number greater than zero to override the Intellassist minimum character count settings for activation in strings. This is a default override -- customers can specify a value that overrides this."), Category("Intellassist")]
			public int InStrings {
				get { return _InStrings; }
				set {
					if (_InStrings == value)
						return;
					_InStrings = value;
				}
			}
			[DefaultValue(false), Description("Set to a number greater than zero to override the Intellassist minimum character count settings for activation in source code (not in comments or strings). This is a default override -- customers can specify a value that overrides this."), Category("Intellassist")]
			public int InCode {
				get { return _InCode; }
				set {
					if (_InCode == value)
						return;
					_InCode = value;
				}
			}
#endregion
		}
		[Description("Occurs when a suggestion provided by this Intellassist extension is accepted by the user.")]
		public event SuggestionAcceptedEventHandler SuggestionAccepted;
		[Description("Occurs when Intellassist is triggered. Handle this event to provide a list of your custom suggestions.")]
		public event GetIntellassistSuggestionsEventHandler GetSuggestions;
	}
}
