/*
 * Stores named Alias objects in a NameObjectCollectionBase keyed by alias name, together with the
 * start and end delimiters and the escape character that AliasReplacer reads when it scans text.
 * The collection persists in two ways. Binary serialization stores the delimiters beside the base
 * data. DecoupledStorage writes a Header count followed by one numbered section per alias, and
 * Load reads these back in the same order.
 */
using System;
using System.Collections.Specialized;
using System.Runtime.Serialization;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    #region AliasCollection

    [Serializable]
	public class AliasCollection : NameObjectCollectionBase, ISerializable, IStorable
	{
		private string startDelimiter;
		private string endDelimiter;
		private char escapeChar;
	
		#region Constructors
		/// <summary>
		/// With these defaults a reference looks like %name%, and a backslash just before the
		/// opening % keeps it literal.
		/// </summary>
		public AliasCollection()
		{
			startDelimiter = "%";
			endDelimiter = "%";
			escapeChar = '\\';
		}
		
		public AliasCollection(string startDelimiter, string endDelimiter) : this(startDelimiter, endDelimiter, '\\')
		{
		}
	
		public AliasCollection(string startDelimiter, string endDelimiter, char escapeChar)
		{
			this.startDelimiter = startDelimiter;
			this.endDelimiter = endDelimiter;
			this.escapeChar = escapeChar;
		}
	
		/// <summary>
		/// Reads back the three values written by GetObjectData, so the key strings in both methods
		/// must stay identical.
		/// </summary>
		protected AliasCollection(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
			startDelimiter = info.GetString("_StartDelimiter");
			endDelimiter = info.GetString("_EndDelimiter");
			escapeChar = info.GetChar("_EscapeChar");
		}
		#endregion
	
		/// <summary>
		/// The key is copied from value.Name at the moment of adding, so renaming the alias later
		/// leaves its key unchanged. Duplicate names are kept as separate entries, and lookup by
		/// name returns the first one.
		/// </summary>
		public void Add(Alias value)
		{
			this.BaseAdd(value.Name, value);
		}
		public void Add(string name, string value, string comment)
		{
			BaseAdd(name, new Alias(name, value, comment));
		}
		public void Clear()
		{
			this.BaseClear();
		}
		/// <summary>
		/// With the default delimiters, "User" becomes "%User%".
		/// </summary>
		public string MakeDelimitedName(string name)
		{
			return startDelimiter + name + endDelimiter;
		}
		public StringCollection GetAliases()
		{
			StringCollection result = new StringCollection();
			result.AddRange(this.GetAllKeys());
			return result;
		}
		public string[] GetAllKeys()
		{
			return BaseGetAllKeys();
		}
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("_StartDelimiter", startDelimiter);
			info.AddValue("_EndDelimiter", endDelimiter);
			info.AddValue("_EscapeChar", escapeChar);
		}
		public bool HasKeys()
		{
			return this.BaseHasKeys();
		}
		public void Remove(string name)
		{
			this.BaseRemove(name);
		}
		public void RemoveAt(int index)
		{
			BaseRemoveAt(index);
		}
		public void SaveToStorage(DecoupledStorage storage, string fileName)
		{
			storage.SaveSerialized(this, fileName);
		}
		#region Properties
		
		#region StartDelimiter
		public string StartDelimiter
		{
			get { return startDelimiter; }
			set { startDelimiter = value; }
		}
		#endregion
		#region EndDelimiter
		public string EndDelimiter
		{
			get { return endDelimiter; }
			set { endDelimiter = value; }
		}
		
		#endregion
		#region EscapeChar
		public char EscapeChar
		{
			get { return escapeChar; }
			set { escapeChar = value; }
		}
		#endregion
		#region this[int index]
		public Alias this[int index]
		{
			get { return (Alias)BaseGet(index); }
		}
		#endregion
		#region this[string key]
		/// <summary>
		/// BaseGet returns null for an absent key, which AliasReplacer treats as a missing alias.
		/// The setter overwrites the first entry with that key, or adds a new entry if there is
		/// none.
		/// </summary>
		public Alias this[string key]
		{
			get { return (Alias)BaseGet(key); }
			set { BaseSet(key, value); }
		}
		#endregion
		#endregion
		#region IStorable

		/// <summary>
		/// Clears first, so loaded aliases replace the current ones instead of merging with them.
		/// The count falls back to Count, which is zero after Clear, so a storage without
		/// Header/Count loads nothing.
		/// </summary>
		public void Load(DecoupledStorage storage)
		{
			this.Clear();
			int aCount = storage.ReadInt32("Header", "Count", Count);
			for (int x=0;x<aCount;x++) 
			{
				Alias alias = new Alias();
				alias.Load(storage, "Alias" + x.ToString());
				Add(alias);
			}
		}
		/// <summary>
		/// Values are written in collection order, with their index as the section suffix, to match
		/// the Alias0…AliasN-1 sections that Load reads.
		/// </summary>
		public void Save(DecoupledStorage storage)
		{
			storage.Clear();
			storage.WriteInt32("Header", "Count", Count);
			object[] all = BaseGetAllValues();
			for (int i=0; i < all.Length; i++)
			{
				Alias alias = (Alias) all[i];
				alias.Save(storage, "Alias" + i.ToString());
			}
				

		}
		#endregion
	}
	#endregion
}
