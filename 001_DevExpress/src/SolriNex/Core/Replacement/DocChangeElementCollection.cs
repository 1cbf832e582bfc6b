/*
 * Typed list of DocChangeElement objects built on CollectionBase, with lookup by reference and an
 * implicit conversion to IDocChangeElementCollection.
 */
using System;

namespace DevExpress.SolriNex.Core.Replacement
{
	public class DocChangeElementCollection : System.Collections.CollectionBase
	{
		public DocChangeElementCollection()
		{
		}

		// Public methods
		public int Add(DocChangeElement docChange)
		{
			return List.Add(docChange);
		}


		/// <summary>
		/// Appends every element of changes to the end, keeping their order.
		/// </summary>
		public void AddRange(DocChangeElementCollection changes)
		{
			InnerList.AddRange(changes);
		}

		public int IndexOf(DocChangeElement docChange)
		{
			return List.IndexOf(docChange);
		}

		public void Insert(int index, DocChangeElement docChange)
		{
			List.Insert(index, docChange);
		}

		public void Remove(DocChangeElement docChange)
		{
			List.Remove(docChange);
		}

		/// <summary>
		/// Matches by reference (==) and returns that same instance, or null if it is absent;
		/// Contains is built on it.
		/// </summary>
		public DocChangeElement Find(DocChangeElement docChange)
		{
			foreach (DocChangeElement docSurfaceChange in this)
			{
				if (docSurfaceChange == docChange)
					return docSurfaceChange;
			}
			return null;
		}
		public bool Contains(DocChangeElement docChange)
		{
			return Find(docChange) != null;
		}

		// Allows cast to IDocChangeElementCollection
		static public implicit operator IDocChangeElementCollection(DocChangeElementCollection changes)
		{
			if (changes == null)
				return null;

			IDocChangeElementCollection list = new IDocChangeElementCollection();
			for (int i = 0; i < changes.Count; i++)
				list.Add(changes[i]);
			return list;
		}

		// Indexer
		public DocChangeElement this[int index]
		{
			get
			{
				return (DocChangeElement)List[index];
			}
			set
			{
				List[index] = value;
			}
		}
	}
}
