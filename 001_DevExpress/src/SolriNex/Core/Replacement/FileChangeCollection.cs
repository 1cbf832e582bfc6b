/*
 * Typed list of FileChange entries built on CollectionBase, which FileChangeExecutor groups,
 * orders and applies. Apply hands the whole list to FileChangeExecutor.ApplyChanges with its
 * default undo and processor.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	public class FileChangeCollection : System.Collections.CollectionBase
	{
		public FileChangeCollection()
		{
		}

		[EditorBrowsable (EditorBrowsableState.Never)]
		public void Apply()
		{
			FileChangeExecutor.ApplyChanges(this);
		}

		// Public methods
		public int Add(FileChange fileChange)
		{
			return List.Add(fileChange);
		}


		public void AddRange(FileChangeCollection changes)
		{
			InnerList.AddRange(changes);
		}

		public int IndexOf(FileChange fileChange)
		{
			return List.IndexOf(fileChange);
		}

		public void Insert(int index, FileChange fileChange)
		{
			List.Insert(index, fileChange);
		}

		public void Remove(FileChange fileChange)
		{
			List.Remove(fileChange);
		}

		public bool Contains(FileChange fileChange)
		{
			return List.Contains(fileChange);
		}

		/// <summary>
		/// Ranges in list order; the Ranges property builds a new array on every read.
		/// </summary>
		public SourceRange[] GetRanges()
		{
			ArrayList list = new ArrayList();
			foreach (FileChange chng in this)
				list.Add (chng.Range);
			return (SourceRange[])list.ToArray(typeof(SourceRange));
		}

		/// <summary>
		/// Shallow copy: a new list holding the same FileChange instances. Sorting the clone leaves
		/// this list's order alone, but edits to an element show in both.
		/// </summary>
		public FileChangeCollection Clone()
		{
			FileChangeCollection result = new FileChangeCollection();
			result.AddRange(this);
			return result;
		}

		public void Sort(IComparer comparer)
		{
			InnerList.Sort(comparer);
		}

		/// <summary>
		/// One change per range, all with the file's name and the same text; a null file or a null
		/// range array gives an empty collection.
		/// </summary>
		public static FileChangeCollection CreateInstance(SourceFile fileNode, SourceRange[] ranges, string text)
		{
			FileChangeCollection result = new FileChangeCollection();
			if (fileNode == null || ranges == null)
				return result;
			foreach (SourceRange rng in ranges)
				result.Add(new FileChange(fileNode.Name, rng, text));
			return result;
		}

		// Indexer
		public FileChange this[int index]
		{
			get
			{
				return (FileChange)List[index];
			}
			set
			{
				List[index] = value;
			}
		}
		public SourceRange[] Ranges { get { return GetRanges(); } }
	}
}
