/*
 * Defines a named list of entries that templates expand from, and a collection of such lists.
 * Entries sit in a table keyed by entry name. The length of the longest name is cached behind a
 * changed flag, which Add, Remove, Clear and the indexer setter raise. Each list round-trips
 * through DecoupledStorage as a header section plus one numbered section per entry, and the
 * collection loads or saves each list in its own storage subfolder.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	#pragma warning disable 1591
	[Serializable]
	public class DynamicList
	{
		#region Private Constants
		private const string STR_TemplateVariable = "TemplateVariable";
		private const string STR_DisplayName = "DisplayName";
		private const string STR_CustomData = "CustomData";
		private const string STR_Comment = "Comment";
		private const string STR_HoldsTypes = "HoldsTypes";
		private const string STR_EntriesCount = "EntriesCount";
		private const string STR_EntryName = "EntryName";
		private const string STR_EntryExpansionText = "EntryExpansionText";
		private const string STR_EntryCustomData = "EntryCustomData";
		private const string STR_Header = "Header";
        
		private const string STR_Generic1Type = "Generic1Type";
		private const string STR_Generic2Type = "Generic2Type";
		private const char CHAR_GenericTypeQuailifier = '`';

        #endregion
		/// <summary>
		/// Keys are entry names, compared case-sensitively; values are DynamicEntry objects.
		/// </summary>
		private Hashtable _Entries = new Hashtable();
		private ContextPickerData _Context = new ContextPickerData();
		private bool _Changed;
		private bool _HoldsTypes;
		private int _LongestEntry;
		private string _TemplateVariable;
		private string _Comment;
		private string _DisplayName;
		private string _CustomData;
		private int _EntriesCount;

		/// <summary>
		/// Scans all entries and keeps the longest non-null name length, 0 for an empty list; with
		/// names "int" and "string" the result is 6.
		/// </summary>
		private void CalculateLongestEntry()
		{
			int longestName = 0;
			foreach(DynamicEntry entry in _Entries.Values)
			{
				if((entry.Name != null) && (entry.Name.Length > longestName))
				{
					longestName = entry.Name.Length;
				}
			}
			_Changed = false;
			_LongestEntry = longestName;
		}
		
		/// <summary>
		/// Entries with null or empty names are ignored, and an entry whose name is already present
		/// replaces the old one, so names stay unique.
		/// </summary>
		public void Add(DynamicEntry entry)
		{
			string name = entry.Name;
            if (string.IsNullOrEmpty(name))
                return;

            if (_Entries.ContainsKey(name))
                _Entries[name] = entry;
            else
                _Entries.Add(name, entry);

            _Changed = true;
		}
		
		public void Add(string name, string expansionText)
		{
			Add(new DynamicEntry(name, expansionText));
		}
		
		public void Remove(DynamicEntry entry)
		{
			if(_Entries.Contains(entry.Name))
			{
				_Entries.Remove(entry.Name);
				_Changed = true;
			}
		}
		
		/// <summary>
		/// Marks the list as changed, so LongestEntry is recomputed on its next read.
		/// </summary>
		public void Clear()
		{
			_Entries.Clear();
			_Changed = true;
		}

		public bool Contains(string name)
		{
			return _Entries.ContainsKey(name);
		}

		/// <summary>
		/// Case-insensitive lookup only lowercases the query, so it finds an entry only when the
		/// stored name is lower case: "INT" finds "int" but not "Int".
		/// </summary>
		public virtual DynamicEntry GetEntry(string mnemonic, bool caseSensitive)
		{
			if(!caseSensitive)
				mnemonic = mnemonic.ToLower();
			return GetEntry(mnemonic);
		}

		public virtual DynamicEntry GetEntry(string mnemonic)
		{
			if(mnemonic == null)
				return null;
			if(!_Entries.ContainsKey(mnemonic))
				return null;
			return _Entries[mnemonic] as DynamicEntry;
		}

		/// <summary>
		/// Reads the section named "Entry" plus the index, such as "Entry0"; missing values come
		/// back empty, and an entry with an empty name is later dropped by Add.
		/// </summary>
		private static DynamicEntry ReadEntry(DecoupledStorage storage, int i)
		{
			string entry = "Entry" + i.ToString();
			string name = storage.ReadString(entry, STR_EntryName, string.Empty);
			string expansionText = storage.ReadString(entry, STR_EntryExpansionText, string.Empty);
			string customData = storage.ReadString(entry, STR_EntryCustomData, string.Empty);
			return new DynamicEntry(name, expansionText, customData);
		}

		private void WriteEntry(DecoupledStorage storage, int i, DynamicEntry entry)
		{
			string entryHeader = "Entry" + i.ToString();
			storage.WriteString(entryHeader, STR_EntryName, entry.Name);
			storage.WriteString(entryHeader, STR_EntryExpansionText, entry.ExpansionText);
			storage.WriteString(entryHeader, STR_EntryCustomData, entry.CustomData);
		}

		/// <summary>
		/// Writes the header values and the entry count, then the entries numbered from 0 in table
		/// order, then the context under the header; LoadFromStorage reads the same keys back.
		/// </summary>
		public void SaveToStorage(DecoupledStorage storage)
		{
			storage.WriteString(STR_Header, STR_TemplateVariable, _TemplateVariable);
			storage.WriteString(STR_Header, STR_DisplayName, _DisplayName);
			storage.WriteString(STR_Header, STR_CustomData, _CustomData);
			storage.WriteString(STR_Header, STR_CustomData, _CustomData);
			storage.WriteString(STR_Header, STR_Comment, _Comment);
			storage.WriteBoolean(STR_Header, STR_HoldsTypes, _HoldsTypes);
			
			storage.WriteInt32(STR_Header, STR_EntriesCount, _Entries.Count);
			int i = 0;
			foreach(DynamicEntry entry in _Entries.Values)
			{
				WriteEntry(storage, i++, entry);
			}

			Context.Save(storage, STR_Header, "Context");
		}

		public DynamicList LoadFromStorage(DecoupledStorage storage)
		{
			_TemplateVariable = storage.ReadString(STR_Header, STR_TemplateVariable, string.Empty);
			_DisplayName = storage.ReadString(STR_Header, STR_DisplayName, string.Empty);
			_CustomData = storage.ReadString(STR_Header, STR_CustomData, string.Empty);
			_Comment = storage.ReadString(STR_Header, STR_Comment, string.Empty);
			_HoldsTypes = storage.ReadBoolean(STR_Header, STR_HoldsTypes, false);
			_EntriesCount = storage.ReadInt32(STR_Header, STR_EntriesCount, 0);

			// Clear runs after the header is read and before the entries load, so entries from an
			// earlier state do not survive a reload.
			Clear();

			for(int i = 0; i < _EntriesCount; i++)
			{
				Add(ReadEntry(storage, i));
			}
			
			Context.Load(storage, STR_Header, "Context");
			
			return this;
		}

		public string DisplayName
		{
			// Falls back to the template variable and the comment joined by a space: "Type" and
			// "types" give "Type types"; with all three unset the result is a single space.
			get
			{
				if((_DisplayName == null) || (_DisplayName == string.Empty))
					return TemplateVariable + " " + Comment;
				return _DisplayName;
			}
			set { _DisplayName = value; }
		}
		
		/// <summary>
		/// Gets or sets the bool value that indicates whether the named list holds a list of types
		/// </summary>
		public bool HoldsTypes
		{
			get { return _HoldsTypes; }
			set 
			{ 
				if(_HoldsTypes != value)
				{
					_HoldsTypes = value;
				}
			}
		}
		
		/// <summary>
		/// Recomputed lazily: the first read after a change rescans the entries, and later reads
		/// return the cached length.
		/// </summary>
		public virtual int LongestEntry
		{
			get 
			{
				if(_Changed)
					CalculateLongestEntry();
				return _LongestEntry;
			}
		}
		
		public string TemplateVariable
		{
			get { return _TemplateVariable; }
			set 
			{ 
				if(_TemplateVariable != value)
				{
					_TemplateVariable = value; 
				}
			}
		}
		
		public string Comment
		{
			get { return _Comment; }
			set 
			{ 
				if(_Comment != value)
				{
					_Comment = value; 
				}
			}
		}
		
		public ContextPickerData Context
		{
			get 
			{
				if(_Context == null)
					_Context = new ContextPickerData();
				return _Context;
			}
			set 
			{ 
				if(_Context != value)
				{
					_Context = value; 
				}
			}
		}
		
		public string CustomData 
		{ 	
			get 
			{
				if(_CustomData == null)
					return string.Empty;
				return _CustomData; 
			}
			set { _CustomData = value; }
		}
		
		public DynamicEntry this[string mnemonic]
		{
			get { return GetEntry(mnemonic); }
			// Writes straight to the table and sets the changed flag, so LongestEntry is
			// refreshed on its next read.
			set { _Entries[mnemonic] = value; _Changed = true; }
		}
        
		public DynamicEntry GetDynamicEntry(string mnemonic, bool caseSensitive)
		{
            return GetEntry(mnemonic, caseSensitive);
		}

		/// <summary>
		/// Returns the live table; changes made through it do not raise the changed flag, so
		/// LongestEntry does not see them.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate", Justification="Compat with 4.2 and lower.")]
		public Hashtable Entries { get { return _Entries; } }

		[EditorBrowsable(EditorBrowsableState.Never)]
		public string GenericAddition
		{
			// "Generic1Type" yields "`1" and "Generic2Type" yields "`2"; any other template
			// variable yields an empty string. DynamicMatch appends this to type names taken from
			// type lists.
			get
			{
				if(_TemplateVariable == STR_Generic1Type)
					return CHAR_GenericTypeQuailifier.ToString() + 1.ToString();

				if(_TemplateVariable == STR_Generic2Type)
					return CHAR_GenericTypeQuailifier.ToString() + 2.ToString();
				
				return string.Empty;
			}
		}
	}
	/// <summary>
	/// Lists are compared by reference in IndexOf, Find and Contains, so a separate list with equal
	/// contents is not found.
	/// </summary>
	[Serializable, EditorBrowsable(EditorBrowsableState.Never)]
	public class DynamicListCollection : CollectionBase
	{
		public int Add(DynamicList dynamicList)
		{
			return List.Add(dynamicList);
		}

		public int IndexOf(DynamicList dynamicList)
		{
			for(int i = 0; i < List.Count; i++)
			{
				if(this[i] == dynamicList)
					return i;
			}
			return -1;
		}
		
		public void Insert( int index, DynamicList dynamicList)
		{
			List.Insert(index, dynamicList);
		}
		
		public void Remove(DynamicList dynamicList)
		{
			List.Remove(dynamicList);
		}
		
		public DynamicList Find(DynamicList dynamicList)
		{
			foreach(DynamicList checkList in this)
			{
				if(checkList == dynamicList)
					return checkList;
			}
			return null;
		}
		
		public bool Contains(DynamicList dynamicList)
		{
			return (Find(dynamicList) != null);
		}
		
		/// <summary>
		/// True as soon as one list has at least one entry; false for an empty collection.
		/// </summary>
		public bool HasEntries
		{
			get
			{
				foreach (DynamicList lst in this)
				{
					if (lst.Entries.Count>0)
					return true;
				}
				return false;
			}
		} 

		/// <summary>
		/// Replaces the contents. Each subfolder of the root, loaded for the storage's language,
		/// becomes one list, chosen by setting FolderName before loading. Lists whose display name
		/// trims to empty are skipped, which includes a list with no display name, template
		/// variable or comment.
		/// </summary>
		public void Load(DecoupledStorage storage)
		{
			Clear();
			storage.LoadSubFolders(storage.LanguageID);
			Hashtable folders = storage.GetSubFolders("");
			foreach(DictionaryEntry dictionaryEntry in folders)
			{
				string folderName = (string) dictionaryEntry.Key;
				storage.FolderName = folderName;
				DynamicList dynamicList = new DynamicList();
                dynamicList.LoadFromStorage(storage);
                if (dynamicList.DisplayName.Trim() != string.Empty)
                    Add(dynamicList);
                                    
			}
		}

		/// <summary>
		/// Each list goes into a folder named after its display name with "#" spelled "Sharp", so
		/// "C# types" goes to "CSharp types"; two lists with the same display name write into the
		/// same folder.
		/// </summary>
		public void Save(DecoupledStorage storage)
		{
			foreach(DynamicList dynamicList in this)
			{
				storage.FolderName = dynamicList.DisplayName.Replace("#", "Sharp");
				dynamicList.SaveToStorage(storage);
			}
		}

		public DynamicList this[int index]
		{
			get { return (DynamicList) List[index]; }
			set { List[index] = value; }
		}
	}
	#pragma warning restore 1591
}
