/*
 * Keeps an ordered list of Embedding items, each of which knows which collection holds it, plus a
 * selected index, and saves or restores both through a DecoupledStorage. The CollectionBase hooks
 * attach an item on insert or replace and detach it on remove or clear. This keeps the
 * back-reference current for every change that goes through List. Lookups by name scan the list
 * with a case-sensitive comparison.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
	public class EmbeddingCollection : CollectionBase
	{
		private const string SECTION_Embeddings = "Embeddings";
		private const string SECTION_Embedding = "Embedding_{0}";

		private const string KEY_Count = "Count";
		private const string KEY_SelectedIndex = "SelectedIndex";

		#region Fields
		private int _SelectedIndex;
		#endregion

		#region Private
		protected override void OnInsertComplete(int index, object value)
		{
			((Embedding)value).SetCollection(this);
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			((Embedding)value).SetCollection(null);
		}

		protected override void OnClear()
		{
			// This runs before the inner list is emptied, so every item can still be reached and
			// detached.
			foreach (Embedding item in this.InnerList)
				item.SetCollection(null);
		}

		protected override void OnSetComplete(int index, object oldValue, object newValue)
		{
			((Embedding)oldValue).SetCollection(null);
			((Embedding)newValue).SetCollection(this);
		}

		protected override void OnValidate(object value)
		{
			if (value == null) throw new ArgumentNullException("value");
			// The exact type is required, so subclasses of Embedding are rejected as well as null.
			if (value.GetType() != typeof(Embedding)) throw new ArgumentException(string.Format("value must be of type, \"{0}\".", typeof(Embedding).FullName), "value");
		}
		#endregion

		#region Internal
		internal void OnEmbeddingChanged(Embedding embedding)
		{
			if (EmbeddingChanged != null)
				EmbeddingChanged(this, embedding);
		}
		#endregion

		#region Events
		public event EmbeddingHandler EmbeddingChanged;
		#endregion

		#region Public
		public int Add(Embedding value)
		{
			return this.List.Add(value);
		}

		public bool Contains(Embedding value)
		{
			return this.List.Contains(value);
		}

		public bool Contains(string name)
		{
			return IndexOf(name) >= 0;
		}

		public void CopyTo(Embedding[] array, int startIndex)
		{
			this.List.CopyTo(array, startIndex);
		}

		public int IndexOf(Embedding value)
		{
			return this.List.IndexOf(value);
		}

		public int IndexOf(string name)
		{
			for (int i = 0; i < Count; i++)
				if (this[i].Name == name) return i;
			return -1;
		}

		public void Insert(int index, Embedding value)
		{
			this.List.Insert(index, value);
		}

		/// <summary>
		/// The removal detaches the item and the insert attaches it again. newIndex counts
		/// positions after the removal, so with five items Move(1, 3) leaves the item at index 3
		/// and Move(0, 4) appends it.
		/// </summary>
		public void Move(int oldIndex, int newIndex)
		{
			Embedding embedding = this[oldIndex];
			List.RemoveAt(oldIndex);
			List.Insert(newIndex, embedding);
		}

		public void Remove(Embedding value)
		{
			this.List.Remove(value);
		}

		public void Remove(string name)
		{
			int index = IndexOf(name);
			if (index >= 0)
				this.List.RemoveAt(index);
		}
		#endregion

		#region DecoupledStorage Serialization
		/// <summary>
		/// Clears first, then reads the count and the selected index and loads sections named with
		/// 1-based numbers, so item 0 comes from "Embedding_1". The stored selected index is
		/// assigned directly, skipping the clamp in SelectedIndex.
		/// </summary>
		public void LoadFromStorage(DecoupledStorage storage)
		{
			Clear();
			int count = storage.ReadInt32(SECTION_Embeddings, KEY_Count);
			_SelectedIndex = storage.ReadInt32(SECTION_Embeddings, KEY_SelectedIndex);
			for (int i = 0; i < count; i++)
				Add(Embedding.FromStorage(storage, string.Format(SECTION_Embedding, i + 1)));
		}

		public void SaveToStorage(DecoupledStorage storage)
		{
			// Wipes the whole storage before writing, so anything else kept in it is lost.
			storage.Clear();
			storage.WriteInt32(SECTION_Embeddings, KEY_Count, Count);
			storage.WriteInt32(SECTION_Embeddings, KEY_SelectedIndex, _SelectedIndex);
			for (int i = 0; i < Count; i++)
				this[i].SaveToStorage(storage, string.Format(SECTION_Embedding, i + 1));
		}

		public static EmbeddingCollection FromStorage(DecoupledStorage aStorage)
		{
			EmbeddingCollection result = new EmbeddingCollection();
			result.LoadFromStorage(aStorage);
			return result;
		}
		#endregion

		/// <summary>
		/// The counter suffix is added to the original name rather than chained: if "A" and "A1"
		/// exist, the result is "A2".
		/// </summary>
		public string GetUniqueName(string name)
		{
			string result = name;
			int i = 0;
			while (this.Contains(result))
				result = name + (++i);
			return result;
		}

		public int SelectedIndex
		{
			get { return _SelectedIndex; }
			set 
			{ 
				// The value is clamped to 0..Count-1. With three items, 7 becomes 2 and -3 becomes
				// 0; with no items, a non-negative value becomes -1.
				_SelectedIndex = value; 
				if (_SelectedIndex < 0)
				{
					_SelectedIndex = 0;
					return;
				}
				if (_SelectedIndex >= Count)
					_SelectedIndex = Count - 1;
			}
		}
		
		public Embedding this[int index]
		{
			get { return (Embedding)this.List[index]; }
			set { this.List[index] = value; }
		}

		public Embedding this[string name]
		{
			get
			{
				int index = IndexOf(name);
				if (index < 0) return null;
				return (Embedding)this.List[index];
			}
		}

		public EmbeddingCollection()
		{
		}
	}
}
