/*
 * Finds dynamic-list providers among the plug-in extensions registered under "DynamicList" and
 * gathers lists from them. Providers for a specific language are asked first and language-neutral
 * ones after. When lists are gathered across providers by name and language, duplicates are
 * dropped by a key built from display name, template variable and comment, and lists whose context
 * is not satisfied are left out.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	public sealed class DynamicListProviderServices : Service
	{
		const string STR_Neutral = "*Neutral*";

        internal DynamicListProviderServices()
        {
        }

        protected internal override string Name
        {
            get { return "DynamicList"; }
        }

		[Obsolete("Deprecated - use ProvidersList instead."), EditorBrowsable(EditorBrowsableState.Never)]
		public StringProviderBase[] Providers
		{
			get
			{
				PlugInExtension[] providers = SolriNex.PlugInExtensions["DynamicList"];
				StringProviderBase[] stringProviders = new StringProviderBase[providers.Length];
				providers.CopyTo(stringProviders, 0);	// Now it's backwards compatible.
				return stringProviders;
			}
		}

		public DynamicListProviderBase[] ProvidersList
		{
			get
			{
				PlugInExtension[] providers = SolriNex.PlugInExtensions["DynamicList"];
				DynamicListProviderBase[] dynamicListProviders = new DynamicListProviderBase[providers.Length];
				providers.CopyTo(dynamicListProviders, 0);
				return dynamicListProviders;
			}
		}
        /// <summary>
        /// It returns all providers for specified language. If the requested language is not a language neutral
        /// then the list contains the specified language providers and language neutral providers. Otherwise
        /// it contains only language neutral providers.
        /// </summary>
        /// <param name="languageID"></param>
        /// <returns></returns>
        public DynamicListProviderBase[] ProvidersByLanguage(string languageID)
        {
            PlugInExtension[] providers = SolriNex.PlugInExtensions["DynamicList", languageID];
            PlugInExtension[] defaultProviders = null;
            int count = 0;
            // if the requested language is not a language neutral then add providers for language neutral
            if (languageID != STR_Neutral)
            {
                defaultProviders = SolriNex.PlugInExtensions["DynamicList", STR_Neutral];
                if (defaultProviders != null)
                    count = defaultProviders.Length;
            }

            // Language providers come first and neutral ones after: two language providers and
            // three neutral ones give five items, with the neutral ones at indexes 2 to 4.
            DynamicListProviderBase[] dynamicListProviders = new DynamicListProviderBase[providers.Length + count];
            providers.CopyTo(dynamicListProviders, 0);
            if (count > 0)
                defaultProviders.CopyTo(dynamicListProviders, providers.Length);
            return dynamicListProviders;
        }

        /// <summary>
        /// A null name returns every provider in the category, and any other name returns only the
        /// providers that Find matches by that name. When there are no providers at all the result
        /// is null rather than an empty array.
        /// </summary>
        internal DynamicListProviderBase[] GetProviders(string dynamicListProviderName)
		{
			PlugInExtension[] providers = null;
			if(dynamicListProviderName == null)
				providers = SolriNex.PlugInExtensions[Name];
			else
				providers = SolriNex.PlugInExtensions.Find(Name, dynamicListProviderName);
				
			int count = 0;
			if(providers != null)
				count = providers.Length;
			if(count == 0)
				return null;

			DynamicListProviderBase[] DynamicListProviders = new DynamicListProviderBase[count];
			providers.CopyTo(DynamicListProviders, 0);
			return DynamicListProviders;
		}

		/// <summary>
		/// A missing context always passes. Both the selected and the excluded conditions must be
		/// satisfied, and EndCheck runs in finally so that a failing check still closes the
		/// BeginCheck bracket.
		/// </summary>
		private bool ContextIsSatisfied(ContextPickerData context)
		{
			if(context == null)
				return true;
			SolriNex.Context.BeginCheck();
			try
			{
				bool selected = SolriNex.Context.Satisfied(context.Selected, true);
				bool excluded = SolriNex.Context.Satisfied(context.Excluded, false);
				return (selected && excluded);
			}
			finally
			{
				SolriNex.Context.EndCheck();
			}
		}

		/// <summary>
		/// Adds each list whose key is new and whose context passes, records the key and counts the
		/// list. The key is a plain concatenation, so "Types", "Type" and "x" give "TypesTypex".
		/// The first list seen with a key wins, so earlier calls take precedence. Null arguments
		/// add nothing.
		/// </summary>
		private void AddMatchingLists(DynamicListCollection dynamicListArray, DynamicListCollection matchingLists, Hashtable foundLists, ref int totalCount)
		{
			if((dynamicListArray == null) || (matchingLists == null) || (foundLists == null))
				return;

			foreach(DynamicList list in matchingLists)
			{
				string key = list.DisplayName + list.TemplateVariable + list.Comment;
				if((!foundLists.Contains(key)) && (ContextIsSatisfied(list.Context)))
				{
					dynamicListArray.Add(list);
					totalCount += 1;
					foundLists.Add(key, null);
				}
			}
		}
		
		/// <summary>
		/// Searches the providers for the active language in order. A provider whose name equals
		/// the requested list name returns all its lists. Otherwise the providers that support
		/// dynamic lists are asked by name, and the first non-empty collection wins. Null means
		/// nothing was found.
		/// </summary>
		public DynamicListCollection Get(string dynamicListName)
		{
			string language = SolriNex.Language.Active;
            DynamicListProviderBase[] dynamicListProviders = ProvidersByLanguage(language);

			foreach(DynamicListProviderBase provider in dynamicListProviders)
			{
				if(provider.Name == dynamicListName)
					return provider.OnGetLists();

				if(provider.SupportsDynamicLists)
				{
					DynamicListCollection dynamicList = provider.OnGetNamedLists(dynamicListName, language);
					if((dynamicList != null) && (dynamicList.HasEntries))
						return dynamicList;
				}
			}
			return null;
		}

		public DynamicListCollection Get(string dynamicListName, string languageID)
		{
			return Get(null, dynamicListName, languageID);
		}

		public DynamicListCollection Get(string dynamicListProviderName, string dynamicListName, string languageID)
		{
			DynamicListProviderBase[] dynamicListProviders = GetProviders(dynamicListProviderName);
			if((dynamicListProviders == null) || (dynamicListProviders.Length == 0))
			{
				if(dynamicListProviderName == null)
					throw new Exception("DynamicListProviders not found");
				else
					throw new Exception("DynamicListProvider " + dynamicListProviderName + " not found");
			}

			Hashtable foundLists = new Hashtable();
			DynamicListCollection DynamicLists = new DynamicListCollection();
			int count = 0;
			try
			{
				// For each provider, lists for the requested language are added before its neutral
				// lists, so a language list shadows a neutral list with the same key.
				foreach(DynamicListProviderBase dynamicListProvider in dynamicListProviders)
				{
					DynamicListCollection TempList = dynamicListProvider.OnGetNamedLists(dynamicListName, languageID);
					AddMatchingLists(DynamicLists, TempList, foundLists, ref count);
					// Now add "language neutral" DynamicLists...
					if(languageID != STR_Neutral)
					{
						TempList = dynamicListProvider.OnGetNamedLists(dynamicListName, STR_Neutral);
						AddMatchingLists(DynamicLists, TempList, foundLists, ref count);
					}
				}
			}
			catch(Exception ex)
			{
				// Any exception from a provider or a context check is logged, and the lists
				// gathered so far are returned.
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException("Dynamic list don't satisfied Context Provider", ex);
			}
			return DynamicLists;
		}
	}
}
