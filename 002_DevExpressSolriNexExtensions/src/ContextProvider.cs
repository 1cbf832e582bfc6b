/*
 * Answers whether a named context holds by passing the given parameter string to ContextSatisfied
 * handlers and returning their verdict. Each call loads the string into the single Parameters
 * collection before raising the event, so handlers and the Parameters property both see the latest
 * call's values.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
	[DefaultEvent("ContextSatisfied")]
	public class ContextProvider : ContextProviderBase
	{
		private ParameterCollection parameters = new ParameterCollection();

		public ContextProvider(System.ComponentModel.IContainer container)
		{
			container.Add(this);
		}
		public ContextProvider()
		{
		}

		protected override string ExtensionCategory
		{
			get { return "Context"; }
		}

		/// <summary>
		/// The argument shadows the field, hence this.parameters. Without a handler the context is
		/// never satisfied, unlike language support, which defaults to true.
		/// </summary>
		public override bool IsContextSatisfied(string parameters)
		{
			this.parameters.Assign(parameters);
			bool satisfied = false;
			if (_ContextSatisfied != null)
			{
				ContextSatisfiedEventArgs ea = GetContextSatisfiedArgs(this.parameters);
				_ContextSatisfied(ea);
				satisfied = ea.Satisfied;
			}
			return satisfied;
		}

		event ContextSatisfiedEventHandler _ContextSatisfied;

		[Category("SolriNex")]
		[Description("Handle this event to specify whether your context or state is satisfied (true or false).")]
		public event ContextSatisfiedEventHandler ContextSatisfied
		{
			add { _ContextSatisfied += value; }
			remove { _ContextSatisfied -= value; }
		}

		/// <summary>
		/// Accepts every language until a LanguageSupported handler exists; after that, only
		/// languages for which the handler sets Handled.
		/// </summary>
		public override bool IsLanguageSupported(string languageID)
		{
			bool supported = true;
			if (_LanguageSupported != null)
			{
				LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
				_LanguageSupported(ea);
				supported = ea.Handled;
			}
			return supported;
		}

		event LanguageSupportedEventHandler _LanguageSupported;
		[Category("ZenmeRix"),
		Description("Handle this optional event if you want to restrict your context to one or more programming languages. If you do not handle this event, the ZenmeRix makes your context available in all programming languages.")]
		public event LanguageSupportedEventHandler LanguageSupported
		{
			add { _LanguageSupported += value; }
			remove { _LanguageSupported -= value; }
		}

		/// <summary>
		/// Read-only reference; Content serialization makes the designer persist the collection's
		/// items rather than replace the collection.
		/// </summary>
		[Category("SolriNex"),
		Localizable(true),
		Description("Parameters for this context provider. Users can specify parameters right-clicking the context picker."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public ParameterCollection Parameters 
		{
			get
			{ 
				return parameters; 
			}
		}
	}
}
