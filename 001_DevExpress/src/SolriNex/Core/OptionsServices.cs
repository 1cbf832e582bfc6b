/*
 * Keeps the registry of options pages, each an OptionsPageType, in two lazily created collections:
 * a Hashtable keyed by full name for lookup and an ArrayList in registration order for index
 * access and enumeration. Pages enter through Register. Most other members either look an entry up
 * by full name or build a temporary OptionsPageType from a Type just to read its names, level or
 * instance. Reload overloads gather the matching registered entries and hand them to
 * EventNexus.OnOptionsChanged, silently dropping unknown names. On finalization the category
 * hierarchy derived from the registered pages is saved to storage and both collections are
 * dropped.
 */
using System;
using System.Windows.Forms;
using System.IO;

using System.Collections;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public sealed class OptionsServices : Service
	{
		private const string STR_OptionsServices = "Options Services";
		private const string STR_Registered = "Registered";
		private const string STR_Categories = "Categories";

		private string _InstallPath = string.Empty;
		private string _SettingsPath = string.Empty;
		private ArrayList _PagesByIndex;
		private Hashtable _PagesByName;
		
		/// <summary>
		/// Created on first use, so reads after FinalizeService start again from an empty list.
		/// </summary>
		private ArrayList PagesByIndex
		{
			get
			{
				if (_PagesByIndex == null)
					_PagesByIndex = new ArrayList();
				return _PagesByIndex;
			}
		}
		private Hashtable PagesByName
		{
			get
			{
				if (_PagesByName == null)
					_PagesByName = new Hashtable();
				return _PagesByName;
			}
		}

		internal OptionsServices() { }

		protected internal override void InitializeService(InitializeCause cause)
		{
		}
		protected internal override void FinalizeService(FinalizeCause cause)
		{
			// Saves before clearing, because the category list is computed from the registered
			// pages.
			SaveRegisteredCategoryList();
			_PagesByIndex = null;
			_PagesByName = null;
		}
		protected internal override string Name
		{
			get { return "Options"; }
		}

		private void AddOptionsPageType(OptionsPageType pageType)
		{
			if (pageType == null)
				throw new ArgumentNullException("pageType");
			// Hashtable.Add throws ArgumentException on a duplicate full name, and it runs first
			// so a rejected page is never appended to the index list, keeping both collections in
			// step.
			PagesByName.Add(pageType.FullName, pageType);
			PagesByIndex.Add(pageType);
		}
		private bool ContainsPage(string fullName)
		{
			if (fullName == null)
				throw new ArgumentNullException("fullName");
			return PagesByName.ContainsKey(fullName);
		}
		private bool ContainsPage(OptionsPageType pageType)
		{
			if (pageType == null)
				throw new ArgumentNullException("pageType");
			return ContainsPage(pageType.FullName);
		}
		/// <summary>
		/// Building the OptionsPageType throws ArgumentException when the type does not descend
		/// from OptionsPage.
		/// </summary>
		private bool ContainsPage(Type type)
		{
			if (type == null)
				throw new ArgumentNullException("type");
			return ContainsPage(new OptionsPageType(type));
		}
		/// <summary>
		/// Expands each category into all its prefixes and sorts them: "Editor\Code\Style" adds
		/// "Editor", "Editor\Code" and "Editor\Code\Style", each only once across all pages. Pages
		/// with a null or empty category add nothing.
		/// </summary>
		private string[] CreateRegisteredCategoryList()
		{
			ArrayList unsortedCategories = new ArrayList();
			for (int i = 0; i < PagesByIndex.Count; ++i)
			{
				OptionsPageType page = (OptionsPageType)PagesByIndex[i];
				string category = page.Category;
				if (string.IsNullOrEmpty(category))
					continue;
				string[] hierarchy = category.Split('\\');
				category = hierarchy[0];
				if (!unsortedCategories.Contains(category))
					unsortedCategories.Add(category);
				for (int j = 1; j < hierarchy.Length; ++j)
				{
					category += '\\' + hierarchy[j];
					if (!unsortedCategories.Contains(category))
						unsortedCategories.Add(category);
				}
			}

			string[] sortedCategories = new string[unsortedCategories.Count];
			unsortedCategories.CopyTo(sortedCategories);
			Array.Sort(sortedCategories);
			return sortedCategories;
		}
		/// <summary>
		/// Returns the stored list sorted, or an empty array when storage has none.
		/// </summary>
		private string[] LoadRegisteredCategoryList()
		{
			using(DecoupledStorage storage = GetStorage(STR_OptionsServices))
			{
				string[] categories = storage.ReadStrings(STR_Registered, STR_Categories);
				if(categories != null)
				{
					Array.Sort(categories);
					return categories;
				}
			}
			return new string[] { };
		}
		private void SaveRegisteredCategoryList()
		{
			using(DecoupledStorage storage = GetStorage(STR_OptionsServices))
			{
				storage.WriteStrings(STR_Registered, STR_Categories, CreateRegisteredCategoryList());
			}
		}
		
		public void Reload(string fullName)
		{
			if(!ContainsPage(fullName))
				return;
			EventNexus.OnOptionsChanged(new OptionsChangedEventArgs(new OptionsPageCollection(new OptionsPageType[] { this[fullName] })));
		}
		public void Reload(string[] fullNames)
		{
			if(fullNames == null)
				throw new ArgumentNullException("fullNames");
			ArrayList routedPages = new ArrayList();
			// Names that are not registered are skipped rather than rejected, while a null element
			// makes ContainsPage throw; duplicates are kept.
			for(int i = 0; i < fullNames.Length; ++i)
				if(ContainsPage(fullNames[i]))
					routedPages.Add(fullNames[i]);
			OptionsPageType[] pages = new OptionsPageType[routedPages.Count];
			for(int i = 0; i < routedPages.Count; ++i)
				pages[i] = this[(string)routedPages[i]];
			EventNexus.OnOptionsChanged(new OptionsChangedEventArgs(new OptionsPageCollection(pages)));
		}
		public void Reload(Type type)
		{
			OptionsPageType page = new OptionsPageType(type);
			if(!ContainsPage(page))
				return;
			EventNexus.OnOptionsChanged(new OptionsChangedEventArgs(new OptionsPageCollection(new OptionsPageType[] { page })));
		}
		public void Reload(Type[] types)
		{
			if(types == null)
				throw new ArgumentNullException("types");
			ArrayList routedPages = new ArrayList();
			// Each type is turned into its full name and looked up, so the collection holds the
			// registered entries rather than new ones.
			for(int i = 0; i < types.Length; ++i)
				if(ContainsPage(types[i]))
					routedPages.Add(this[GetFullName(types[i])]);
			OptionsPageType[] pages = new OptionsPageType[routedPages.Count];
			routedPages.CopyTo(pages);
			EventNexus.OnOptionsChanged(new OptionsChangedEventArgs(new OptionsPageCollection(pages)));
		}
		public void ReloadAll()
		{
			EventNexus.OnOptionsChanged(new OptionsChangedEventArgs(new OptionsPageCollection((OptionsPageType[])null, true)));
		}
	
		public DecoupledStorage GetStorage(string fullName)
		{
			return new DecoupledStorage(fullName);
		}
		public DecoupledStorage GetStorage(string category, string pageName)
		{
			return new DecoupledStorage(category, pageName);
		}
		public DecoupledStorage GetStorage(OptionsPage page)
		{
			return new DecoupledStorage(page);
		}
		public DecoupledStorage GetStorage(Type page)
		{
			return new DecoupledStorage(page);
		}
		public string GetStorageFile(Type page)
		{
			// A throwaway storage named "Page" exists only to read the file extension, so the
			// result is the page's full name followed by that extension.
			DecoupledStorage dummyStorage = new DecoupledStorage("Page");
			return GetFullName(page) + dummyStorage.FileExtension;
		}
		public string GetStorageFile(OptionsPage page)
		{
			return GetStorageFile(page.GetType());
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Register(Type pageType)
		{
			// Looks the page up by full name. An absent entry is created, stored and passed to the
			// loader engine; an entry whose IsProxy returns true gets this type as its real type;
			// any other duplicate only logs a warning.
			OptionsPageType registeredPageType = (OptionsPageType)PagesByName[GetFullName(pageType)];
			if (registeredPageType == null)
			{
				OptionsPageType newPageType = new OptionsPageType(pageType);
				AddOptionsPageType(newPageType);
				SolriNex.LoaderEngine.RegisterOptionsPage(newPageType);
			}
			else
				if (registeredPageType.IsProxy())
					registeredPageType.SetRealType(pageType);
				else
					Log.SendWarning("OptionsPage \"{0}\" already registered.", GetFullName(pageType));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Register(string category, string pageName, UserLevel level)
		{
			// Registers by names alone; a later Register(Type) with the same full name can supply
			// the type through the branch above when IsProxy reports true.
			OptionsPageType newPageType = new OptionsPageType(category, pageName, level);
			OptionsPageType registeredPageType = (OptionsPageType)PagesByName[newPageType.FullName];
			if (registeredPageType == null)
				AddOptionsPageType(newPageType);
			else
				Log.SendWarning("OptionsPage \"{0}\" already registered.", newPageType.FullName);
		}
		
		public bool IsRegistered(Type pageType)
		{
			return ContainsPage(new OptionsPageType(pageType));
		}
		public bool IsRegistered(string fullName)
		{
			return ContainsPage(fullName);
		}

		public string[] GetRegisteredCategories()
		{
			return CreateRegisteredCategoryList();
		}
		
		public string GetPageName(Type pageType)
		{
			return new OptionsPageType(pageType).PageName;
		}
		public string GetCategory(Type pageType)
		{
			return new OptionsPageType(pageType).Category;
		}
		/// <summary>
		/// Creates the page from a fresh OptionsPageType even if the type was never registered.
		/// </summary>
		public OptionsPage GetPage(Type pageType)
		{
			return new OptionsPageType(pageType).CreateInstance();
		}
		public OptionsPage GetPage(string fullName)
		{
			return this[fullName].CreateInstance();
		}
		public UserLevel GetLevel(Type page)
		{
			return new OptionsPageType(page).Level;
		}
		public string GetFullName(Type pageType)
		{
			return new OptionsPageType(pageType).FullName;
		}
		public string GetFullName(OptionsPage page)
		{
			if (page == null)
				throw new ArgumentNullException("page");
			return GetFullName(page.GetType());
		}

		public string[] CollectFullNames()
		{
			OptionsPageType[] pageTypes = new OptionsPageType[PagesByIndex.Count];
			PagesByIndex.CopyTo(pageTypes);
			string[] fullNames = new string[pageTypes.Length];
			for (int i = 0; i < pageTypes.Length; ++i)
				fullNames[i] = pageTypes[i].FullName;
			return fullNames;
		}
		/// <summary>
		/// Keeps pages whose level is at or below the given one by the enum's underlying value, in
		/// registration order.
		/// </summary>
		public string[] CollectFullNames(UserLevel level)
		{
			OptionsPageType[] pageTypes = new OptionsPageType[PagesByIndex.Count];
			PagesByIndex.CopyTo(pageTypes);
			ArrayList routedFullNames = new ArrayList();
			for (int i = 0; i < pageTypes.Length; ++i)
				if (pageTypes[i].Level <= level)
					routedFullNames.Add(pageTypes[i].FullName);
			string[] fullNames = new string[routedFullNames.Count];
			routedFullNames.CopyTo(fullNames);
			return fullNames;
		}

		public void Show()
		{
			SolriNex.Command.Execute("Options");
		}
		public void Show(Type pageType)
		{
			Show(new OptionsPageType(pageType).FullName);
		}
		public void Show(string fullName)
		{
			if (SolriNex.StrUtil.IsNullOrEmpty(fullName))
			{
				Log.SendErrorWithStackTrace("Cannot show options page because 'fullName' is null or empty.");
				return;
			}
			SolriNex.Command.Execute("Options", fullName);
		}
		public void Show(string category, string pageName)
		{
			if (SolriNex.StrUtil.IsNullOrEmpty(pageName))
			{
				Log.SendErrorWithStackTrace("Cannot show options page because 'pageName' is null or empty.");
				return;
			}
			string fullName;
			// A null or empty category yields the bare page name, which avoids Path.Combine
			// throwing on null.
			if (SolriNex.StrUtil.IsNullOrEmpty(category))
				fullName = pageName;
			else
				fullName = Path.Combine(category, pageName);
			Show(fullName);
		}
		
		public int PageCount { get { return PagesByIndex.Count; } }
		public ZenmeRixPaths Paths {get {return ZenmeRixPaths.GetInstance();} }
		public string VisualStudioRegistryPath { get { return SolriNex.ApplicationObject.RegistryRoot; } }
		public OptionsPageType this[int index] { get { return (OptionsPageType)PagesByIndex[index]; } }
		/// <summary>
		/// Throws ArgumentException for a name that is not registered, and ArgumentNullException
		/// from ContainsPage for null, instead of returning null.
		/// </summary>
		public OptionsPageType this[string fullName]
		{
			get
			{
				if (!ContainsPage(fullName))
					throw new ArgumentException(string.Format("There is no options page registered with the name, \"{0}\"", fullName), "fullName");
				return (OptionsPageType)PagesByName[fullName];
			}
		}
		/// <summary>
		/// Joins with Path.Combine, so "Core" and "Catalog" find the entry stored as "Core\Catalog"
		/// by OptionsPageType.FullName.
		/// </summary>
		public OptionsPageType this[string category, string pageName] { get { return this[Path.Combine(category, pageName)]; } }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.Options.Paths.OverridePath.")]
		public void SetSettingsPath(string newSettingsPath)
		{
			// Ensures a trailing separator, so "Settings" becomes "Settings\" on Windows.
			if (!newSettingsPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
				newSettingsPath += Path.DirectorySeparatorChar;
			_SettingsPath = newSettingsPath;
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.Options.Paths.InstallPath")]
		public string InstallPath {get {return Paths.InstallPath;}}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.Options.Paths.SettingsInstallPath")]
		public string SettingsPath {get {return Paths.SettingsInstallPath;}}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SolriNex.Options.Paths.RegistryRoot")]
		public string SolriNexRegistryPath {get {return Paths.RegistryRoot;}}
	}
}
