/*
 * Defines the tree nodes for query expressions: let, order by, a single ordering, the query
 * itself, select and where, all derived from one empty abstract base. Each node keeps its children
 * either in a collection field that stays null until something is added, or in a single expression
 * field that is reparented to the node whenever it is set. Clone creates an empty instance and
 * fills it through CloneDataFrom, which copies base data first and then this type's own fields.
 * ReadData and WriteData handle base data first and then the node's own fields in one fixed order.
 * Only LiteQueryExpression hands Resolve to the resolver; the other nodes return null.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Compatibility;
using DevExpress.SolriNex.Compatibility.Generic;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Parser;
namespace DevExpress.SolriNex.StructuralParser {
	// %LiteClass(Name="LiteQueryExpressionBase")
    abstract partial class LiteQueryExpressionBase : LiteExpression, IQueryExpressionBase
	{
	}


	// %LiteClass(Name="LiteLetExpression")
	[Serializable]
	class LiteLetExpression : LiteQueryExpressionBase, ILetExpression
	{
		/// <summary>
		/// Stays null until AddDeclaration, a clone or a read fills it, so visiting, enumerating
		/// and writing must all handle null.
		/// </summary>
		LiteElementCollection _Declarations;

		public LiteLetExpression()
		{
		}

		/// <summary>
		/// A null source, or a source of another element type, leaves only the base data copied.
		/// The cloned collection is reparented to this node so that its items do not keep pointing
		/// at the source node.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteLetExpression))
				return;
			LiteLetExpression sourceElement = source as LiteLetExpression;
			if(sourceElement.DeclarationList != null)
			{
				_Declarations = LiteModelUtils.CloneLiteElementCollection(sourceElement.DeclarationList);
				if(_Declarations != null)
					SetParent(_Declarations);
			}
		}

	    /// <summary>
	    /// Visits only the declarations, and visits nothing when the collection was never created.
	    /// </summary>
	    protected override void Accept(IElementVisitor visitor)
        {
            if(_Declarations != null)
				LiteModelUtils.VisitNodeList(_Declarations, visitor);
        }

	    /// <summary>
	    /// This is a lazy iterator, so nothing runs until the caller enumerates it. It yields
	    /// nothing when there are no declarations.
	    /// </summary>
	    protected override IEnumerable<IElement> GetAllChildren()
	    {
	        if (_Declarations != null)
	        {
	            foreach (LiteElement child in _Declarations)
	                yield return child;
	        }
	    }

        /// <summary>
        /// Null is ignored. Going through DeclarationList creates the collection on the first add,
        /// and the element's parent is then set explicitly to this node.
        /// </summary>
        public void AddDeclaration(LiteElement element)
		{
			if(element == null)
				return;
			LiteElementHelper.AddElement(this, DeclarationList, element);
			element.SetParent(this);
		}
		/// <summary>
		/// Every node in this file clones this way: it builds a blank instance and lets
		/// CloneDataFrom copy the data, so the copy logic lives in one place.
		/// </summary>
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteLetExpression result = new LiteLetExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}
		/// <summary>
		/// Does nothing unless oldElement is currently among the declarations.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(LiteElementHelper.Contains(_Declarations, oldElement))
				LiteElementHelper.Replace(_Declarations, oldElement, newElement);
		}
		/// <summary>
		/// Must mirror WriteData: base data first, then the declaration collection. Changing the
		/// order in only one of the two breaks reading of data written by the other.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			this.ReadElements(ref _Declarations, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			LiteElement.Write(writer, _Declarations);
		}
		/// <summary>
		/// Private accessor that creates the collection and stores it, so adds through it persist.
		/// </summary>
		LiteElementCollection DeclarationList
		{
			get
			{
				if(_Declarations == null)
					_Declarations = new LiteElementCollection();
				return _Declarations;
			}
		}
		/// <summary>
		/// When there are no declarations, each call returns a new empty collection that is not
		/// stored. Adding to that returned collection therefore does not change the node; use
		/// AddDeclaration.
		/// </summary>
		public IElementCollection Declarations
		{
			get
			{
				if(_Declarations == null)
					return new LiteElementCollection();
				return _Declarations;
			}
		}

		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.LetExpression;}
		}
		public override int ImageIndex
		{
			// All six node types in this file return the same image index.
			get { return 18; }
		}
	}

	// %LiteClass(Name="LiteOrderByExpression")
	[Serializable]
	class LiteOrderByExpression : LiteQueryExpressionBase, IOrderByExpression
	{
		/// <summary>
		/// Holds the ordering expressions in order. It is null until the first ordering is added.
		/// </summary>
		LiteExpressionCollection _OrderingList;

		public LiteOrderByExpression()
		{
		}

		/// <summary>
		/// Deep-clones the source's orderings and reparents the copied collection to this node.
		/// Returns early for a null source or a different element type, after copying base data
		/// only.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteOrderByExpression))
				return;
			LiteOrderByExpression sourceElement = source as LiteOrderByExpression;
			if(sourceElement._OrderingList != null)
			{
				_OrderingList = sourceElement._OrderingList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_OrderingList);
			}
		}

	    protected override void Accept(IElementVisitor visitor)
        {
            // Visits each ordering through the shared node-list helper, or nothing when the list
            // is null.
            if (_OrderingList != null)
				LiteModelUtils.VisitNodeList(_OrderingList, visitor);
        }

	    protected override IEnumerable<IElement> GetAllChildren()
	    {
	        if (_OrderingList != null)
	        {
                foreach (IElement child in _OrderingList)
	                yield return child;
	        }
	    }

        public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteOrderByExpression result = new LiteOrderByExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(LiteElementHelper.Contains(_OrderingList, oldElement))
				LiteElementHelper.Replace(_OrderingList, oldElement, newElement);
		}
		/// <summary>
		/// Null is ignored. OrderingList creates the collection on the first add.
		/// </summary>
		public void AddOrdering(LiteExpression ordering)
		{
			if(ordering == null)
				return;
			LiteElementHelper.AddElement(this, OrderingList, ordering);
		}
		/// <summary>
		/// Reads the base data, then the ordering collection, in the same order WriteData writes
		/// them.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			this.ReadElements(ref _OrderingList, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			LiteElement.Write(writer, _OrderingList);
		}
		LiteExpressionCollection OrderingList
		{
			get
			{
				if(_OrderingList == null)
					_OrderingList = new LiteExpressionCollection();
				return _OrderingList;
			}
		}
		/// <summary>
		/// Returns the shared empty collection rather than a new one when there are no orderings.
		/// Callers must not add to it.
		/// </summary>
		public IExpressionCollection Orderings
		{
			get
			{
				if(_OrderingList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _OrderingList;
			}
		}

		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.OrderByExpression;}
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
	}
	// %LiteClass(Name="LiteOrderingExpression")
	[Serializable]
	class LiteOrderingExpression : LiteQueryExpressionBase, IOrderingExpression
	{
		/// <summary>
		/// Sort direction. It is written and read as a single byte.
		/// </summary>
		OrderingType _Order;
		/// <summary>
		/// The single expression being ordered by. It may be null.
		/// </summary>
		LiteExpression _Ordering;

		public LiteOrderingExpression()
		{
		}
		/// <summary>
		/// Defaults the direction to Ascending.
		/// </summary>
		public LiteOrderingExpression(LiteExpression ordering) : this(OrderingType.Ascending, ordering)
		{
		}
		public LiteOrderingExpression(OrderingType order, LiteExpression ordering)
		{
			_Order = order;
			SetOrdering(ordering);
		}
		/// <summary>
		/// Assigns even a null value, which clears the ordering. Only a non-null expression is
		/// reparented to this node.
		/// </summary>
		protected void SetOrdering(LiteExpression ordering)
		{
			this._Ordering = ordering;
			if(_Ordering == null)
				return;
			_Ordering.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteOrderingExpression))
				return;
			LiteOrderingExpression sourceElement = source as LiteOrderingExpression;
			// The direction is copied even when the source has no ordering expression.
			_Order = sourceElement._Order;
			if(sourceElement._Ordering != null)
				SetOrdering(sourceElement._Ordering.Clone(options) as LiteExpression);
		}

	    protected override void Accept(IElementVisitor visitor)
        {
            // This node has one child, so the visitor is called on it directly, without the list
            // helper.
            if (_Ordering != null)
				visitor.Visit(_Ordering);
        }

	    protected override IEnumerable<IElement> GetAllChildren()
	    {
	        if (_Ordering != null)
	            yield return _Ordering;
	    }

        public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteOrderingExpression result = new LiteOrderingExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Compares by reference. If newElement is not a LiteExpression, the `as` cast yields
			// null and the ordering is cleared.
			if(_Ordering == oldElement)
				SetOrdering(newElement as LiteExpression);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			// Layout after the base data: one byte for the direction, then the ordering element.
			// This matches WriteData exactly.
			_Order = (OrderingType) reader.ReadByte();
			SetOrdering((LiteExpression) LiteElement.Read(reader, FirstSourceFile));
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			writer.Write((byte) _Order);
			LiteElement.Write(writer, _Ordering);
		}
		public IExpression Ordering
		{
			get{return _Ordering;}
		}
		public OrderingType Order
		{
			get{return _Order;}
		}

		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.OrderingExpression;}
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
    }

	// %LiteClass(Name="LiteQueryExpression")
	[Serializable]
	class LiteQueryExpression : LiteQueryExpressionBase, IQueryExpression
	{
		/// <summary>
		/// Clause nodes added through AddChild. The translation is kept separately and is not part
		/// of this list.
		/// </summary>
		IElementCollection _ChildrenList;
		/// <summary>
		/// Expression kept alongside the clauses. Accept and GetAllChildren do not reach it; only
		/// cloning, replacement and serialization do.
		/// </summary>
		LiteExpression _Translation;
		public LiteQueryExpression()
		{
		}
		protected void SetTranslation(LiteExpression expression)
		{
			_Translation = expression;
			if(_Translation == null)
				return;
			_Translation.SetParent(this);
		}
		/// <summary>
		/// Walks only the clause list, so a visitor never sees the translation.
		/// </summary>
		protected override void Accept(IElementVisitor visitor)
		{
			if(_ChildrenList != null)
				LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
		}

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_ChildrenList != null)
            {
                foreach (IElement child in _ChildrenList)
                    yield return child;
            }
        }

		/// <summary>
		/// Deep-clones the clause list and clones the translation separately, reparenting both to
		/// this node.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteQueryExpression))
				return;
			LiteQueryExpression se = source as LiteQueryExpression;
			if(se._ChildrenList != null)
			{
				_ChildrenList = se._ChildrenList.DeepClone(options);
				SetParent(_ChildrenList);
			}
			if(se._Translation != null)
				SetTranslation(se._Translation.Clone(options) as LiteExpression);
		}
		/// <summary>
		/// The clause list is checked first; the translation is replaced only when oldElement is
		/// not in the list.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(LiteElementHelper.Contains(_ChildrenList, oldElement))
				LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
			else if(_Translation == oldElement)
				SetTranslation(newElement as LiteExpression);
		}
		/// <summary>
		/// Null is ignored. ChildrenList creates the list on the first add.
		/// </summary>
		public override void AddChild(LiteElement element)
		{
			if(element == null)
				return;
			LiteElementHelper.AddElement(this, ChildrenList, element);
		}
		/// <summary>
		/// Unlike the other query nodes, this one hands resolution to the resolver.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return resolver.Resolve(this);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteQueryExpression result = new LiteQueryExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override string ToString()
		{
			return "QueryExpression";
		}
		/// <summary>
		/// Layout after the base data: the translation first, then the clause list. WriteData uses
		/// the same order.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			SetTranslation((LiteExpression) LiteElement.Read(reader, FirstSourceFile));
			
			this.ReadElements(ref _ChildrenList, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			LiteElement.Write(writer, _Translation);
			LiteElement.Write(writer, _ChildrenList);		
		}
		/// <summary>
		/// Creates and stores the list on first access, so adds through it persist.
		/// </summary>
		IElementCollection ChildrenList
		{
			get
			{
				if(_ChildrenList == null)
					_ChildrenList = new IElementCollection();
				return _ChildrenList;
			}
		}
		/// <summary>
		/// Returns the shared empty collection when there are no clauses, so callers must not add
		/// to it.
		/// </summary>
		public override IElementCollection CodeChildren
		{
			get
			{
				if(_ChildrenList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ChildrenList;
			}
		}
		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.QueryExpression;}
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
		public IExpression Translation
		{
			get{return _Translation;} 
			// A value that is not a LiteExpression becomes null through the `as` cast, which
			// clears the translation.
			set{SetTranslation(value as LiteExpression);}
		}
	}
	// %LiteClass(Name="LiteSelectExpression")
	[Serializable]
	class LiteSelectExpression : LiteQueryExpressionBase, ISelectExpression
	{
		/// <summary>
		/// The elements the select returns. It is null until the first AddReturnedElement, clone or
		/// read.
		/// </summary>
		IElementCollection _ReturnedElementList;

		public LiteSelectExpression()
		{
		}
        /// <summary>
        /// Null is ignored. The collection is created on the first add.
        /// </summary>
        public void AddReturnedElement(LiteElement element)
		{
			if(element == null)
				return;
			LiteElementHelper.AddElement(this, ReturnedElementList, element);
		}
		/// <summary>
		/// Deep-clones the returned elements and reparents the copy to this node. Returns after
		/// copying base data only when the source is null or of another type.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteSelectExpression))
				return;
			LiteSelectExpression sourceElement = source as LiteSelectExpression;
			if(sourceElement.ReturnedElementList != null)
			{
				_ReturnedElementList = sourceElement._ReturnedElementList.DeepClone(options);
				if(_ReturnedElementList != null)
					SetParent(_ReturnedElementList);
			}
		}

	    protected override void Accept(IElementVisitor visitor)
        {
            if(_ReturnedElementList != null)
				LiteModelUtils.VisitNodeList(_ReturnedElementList, visitor);
        }

	    protected override IEnumerable<IElement> GetAllChildren()
	    {
	        if (_ReturnedElementList != null)
	        {
	            foreach (IElement child in _ReturnedElementList)
	                yield return child;
	        }
	    }

        public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteSelectExpression result = new LiteSelectExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if(LiteElementHelper.Contains(_ReturnedElementList, oldElement))
				LiteElementHelper.Replace(_ReturnedElementList, oldElement, newElement);
		}
		/// <summary>
		/// After the base data, reads the returned-element collection, as WriteData writes it.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			this.ReadElements(ref _ReturnedElementList, reader, FirstSourceFile);
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			LiteElement.Write(writer, _ReturnedElementList);
		}
		IElementCollection ReturnedElementList
		{
			get
			{
				if(_ReturnedElementList == null)
					_ReturnedElementList = new LiteElementCollection();
				return _ReturnedElementList;
			}
		}
		/// <summary>
		/// When there are no returned elements, each call returns a new, unstored empty collection,
		/// so adds to it are lost.
		/// </summary>
		public IElementCollection ReturnedElements
		{
			get
			{
				if(_ReturnedElementList == null)
					return new LiteElementCollection();
				return _ReturnedElementList;
			}
		}

		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.SelectExpression;}
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
	}
	// %LiteClass(Name="LiteWhereExpression")
	[Serializable]
	class LiteWhereExpression : LiteQueryExpressionBase, IWhereExpression
	{
		/// <summary>
		/// The filter condition. It may be null.
		/// </summary>
		LiteExpression _WhereClause;

		public LiteWhereExpression()
		{
		}
		public LiteWhereExpression(LiteExpression whereClause)
		{
			SetWhereClause(whereClause);
		}
		/// <summary>
		/// Assigns even null, which clears the condition. Only a non-null condition is reparented
		/// to this node.
		/// </summary>
		protected void SetWhereClause(LiteExpression whereClause)
		{
			this._WhereClause = whereClause;
			if(_WhereClause == null)
				return;
			_WhereClause.SetParent(this);
		}
		/// <summary>
		/// Clones the source's condition and reparents it. If the source has no condition, this
		/// node keeps whatever it already held.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteWhereExpression))
				return;
			LiteWhereExpression sourceElement = source as LiteWhereExpression;
			if(sourceElement._WhereClause != null)
				SetWhereClause(sourceElement._WhereClause.Clone(options) as LiteExpression);
		}

	    protected override void Accept(IElementVisitor visitor)
        {
            if (_WhereClause != null)
				visitor.Visit(_WhereClause);
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_WhereClause != null)
                yield return _WhereClause;
        }

		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteWhereExpression result = new LiteWhereExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			return null;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Reference comparison. A replacement that is not a LiteExpression becomes null and
			// clears the condition.
			if(_WhereClause == oldElement)
				SetWhereClause(newElement as LiteExpression);
		}
		/// <summary>
		/// After the base data, reads a single element as the condition, mirroring WriteData.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			SetWhereClause((LiteExpression) LiteElement.Read(reader, FirstSourceFile));
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			LiteElement.Write(writer, _WhereClause);
		}
		public IExpression WhereClause
		{
			get{return _WhereClause;}
		}

		public override LanguageElementType ElementType
		{
			get{return LanguageElementType.WhereExpression;}
		}
		public override int ImageIndex
		{
			get { return 18; }
		}
	}
}
