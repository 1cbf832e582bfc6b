/*
 * Represents a case clause as a tree node with two optional child expressions, a start and an end.
 * Each one is attached to this node as parent through its setter. Visiting, child enumeration,
 * cloning, replacement and binary serialization handle the slots in the same order, start before
 * end, and skip a null slot. The constructors, CloneDataFrom, ReplaceChild and ReadData all assign
 * through the setters, so the parent link is set on every path that stores an expression.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteCaseClauseStatement : LiteStatement, ICaseClauseStatement {
        LiteExpression _StartExpression;
        LiteExpression _EndExpression;
        public LiteCaseClauseStatement() { }
        /// <summary>
        /// Either argument may be null; that slot then stays empty and no parent is set.
        /// </summary>
        public LiteCaseClauseStatement(LiteExpression startExpression, LiteExpression endExpression) {
            SetStartExpression(startExpression);
            SetEndExpression(endExpression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_StartExpression != null) {
                visitor.Visit(_StartExpression);
            }
            if (_EndExpression != null) {
                visitor.Visit(_EndExpression);
            }
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_StartExpression != null)
                yield return _StartExpression;
            if (_EndExpression != null)
                yield return _EndExpression;
        }
        /// <summary>
        /// Fills a node made by Clone: base data first, then separate copies of each expression. A
        /// source of another type copies only base data, and a clone that is not a LiteExpression
        /// becomes null through the as cast.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteCaseClauseStatement r = source as LiteCaseClauseStatement;
            if (r == null)
                return;
            if (r._StartExpression != null)
                SetStartExpression(r._StartExpression.Clone(options) as LiteExpression);
            if (r._EndExpression != null)
                SetEndExpression(r._EndExpression.Clone(options) as LiteExpression);
        }

        /// <summary>
        /// Compares with == against start first, so an element held in both slots is replaced only
        /// in the start slot. A newElement that is not a LiteExpression clears the slot, and an
        /// element found in neither slot is ignored.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_StartExpression == oldElement) {
                SetStartExpression(newElement as LiteExpression);
                return;
            }
            if (_EndExpression == oldElement)
                SetEndExpression(newElement as LiteExpression);
        }
        public void SetStartExpression(LiteExpression expression) {
            _StartExpression = expression;
            if (_StartExpression != null)
                _StartExpression.SetParent(this);
        }
        public void SetEndExpression(LiteExpression expression) {
            _EndExpression = expression;
            if (_EndExpression != null)
                _EndExpression.SetParent(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCaseClauseStatement result = new LiteCaseClauseStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Reads start, then end, in the same order WriteData writes them; changing the order in
        /// only one of the two methods would swap or misread the expressions.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetStartExpression((LiteExpression)Read(reader, FirstSourceFile));
            SetEndExpression((LiteExpression)Read(reader, FirstSourceFile));
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _StartExpression);
            Write(writer, _EndExpression);
        }
        /// <summary>
        /// Read-only through the interface; changes go through SetStartExpression so the parent
        /// link stays set.
        /// </summary>
        public IExpression StartExpression {
            get {
                return _StartExpression;
            }
        }
        public IExpression EndExpression {
            get {
                return _EndExpression;
            }
        }
        public override LanguageElementType ElementType {
            get { return LiteLanguageElementType.CaseClause; }
        }
        public override int ImageIndex {
            get {
                return 58;
            }
        }
    }
}
