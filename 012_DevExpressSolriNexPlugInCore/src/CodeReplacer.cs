/*
 * Keeps a list of DocChangeElement objects that callers add and remove, and runs operations over
 * the whole list. It can collect every element's edit points into one ArrayList, apply each
 * element's changes in list order, and build a filtered copy holding only elements with a
 * non-empty change range. Null elements are refused on add and skipped during iteration, and the
 * finalizer clears the list.
 */
using System.Collections;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Extensions;

using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.ZenmeRix.Platform.Win.Drawing;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Parser;
using DevExpress.ZenmeRix.Adornments;
using EnvDTE;

namespace DevExpress.SolriNex.PlugInCore {
	public class CodeReplacer
	{
		#region Privates

		private DocChangeElementCollection _DocChangeElements;

		#endregion
		#region CTORs
		public CodeReplacer()
		{
			_DocChangeElements = new DocChangeElementCollection();
		}
		
		/// <summary>
		/// Runs on the finalizer thread when the object is collected, emptying the shared list that
		/// the DocChangeElements property exposes.
		/// </summary>
		~CodeReplacer()
		{
			ClearChangeElements();
		}
		
		#endregion
		#region Privates

		/// <summary>
		/// Builds a new collection on each call and leaves the stored list unchanged. Elements
		/// whose GetChangesRange returns SourceRange.Empty are left out.
		/// </summary>
		protected DocChangeElementCollection GetValidDocChangeElements()
		{
			DocChangeElementCollection result = new DocChangeElementCollection();
			if (_DocChangeElements == null || _DocChangeElements.Count == 0) 
				return result;
			for (int i = 0; i < _DocChangeElements.Count; i++)
			{
				DocChangeElement currChangeElement = _DocChangeElements[i];
				if (currChangeElement == null) continue;
				SourceRange changeElementRange = currChangeElement.GetChangesRange();
				if (changeElementRange == SourceRange.Empty) continue;
				result.Add(currChangeElement);
			}
			return result;
		}

		#endregion

		#region PublicMembers
		public void AddChangeElement(DocChangeElement changeElement)
		{
			if(changeElement == null) return;
			_DocChangeElements.Add(changeElement);
		}

		public void ClearChangeElements()
		{
			if (_DocChangeElements != null) 
				_DocChangeElements.Clear();
		}

		/// <summary>
		/// Null is ignored, and any other element is passed to the collection's Remove.
		/// </summary>
		public void RemoveChangeElement(DocChangeElement changeElement)
		{
			if (changeElement == null) return; 
			_DocChangeElements.Remove(changeElement); 
		}


		/// <summary>
		/// Concatenates each element's edit points in list order and skips elements that return
		/// null. It returns an empty list, never null, when there is nothing to collect.
		/// </summary>
		public ArrayList GetAllEditPoints()
		{
			ArrayList result = new ArrayList();
			if ( _DocChangeElements == null ||  _DocChangeElements.Count == 0) 
				return result;
			for (int i = 0; i < _DocChangeElements.Count; i++)
			{
				DocChangeElement currChangeElement = _DocChangeElements[i];
				if (currChangeElement == null) continue;
				ArrayList changesList = currChangeElement.GetEditPoints();
				if (changesList == null) continue;
				result.AddRange(changesList);
			}
			return result;
		}

		/// <summary>
		/// Applies changes by index order and has no empty-range filter, so elements that
		/// ValidDocChangeElements would drop are still applied.
		/// </summary>
		public void ExecuteAllChanges()
		{
			for (int i = 0; i < _DocChangeElements.Count; i++)
			{
				DocChangeElement currChangeElement = _DocChangeElements[i];
				if (currChangeElement == null) continue;
				currChangeElement.ApplyChanges();
			}
		}
		#endregion

		#region Properties

		/// <summary>
		/// Returns the live collection itself, so changes made through it bypass the null check in
		/// AddChangeElement.
		/// </summary>
		public DocChangeElementCollection DocChangeElements
		{
			get
			{
				return _DocChangeElements;
			}
		}

		/// <summary>
		/// Recomputes on every read, allocating a collection and calling GetChangesRange on each
		/// element; keep the result in a local when you need it more than once.
		/// </summary>
		public DocChangeElementCollection ValidDocChangeElements
		{
			get
			{
				return GetValidDocChangeElements();
			}
		}
		#endregion

	}
}
