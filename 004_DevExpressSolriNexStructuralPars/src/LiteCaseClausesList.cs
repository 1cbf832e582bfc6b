/*
 * Models a list of case clauses as one element that holds a single optional clause collection.
 * Mutators reach the collection through ClausesList, which creates it on first use. Visiting,
 * child enumeration, replacement, removal and serialization read the field directly, so a list
 * that was never filled stays null and allocates nothing. Clauses hides that null behind a shared
 * empty collection. ReadData must consume exactly what WriteData emits: base data first, then the
 * clause collection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;


namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	internal class LiteCaseClausesList : LiteSolidElement, ICaseClausesList
	{
		#region Private Members
		/// <summary>
		/// Null means no clause was ever added; after SetCaseClauses or any add it holds a
		/// collection, possibly an empty one.
		/// </summary>
		LiteCaseClauseCollection _CaseClauseList;
		#endregion

		#region Construction

		public LiteCaseClausesList()
		{
		}
		public LiteCaseClausesList(LiteCaseClauseCollection caseClauses)
		{
			// Going through SetCaseClauses makes the collection exist even when caseClauses is
			// null, so a list built this way reports an empty owned collection rather than the
			// shared empty one.
			SetCaseClauses(caseClauses);
		}

		protected override void Accept(IElementVisitor visitor)
		{
			if (_CaseClauseList != null) LiteModelUtils.VisitNodeList(_CaseClauseList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_CaseClauseList != null)
			{
				foreach (IElement element in _CaseClauseList)
					yield return element;
			}
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// Base data is copied before this type test, so a source of another type still yields
			// its base fields and no clauses.
			if (!(source is LiteCaseClausesList)) return;
			LiteCaseClausesList original = (LiteCaseClausesList)source;
			if (original._CaseClauseList != null)
			{
				_CaseClauseList = original._CaseClauseList.DeepClone(options) as LiteCaseClauseCollection;
				SetParent(_CaseClauseList);
			}
		}
		#endregion

		#region ReplaceChild

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (LiteElementHelper.Contains(_CaseClauseList, oldElement))
				LiteElementHelper.Replace(_CaseClauseList, oldElement, newElement);
		}
		#endregion
		#region AddCaseClause

		public void AddCaseClause(LiteCaseClauseStatement clause)
		{
			if (clause == null) return;
			LiteElementHelper.AddElement(this, ClausesList, clause);
		}
		#endregion
		#region AddCaseClauses

		public void AddCaseClauses(LiteCaseClauseCollection clauses)
		{
			if (clauses == null) return;
			LiteElementHelper.AddElements(this, ClausesList, clauses);
		}
		#endregion
		#region SetCaseClauses

		public void SetCaseClauses(LiteCaseClauseCollection clauses)
		{
			// ClausesList creates the collection before it is cleared, and a null argument stops
			// in AddCaseClauses, so SetCaseClauses(null) leaves an empty but allocated collection.
			ClausesList.Clear();
			AddCaseClauses(clauses);
		}
		#endregion
		#region RemoveCaseClause

		public void RemoveCaseClause(LiteCaseClauseStatement clause)
		{
			LiteElementHelper.RemoveElement(_CaseClauseList, clause);
		}
		#endregion

		#region Clone
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCaseClausesList result = new LiteCaseClausesList();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion

		#region ReadData
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			ReadElements(ref _CaseClauseList, reader, FirstSourceFile);
		}

		#endregion
		#region WriteData
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			LiteElement.Write(writer, _CaseClauseList);
		}

		#endregion
		#region ClausesList

		LiteCaseClauseCollection ClausesList
		{
			get
			{
				if (_CaseClauseList == null) _CaseClauseList = new LiteCaseClauseCollection();
				return _CaseClauseList;
			}
		}
		#endregion

		#region ICaseClausesList Members

		public ICaseClauseCollection Clauses
		{
			get
			{
				if (_CaseClauseList == null)
					return EmptyLiteElements.EmptyICaseClauseCollection;
				return _CaseClauseList;
			}
		}

		#endregion

		#region IElement Members

		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.CaseClausesList; }
		}

		public override int ImageIndex
		{
			get { return ((int)VSCodeElementIndicies.BlueMethod); }
		}
		#endregion
	}
}
