/*
 * Keeps text commands in insertion order in an ArrayList and indexed by CommandName in a
 * Hashtable. Add, Insert and both Remove overloads update the two stores together, so each stored
 * command appears once in each. Both stores are created on first use, and names must be unique: a
 * duplicate name throws rather than replacing the stored command.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
	public class TextCommandCollection : ICollection
	{
		#region Private Fields

		ArrayList _ByIndex;
		Hashtable _ByName;

		#endregion
		#region Private Properties

		ArrayList ByIndex
		{
			get
			{
				if (_ByIndex == null)
					_ByIndex = new ArrayList();
				return _ByIndex;
			}
		}
		Hashtable ByName
		{
			get
			{
				if (_ByName == null)
					_ByName = new Hashtable();
				return _ByName;
			}
		}

		#endregion
		#region Internal Methods

		/// <summary>
		/// The name is read only once, here; the Hashtable key is not updated if CommandName
		/// changes later. A null CommandName makes the Hashtable throw ArgumentNullException.
		/// </summary>
		public int Add(TextCommand value)
		{
			if (value == null)
				throw new ArgumentNullException("value");
			if (ByName.ContainsKey(value.CommandName))
				throw new ArgumentException(string.Format("Collection already contains TextCommand with the name, \"{0}\"", value.CommandName), "value");
			ByName.Add(value.CommandName, value);
			return ByIndex.Add(value);
		}
		public bool Contains(TextCommand value)
		{
			return ByIndex.Contains(value);
		}

		public bool Contains(string commandName)
		{
			return ByName.ContainsKey(commandName);
		}
		public void CopyTo(TextCommand[] array, int index)
		{
			ByIndex.CopyTo(array, index);
		}
		public int IndexOf(TextCommand value)
		{
			return ByIndex.IndexOf(value);
		}
		/// <summary>
		/// An unknown name yields null, and IndexOf(null) returns -1 because Add and Insert never
		/// store null.
		/// </summary>
		public int IndexOf(string name)
		{
			TextCommand textCommand = ByName[name] as TextCommand;
			return IndexOf(textCommand);
		}
		public void Insert(int index, TextCommand value)
		{
			if (value == null)
				throw new ArgumentNullException("value");
			if (ByName.ContainsKey(value.CommandName))
				throw new ArgumentException(string.Format("Collection already contains TextCommand with the name, \"{0}\"", value.CommandName), "value");
			ByName.Add(value.CommandName, value);
			ByIndex.Insert(index, value);
		}
		/// <summary>
		/// The name entry is removed only when this exact instance is stored, so a different
		/// command with the same name does not evict the registered one.
		/// </summary>
		public void Remove(TextCommand value)
		{
			if (ByIndex.Contains(value))
				ByName.Remove(value.CommandName);
			ByIndex.Remove(value);
		}
		public void Remove(string name)
		{
			TextCommand textCommand = ByName[name] as TextCommand;
			ByName.Remove(name);
			ByIndex.Remove(textCommand);
		}

		#endregion
		#region public Properties

		public int Count
		{
			// Reads the field directly, so asking for the count of an empty collection does not
			// create the list.
			get { return (_ByIndex != null) ? _ByIndex.Count : 0; }
		}
		public TextCommand this[int index]
		{
			get { return (TextCommand)ByIndex[index]; }
		}
		public TextCommand this[string name]
		{
			get { return (TextCommand)ByName[name]; }
		}
		void ICollection.CopyTo(Array array, int index)
		{
			ByIndex.CopyTo(array, index);
		}
		bool ICollection.IsSynchronized
		{
			get { return false; }
		}
		object ICollection.SyncRoot
		{
			get { return this; }
		}

		#endregion
		#region public Methods
		public IEnumerator GetEnumerator()
		{
			return ByIndex.GetEnumerator();
		}

		#endregion
	}
}
