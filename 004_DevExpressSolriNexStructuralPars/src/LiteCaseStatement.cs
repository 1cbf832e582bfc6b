/*
 * Represents a case statement node that owns an optional expression, an optional list of case
 * clauses, a default flag and a body of child elements. Single children are stored through setters
 * that make this node their parent. Body elements are added by AddChild into a collection that is
 * created only on the first add. Visiting, enumeration, cloning and serialization walk the parts
 * in the order expression, clauses, body. Until something is added, CodeChildren returns a shared
 * empty collection, so reading the body never allocates.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    internal class LiteCaseStatement : LiteStatement, ICaseStatement {
        bool _IsDefault;
        LiteExpression _Expression;
        LiteCaseClausesList _CaseClausesList;
        /// <summary>
        /// Null until AddChild, CloneDataFrom or ReadData fills it.
        /// </summary>
        IElementCollection _ChildrenList;
        public LiteCaseStatement() { }
        public LiteCaseStatement(LiteExpression expression) {
            SetExpression(expression);
        }
        public LiteCaseStatement(LiteCaseClausesList clausesList) {
            SetCaseClauses(clausesList);
        }
        /// <summary>
        /// Visits the clause list as one element, while GetAllChildren yields the clauses inside it
        /// one by one.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_Expression != null)
                visitor.Visit(_Expression);
            if (_CaseClausesList != null)
                visitor.Visit(_CaseClausesList);
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Expression != null)
                yield return _Expression;
            // Flattens the clause list. A statement with two clauses and one body element yields
            // the expression, clause, clause, body element, and never the list object itself.
            if (_CaseClausesList != null && _CaseClausesList.Clauses != null) {
                foreach (IElement child in _CaseClausesList.Clauses) {
                    yield return child;
                }
            }
            if (_ChildrenList != null) {
                foreach (IElement child in _ChildrenList) {
                    yield return child;
                }
            }
        }
        /// <summary>
        /// Copies the default flag as a value and each part as a separate clone; a source that is
        /// not a LiteCaseStatement contributes only base data.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteCaseStatement r = source as LiteCaseStatement;
            if (r == null)
                return;
            _IsDefault = r._IsDefault;
            if (r._Expression != null)
                SetExpression(r._Expression.Clone(options) as LiteExpression);
            if (r._CaseClausesList != null)
                SetCaseClauses(r._CaseClausesList.Clone(options) as LiteCaseClausesList);
            if (r._ChildrenList != null) {
                // Deep clones the body so the copy shares no elements with the source, then passes
                // the new collection to SetParent.
                _ChildrenList = r._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }
        /// <summary>
        /// Null elements are dropped. Otherwise the ChildrenList getter creates the body on demand
        /// before LiteElementHelper.AddElement adds to it.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// A match on the expression does not return, unlike the clause-list check, so the later
        /// checks still run against the same oldElement.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Expression == oldElement)
                SetExpression(newElement as LiteExpression);
            if (_CaseClausesList == oldElement) {
                SetCaseClauses(newElement as LiteCaseClausesList);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement))
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
        }
        public void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression != null)
                _Expression.SetParent(this);
        }
        public void SetCaseClauses(LiteCaseClausesList clausesList) {
            _CaseClausesList = clausesList;
            if (_CaseClausesList != null)
                _CaseClausesList.SetParent(this);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCaseStatement result = new LiteCaseStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Reads the flag, expression, clause list and body in exactly the order WriteData writes
        /// them, so the two methods must change together.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            _IsDefault = reader.ReadBoolean();
            SetExpression((LiteExpression)Read(reader, FirstSourceFile));
            SetCaseClauses((LiteCaseClausesList)Read(reader, FirstSourceFile));
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            writer.Write(_IsDefault);
            Write(writer, _Expression);
            Write(writer, _CaseClausesList);
            Write(writer, _ChildrenList);
        }
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        public IExpression Expression {
            get {
                return _Expression;
            }
        }
        public ICaseClausesList CaseClauses {
            get {
                return _CaseClausesList;
            }
        }
        public override IElementCollection CodeChildren {
            get {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public override LanguageElementType ElementType {
            get { return LiteLanguageElementType.Case; }
        }
        public override int ImageIndex {
            get {
                return 3;
            }
        }
        /// <summary>
        /// This flag is the only part that can be set directly; it is serialized and cloned along
        /// with the child parts.
        /// </summary>
        public bool IsDefault {
            get {
                return _IsDefault;
            }
            set {
                _IsDefault = value;
            }
        }
    }
}
