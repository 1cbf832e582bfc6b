/*
 * Defines the base type for one document change, a collection of changes, a set of elements
 * already handled while changes execute, and a comparer that orders change elements by where their
 * changes start. Change subclasses must supply both Execute overloads and BindToCode. The other
 * virtual members default to doing nothing or returning empty values, and GetEditPoints returns
 * null.
 */
using System;
using System.Collections;

using sp		= DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{

	public abstract class Change
	{
		private DocChangeElement _Parent;

		public abstract void Execute();
		public abstract void Execute(DocChangeContext context);
		public abstract void BindToCode();
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual sp.SourceRange GetChangeRange()
		{
			return sp.SourceRange.Empty;
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual string GetChangeText()
		{
			return String.Empty;
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void ClearLinks()
		{
		}
	
		/// <summary>
		/// Calls BindToCode unless a subclass overrides it.
		/// </summary>
		[Obsolete("Use NewCreateEditPoints instead.")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void CreateEditPoints()
		{
			BindToCode();
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual ArrayList GetEditPoints()
		{
			return null;
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void SavePushOptions()
		{
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void MakeTotallyPushable()
		{
		}
	
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual void RestoreDefaultPushOptions()
		{
		}

		public Change(DocChangeElement parent)
		{
			this._Parent = parent;
		}
		public DocChangeElement Parent
		{
			get {return _Parent; }
		}
	}

	public class ChangeCollection : System.Collections.CollectionBase
	{	
		public int Add(Change change) 
		{ 
			return List.Add(change); 
		}
		
		/// <summary>
		/// Compares by reference, as Find does, so a distinct Change object is never found even if
		/// it looks the same; returns -1 when absent.
		/// </summary>
		public int IndexOf(Change change) 
		{ 
			for(int idx=0; idx<List.Count; ++idx)
				if((Change)this[idx] == change)
					return idx;
			return -1;
		}

		public void Insert(int index, Change change) 
		{ 
			List.Insert(index, change); 
		}

		public void Remove(Change change) 
		{ 
			List.Remove(change); 
		}

		public Change Find(Change change)
		{
			foreach(Change c in this)
				if(c == change)
					return c; 
			return null;
		}

		public bool Contains(Change change)
		{
			return Find(change) != null;
		}

		public Change this[int index]
		{
			get 
			{ 
				return (Change)List[index]; 
			}
			set 
			{ 
				List[index] = value; 
			}
		}
	}

	public class DocChangeContext
	{
	
		/// <summary>
		/// Used as a set: each element is stored as both key and value.
		/// </summary>
		private Hashtable _Statements;

		public DocChangeContext()
		{
			_Statements = new Hashtable();
		}
		
		public void AddStatement(object element)
		{
			// The check lets the same element be added twice without error, since Hashtable.Add
			// throws on a duplicate key.
			if (_Statements.ContainsKey(element))
				return;
			_Statements.Add(element, element);
		}

		public bool HasStatement(object element)
		{
			return _Statements.ContainsKey(element);
		}
	}

	public class DocChangeElementComparer : IComparer
	{
		/// <summary>
		/// Orders elements by the start of each one's change range and puts null elements after all
		/// others. An element whose range starts before the other's gives -1, and equal starts give
		/// 0.
		/// </summary>
		public int Compare(object x, object y)
		{
			DocChangeElement left  = x as DocChangeElement;
			DocChangeElement right = y as DocChangeElement;
			if(left == null && right == null)
				return 0;
			if(left == null)
				return 1;
			if(right == null)
				return -1;
			sp.SourceRange l = left.GetChangesRange();
			sp.SourceRange r = right.GetChangesRange();
			if(l.Start == r.Start)
				return 0;
			if(l.Start > r.Start)
				return 1;
			else if (l.Start < r.Start) 
				return -1;
			return 0;
		}
	}
}
