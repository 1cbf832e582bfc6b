/*
 * Models a do statement node with a body collection and a condition expression, and keeps both
 * parented to this node. Visiting and child enumeration take the body first and the condition
 * second, but serialization writes the condition first; ReadData must consume fields in exactly
 * the order WriteData emits them, so the two change together. Cloning builds an empty instance and
 * then deep-copies and reparents both parts from the source. The body collection is created lazily
 * when a child is added, while read-only access falls back to a shared empty collection.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteDoStatement : LiteStatement, IDoStatement
    {
        /// <summary>
        /// Every assignment in this class goes through SetCondition, so a non-null condition has
        /// this statement as its parent; it stays null until a constructor, clone, replacement or
        /// ReadData sets it.
        /// </summary>
        private LiteExpression _Condition;
        /// <summary>
        /// Stays null until AddChild (through ChildrenList), CloneDataFrom or ReadData fills it, so
        /// every reader checks for null or uses CodeChildren.
        /// </summary>
        private IElementCollection _ChildrenList;

        #region Construction
        public LiteDoStatement()
        {
        }

        public LiteDoStatement(LiteExpression condition)
        {
            SetCondition(condition);
        }
        #endregion
        #region Methods

        /// <summary>
        /// Body elements are visited before the condition, the same order GetAllChildren yields
        /// them; a null part is skipped rather than visited.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);

            if (_Condition != null)
                visitor.Visit(_Condition);
        }
       
        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_ChildrenList != null)
            foreach(IElement element in _ChildrenList)
            {
                yield return element;
            }            

            if (_Condition != null)
                yield return _Condition;
        }

        /// <summary>
        /// A null source copies nothing, not even base data, while a source of another type copies
        /// only the base data. Copied parts are reparented to this node so the clone does not share
        /// children with the source.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            if (!(source is LiteDoStatement))
                return;

            LiteDoStatement other = (LiteDoStatement)source;
            if (other._Condition != null)
                SetCondition(other._Condition.Clone(options) as LiteExpression);

            if (other._ChildrenList != null)
            {
                _ChildrenList = other._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }

        }

        public override void AddChild(LiteElement element)
        {
            if (element == null)
                return;
            // Goes through ChildrenList rather than the field, so the first added child creates
            // the body collection.
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if (_Condition == oldElement)
            {
                // A newElement that is not a LiteExpression becomes null through the as cast,
                // which leaves the statement with no condition. When oldElement is neither the
                // condition nor in the body, nothing changes.
                SetCondition(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
            {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
        }
        /// <summary>
        /// Null clears the condition without touching any parent link; any other expression is
        /// reparented to this statement.
        /// </summary>
        public void SetCondition(LiteExpression expression)
        {
            _Condition = expression;
            if (_Condition == null)
                return;
            _Condition.SetParent(this);
        }
        #endregion
        #region Cloning
        /// <summary>
        /// Clones the element and all its properties/nodes.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteDoStatement element = new LiteDoStatement();
            element.CloneDataFrom(this, options);
            return element;
        }
        #endregion
        #region Properties
        IElementCollection ChildrenList
        {
            get
            {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        #endregion
        #region serialization
        /// <summary>
        /// Reads the condition first and then the body, mirroring WriteData. The cast throws if the
        /// stored element is not an expression, while a null read back simply leaves the condition
        /// empty.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            SetCondition((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _Condition);
            LiteElement.Write(writer, _ChildrenList);
        }
        #endregion
        #region Properties
        /// <summary>
        /// Returns a shared empty collection instead of creating the body, so reading children of
        /// an empty statement allocates nothing and leaves _ChildrenList null.
        /// </summary>
        public override IElementCollection CodeChildren
        {
            get
            {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public IExpression Condition
        {
            get { return _Condition; }
        }
        #endregion
        #region Overridden Methods & Properties
        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.DoStatement;
            }
        }

        public override int ImageIndex
        {
	        get
	        {
		        return 13;
	        }
        }
        #endregion
    }
}
