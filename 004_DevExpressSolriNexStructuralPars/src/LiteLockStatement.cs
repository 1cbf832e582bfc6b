/*
 * Models a lock statement node with one lock expression and a body collection, both parented to
 * this node. Visiting, child enumeration and serialization all take the expression first and the
 * body second, and ReadData must read fields in exactly the order WriteData writes them. Cloning
 * creates an empty instance and then deep-copies and reparents both parts. The body collection is
 * created lazily when a child is added, while CodeChildren falls back to a shared empty collection
 * so that reading does not allocate.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteLockStatement : LiteStatement, ILockStatement
    {
        /// <summary>
        /// Every assignment goes through SetExpression, so a non-null expression always has this
        /// statement as its parent.
        /// </summary>
        private LiteExpression _Expression;
        /// <summary>
        /// Body elements; null until AddChild, CloneDataFrom or ReadData fills it.
        /// </summary>
        private IElementCollection _ChildrenList;

        #region Construction
        public LiteLockStatement()
        {
        }

        public LiteLockStatement(LiteExpression expression)
        {
            SetExpression(expression);
        }
        #endregion
        #region Methods

        /// <summary>
        /// The expression is visited before the body, the same order GetAllChildren yields and
        /// serialization writes; null parts are skipped.
        /// </summary>
        protected override void Accept(IElementVisitor visitor)
        {
            if (_Expression != null)
                visitor.Visit(_Expression);

            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
       
        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_Expression != null)
                yield return _Expression;

            if (_ChildrenList != null)
            foreach(IElement element in _ChildrenList)
            {
                yield return element;
            }            

        }

        /// <summary>
        /// A null source copies nothing, not even base data, and a source of another type copies
        /// only base data. The copied expression and body are reparented to this node, so they are
        /// not shared with the source.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            if (!(source is LiteLockStatement))
                return;

            LiteLockStatement other = (LiteLockStatement)source;
            if (other._Expression != null)
                SetExpression(other._Expression.Clone(options) as LiteExpression);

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
           // ChildrenList creates the body collection on the first added child.
           LiteElementHelper.AddElement(this, ChildrenList, element);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            if (_Expression == oldElement)
            {
                // A newElement that is not a LiteExpression becomes null through the as cast and
                // leaves no expression. If oldElement is neither the expression nor in the body,
                // nothing changes.
                SetExpression(newElement as LiteExpression);
                return;
            }

            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
            {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
        }

        /// <summary>
        /// Null clears the expression without changing any parent link; any other expression is
        /// reparented to this statement.
        /// </summary>
        public void SetExpression(LiteExpression expression)
        {
            _Expression = expression;
            if (_Expression == null)
                return;
            _Expression.SetParent(this);
        }
        #endregion
        #region Cloning
        /// <summary>
        /// Clones the element and all its properties/nodes.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteLockStatement element = new LiteLockStatement();
            element.CloneDataFrom(this, options);
            return element;
        }
        #endregion

        #region serialization
        /// <summary>
        /// Expression first, then body, mirroring WriteData. The cast throws if the stored element
        /// is not an expression, and a null read back leaves the expression empty.
        /// </summary>
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
            LiteElement.Write(writer, _ChildrenList);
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

        /// <summary>
        /// A shared empty collection stands in for a missing body, so _ChildrenList stays null
        /// after reading.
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

        public IExpression Expression
        {
            get { return _Expression; }
        }
        #endregion
        #region Overridden Methods & Properties
        
        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.LockStatement;
            }
        }

        public override int ImageIndex
        {
	        get
	        {
		        return 29;
	        }
        }
        #endregion
    }
}
