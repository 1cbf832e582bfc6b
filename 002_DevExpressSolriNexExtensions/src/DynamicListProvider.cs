/*
 * Supplies dynamic lists to the host through two events: GetLists for the provider's full set and
 * GetNamedLists for lists tied to a name and language. Each event reuses one args object per
 * provider, reset before every raise. Each method returns whatever Lists the handlers left on that
 * object.
 */
namespace DevExpress.SolriNex.Extensions
{
	using System.ComponentModel;
	using DevExpress.SolriNex.Core;

	public class DynamicListProvider : DynamicListProviderBase
	{
		/// <summary>
		/// Created lazily on first use and reused afterwards, so a handler that keeps a reference
		/// to the args sees later calls overwrite it.
		/// </summary>
		private GetDynamicListsEventArgs _GetDynamicListsEventArgs;
		private GetNamedDynamicListsEventArgs _GetNamedDynamicListsEventArgs;

		public DynamicListProvider() : base() {}

		public DynamicListProvider(System.ComponentModel.IContainer container)
		{
			container.Add(this);
		}
		#region DescendantOverrides

		protected override string ExtensionCategory
		{
			get { return "DynamicList"; }
		}
		#endregion
		#region Overrides

		/// <summary>
		/// Every language is supported until a handler is attached; after that, the handler's
		/// Handled flag decides.
		/// </summary>
		public override bool IsLanguageSupported(string languageID)
		{
			bool supported = true;
			if(_LanguageSupported != null)
			{
				LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
				_LanguageSupported(ea);
				supported = ea.Handled;
			}
			return supported;
		}

		public override DynamicListCollection OnGetLists()
		{
			// Null means no handler; ClearValues wipes the previous call's state before handlers
			// run.
			if(_GetLists == null)
				return null;
			if(_GetDynamicListsEventArgs == null)
				_GetDynamicListsEventArgs = new GetDynamicListsEventArgs();
			else
				_GetDynamicListsEventArgs.ClearValues();
			_GetLists(_GetDynamicListsEventArgs);
			return _GetDynamicListsEventArgs.Lists;
		}

		public override DynamicListCollection OnGetNamedLists(string name, string languageID)
		{
			if(_GetNamedLists == null)
				return null;
			// The neutral marker is turned into an empty language ID, so handlers see "" for
			// language-neutral requests.
			if(languageID == "*Neutral*")
				languageID = "";
			if(_GetNamedDynamicListsEventArgs == null)
				_GetNamedDynamicListsEventArgs = new GetNamedDynamicListsEventArgs(name, languageID);
			else
				_GetNamedDynamicListsEventArgs.SetValues(name, languageID);
			_GetNamedLists(_GetNamedDynamicListsEventArgs);
			return _GetNamedDynamicListsEventArgs.Lists;
		}

		/// <summary>
		/// Depends only on GetNamedLists; a provider with just a GetLists handler reports false.
		/// </summary>
		public override bool SupportsDynamicLists
		{
			get
			{
				return _GetNamedLists != null;
			}
		}
		#endregion
		#region Events

		event LanguageSupportedEventHandler _LanguageSupported;
		[Category("ZenmeRix"),
		Description("Handle this optional event if you want to restrict your DynamicListProvider to one or more programming languages. If you do not handle this event, the ZenmeRix makes your DynamicListProvider available in all programming languages.")]
		public event LanguageSupportedEventHandler LanguageSupported
		{
			add { _LanguageSupported += value; }
			remove { _LanguageSupported -= value; }
		}

		event GetNamedListsEventHandler _GetNamedLists;
		[Category("ZenmeRix"),
		Description("Handle this event to specify one or more custom DynamicLists associated with a given name.")]
		public event GetNamedListsEventHandler GetNamedLists
		{
			add { _GetNamedLists += value; }
			remove { _GetNamedLists -= value; }
		}
		event GetListsEventHandler _GetLists;
		[Category("ZenmeRix"),
		Description("Handle this event to return one or more custom DynamicLists.")]
		public event GetListsEventHandler GetLists
		{
			add { _GetLists += value; }
			remove { _GetLists -= value; }
		}
		#endregion
	}
}
