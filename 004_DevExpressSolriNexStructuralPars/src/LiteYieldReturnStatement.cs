/*
 * Models a yield return statement holding a single expression, which is kept parented to this node
 * whenever it is assigned by a constructor, clone, replacement or ReadData. Visiting and
 * enumeration expose only that expression, and serialization appends it after the base data.
 * Cloning creates an empty instance and copies the expression through CloneDataFrom.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteYieldReturnStatement : LiteYieldStatement, IYieldReturnStatement
    {
        /// <summary>
        /// Stays null when the statement has no expression; SetExpression is the only writer.
        /// </summary>
        private LiteExpression _Expression;
        #region Construction
        public LiteYieldReturnStatement()
        {
        }

        public LiteYieldReturnStatement(LiteExpression expression)
        {
            SetExpression(expression);
        }
        #endregion
        #region Methods
        /// <summary>
        /// Null clears the expression without touching parent links; any other expression is
        /// reparented to this statement.
        /// </summary>
        protected void SetExpression(LiteExpression expression)
        {
            _Expression = expression;
            if (_Expression == null)
                return;
            _Expression.SetParent(this);
        }

        /// <summary>
        /// A null source copies nothing, and a source of another type copies only base data. The
        /// expression is cloned rather than shared, so the copy and the source have separate
        /// expression nodes.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);
            if (!(source is LiteYieldReturnStatement))
                return;

            LiteYieldReturnStatement other = (LiteYieldReturnStatement)source;
            if (other._Expression != null)
                SetExpression(other._Expression.Clone(options) as LiteExpression);
        }

        protected override void Accept(IElementVisitor visitor)
        {
            if (_Expression != null)
                visitor.Visit(_Expression);
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            if (_Expression != null)
                yield return _Expression;
        }
        #endregion
        #region Cloning
        /// <summary>
        /// Clones the element and all its properties/nodes.
        /// </summary>
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteYieldReturnStatement element = new LiteYieldReturnStatement();
            element.CloneDataFrom(this, options);
            return element;
        }

        #endregion
        #region Overridden Methods & Properties

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // A newElement that is not a LiteExpression becomes null and removes the expression;
            // any other oldElement is ignored.
            if (_Expression == oldElement)
                SetExpression(newElement as LiteExpression);
        }
        #endregion
        #region serialization
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // The cast throws if the stored element is not an expression; a null read back leaves
            // the expression empty.
            SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
        }
        #endregion
        #region Properties
        public IExpression Expression
        {
            get { return _Expression; }
        }

        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.YieldReturn;
            }
        }

        public override int ImageIndex
        {
	        get
	        {
		        return 144;
	        }
        }
        #endregion
    }
}
