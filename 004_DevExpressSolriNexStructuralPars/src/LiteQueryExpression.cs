/*
 * Builds query expression nodes in layers. LiteQueryExpressionBase adds nothing beyond delegating
 * serialization. LiteFromExpression owns a list of "in" expressions, and LiteAggregateExpression
 * extends it with a list of query operators and a list of into elements. Every list stays null
 * until the first add, which creates it through a private lazy property, while the public read
 * properties return a shared empty collection instead. Subclasses chain to the base at each step
 * (clone, visit, enumerate, read, write), so the base list always comes first, and ReadData must
 * consume the lists in the same order WriteData produces them.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteQueryExpressionBase
	//======================================================
	[Serializable]
	internal abstract partial class LiteQueryExpressionBase : LiteExpression, IQueryExpressionBase
	{
		/// <summary>
		/// Protected because the class is abstract and only serves as a common base for query
		/// expressions.
		/// </summary>
		protected LiteQueryExpressionBase()
		{
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
	}
	#endregion

	#region LiteFromExpression
	//======================================================
	[Serializable]
	internal class LiteFromExpression : LiteQueryExpressionBase, IFromExpression
	{
		/// <summary>
		/// Null until the first AddInExpression, CloneDataFrom or ReadData fills it.
		/// </summary>
		private LiteExpressionCollection _InExpressionsList;
		
		public LiteFromExpression() : base()
		{
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			//
			base.CloneDataFrom(source, options);
			//			
			if (!(source is LiteFromExpression))
				return;
			//
			LiteFromExpression sourceFromExpression = (LiteFromExpression)source;
			// The list is deep-cloned with the given options and then re-parented to this node, so
			// clone and source do not share children.
			if (sourceFromExpression._InExpressionsList != null)
			{
				_InExpressionsList = sourceFromExpression._InExpressionsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_InExpressionsList);
			}
		}

		//======================================================
		#region LiteElement Members
		//======================================================

		protected override void Accept(IElementVisitor visitor)
		{
			// There is no null check on the visitor here, unlike some sibling nodes; the visitor
			// is passed straight to VisitNodeList.
			if (_InExpressionsList != null)
				LiteModelUtils.VisitNodeList(_InExpressionsList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_InExpressionsList != null)
				foreach (IElement item in _InExpressionsList)
					yield return item;

		}
		#endregion

		//======================================================
		#region ILiteNode Members

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteFromExpression fromExpression = new LiteFromExpression();
			fromExpression.CloneDataFrom(this, options);
			return fromExpression;
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			// Resolution is not supported for this node and always yields null, whatever resolver
			// is passed.
			return null;
		}

		//======================================================
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Only the "in" list is searched. An oldElement that is not in it is ignored.
			if (LiteElementHelper.Contains(_InExpressionsList, oldElement))
				LiteElementHelper.Replace(_InExpressionsList, oldElement, newElement);
		}
		#endregion

		//======================================================
		#region IFromExpression Members
		public void AddInExpression(LiteExpression expression)
		{
			if (expression == null)
				return;
			// Going through the lazy InExpressionsList property creates the list on the first add.
			// AddElement is also given this node.
			LiteElementHelper.AddElement(this, InExpressionsList, expression);
		}
		#endregion

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// The list is passed by ref so ReadElements can assign the field, and it is read right
			// after the base data, matching WriteData.
			this.ReadElements(ref _InExpressionsList, reader, FirstSourceFile);
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _InExpressionsList);
		}

		#region IFromExpression Members
		/// <summary>
		/// Private lazy creator used only for adding, so read-only access never allocates a list.
		/// </summary>
		private LiteExpressionCollection InExpressionsList
		{
			get
			{
				if (_InExpressionsList == null)
					_InExpressionsList = new LiteExpressionCollection();
				return _InExpressionsList;
			}
		}

		#region IFromExpression Members
		public IExpressionCollection InExpressions
		{
			get
			{
				// Callers get a shared empty collection instead of null when no expression was
				// ever added.
				if (_InExpressionsList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _InExpressionsList;
			}
		}

		#endregion
		#endregion
		#region IHasLanguageElementType Members

		/// <summary>
		/// Returns LanguageElementType.FromExpression
		/// </summary>
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.FromExpression; }
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
		#endregion
	}
	#endregion

	#region LiteAggregateExpression
	//======================================================
	[Serializable]
	internal class LiteAggregateExpression : LiteFromExpression, IAggregateExpression
	{
		/// <summary>
		/// The operators list and the into list are both null until first used. Together with the
		/// inherited "in" list they are the node's children.
		/// </summary>
		private LiteExpressionCollection _QueryOperatorsList;
		private IElementCollection _IntoElementsList;
		
		public LiteAggregateExpression() : base()
		{
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			//
			base.CloneDataFrom(source, options);
			//			
			if (!(source is LiteAggregateExpression))
				return;
			//
			LiteAggregateExpression sourceAggregateExpression = (LiteAggregateExpression)source;
			// The base CloneDataFrom has already copied the "in" list, so only the two lists of
			// this class are cloned here, each deep-cloned and re-parented.
			if (sourceAggregateExpression._QueryOperatorsList != null)
			{
				_QueryOperatorsList = sourceAggregateExpression._QueryOperatorsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_QueryOperatorsList);
			}
			if (sourceAggregateExpression._IntoElementsList != null)
			{
				_IntoElementsList = sourceAggregateExpression._IntoElementsList.DeepClone(options);
				SetParent(_IntoElementsList);
			}
		}

		//======================================================
		#region LiteElement Members
		//======================================================

		protected override void Accept(IElementVisitor visitor)
		{
			// The base call visits the "in" expressions first, so the visit order is: in
			// expressions, then query operators, then into elements.
			base.Accept(visitor);
			//
			if (_QueryOperatorsList != null)
				LiteModelUtils.VisitNodeList(_QueryOperatorsList, visitor);
			//
			if (_IntoElementsList != null)
				LiteModelUtils.VisitNodeList(_IntoElementsList, visitor);
		}

		/// <summary>
		/// The iterator below cannot call base.GetAllChildren directly, so this helper wraps the
		/// call to the base implementation.
		/// </summary>
		private IEnumerable<IElement> GetBaseAllChildren()
		{
			return base.GetAllChildren();
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			// Yields children in the same order Accept visits them: inherited "in" expressions,
			// then operators, then into elements.
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			//
			if (_QueryOperatorsList != null)
				foreach (IElement item in _QueryOperatorsList)
					yield return item;
			//
			if (_IntoElementsList != null)
				foreach (IElement item in _IntoElementsList)
					yield return item;

		}

		#endregion

		//======================================================
		#region ILiteNode Members

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteAggregateExpression aggregateExpression = new LiteAggregateExpression();
			aggregateExpression.CloneDataFrom(this, options);
			return aggregateExpression;
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}

		//======================================================
		#endregion

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// The lists are searched in order: operators, then into elements, then the base "in"
			// list. Only the first list holding oldElement is changed.
			if (LiteElementHelper.Contains(_QueryOperatorsList, oldElement))
				LiteElementHelper.Replace(_QueryOperatorsList, oldElement, newElement);
			else
				if (LiteElementHelper.Contains(_IntoElementsList, oldElement))
					LiteElementHelper.Replace(_IntoElementsList, oldElement, newElement);
			else
				base.ReplaceChild(oldElement, newElement);
		}

		//======================================================
		public void AddQueryOperator(LiteExpression expression)
		{
			if (expression == null)
				return;
			LiteElementHelper.AddElement(this, QueryOperatorsList, expression);
		}

		//======================================================
		public void AddQueryOperators(LiteExpressionCollection expressions)
		{
			if (expressions == null)
				return;
			// Each element goes through AddQueryOperator, so null entries are skipped one by one.
			foreach (LiteExpression expression in expressions)
				AddQueryOperator(expression);
		}

		//======================================================
		public void AddQueryOperators(LiteExpression[] expressions)
		{
			if (expressions == null)
				return;
			foreach (LiteExpression expression in expressions)
				AddQueryOperator(expression);
		}

		/// <summary>
		/// Unlike query operators, into entries may be any LiteElement, not only expressions.
		/// </summary>
		public void AddIntoElement(LiteElement element)
		{
			if (element == null)
				return;
			LiteElementHelper.AddElement(this, IntoElementsList, element);
		}

		//======================================================
		public void AddIntoElements(IElementCollection elements)
		{
			if (elements == null)
				return;
			foreach (IElement element in elements)
				AddIntoElement(element as LiteElement);
		}
		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// The base ReadData has already read the "in" list, so the order is in list,
			// operators, into elements, the same order WriteData writes them.
			this.ReadElements(ref _QueryOperatorsList, reader, FirstSourceFile);
			this.ReadElements(ref _IntoElementsList, reader, FirstSourceFile);
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			Write(writer, _QueryOperatorsList);
			Write(writer, _IntoElementsList);
		}

		private LiteExpressionCollection QueryOperatorsList
		{
			get
			{
				if (_QueryOperatorsList == null)
					_QueryOperatorsList = new LiteExpressionCollection();
				return _QueryOperatorsList;
			}
		}
		private IElementCollection IntoElementsList
		{
			get
			{
				if (_IntoElementsList == null)
					_IntoElementsList = new IElementCollection();
				return _IntoElementsList;
			}
		}

		#region IAggregateExpression Members
		/// <summary>
		/// Returns the shared empty collection until an operator is added, so callers never see
		/// null.
		/// </summary>
		public IExpressionCollection QueryOperators
		{
			get
			{
				if (_QueryOperatorsList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _QueryOperatorsList;
			}
		}
		#endregion

		public IElementCollection IntoElements
		{
			get
			{
				if (_IntoElementsList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _IntoElementsList;
			}
		}
		#region IHasLanguageElementType Members

		/// <summary>
		/// Returns LanguageElementType.AggregateExpression
		/// </summary>
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.AggregateExpression; }
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
		#endregion
	}
	#endregion

}
