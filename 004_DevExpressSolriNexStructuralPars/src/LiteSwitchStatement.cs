/*
 * Models a switch statement as a selector expression plus a list of case statements. The
 * expression is attached through SetExpression, which makes the switch its parent. The case list
 * is allocated the first time a case is added or the list is replaced. Visiting, enumeration and
 * serialization all handle the expression first and the cases second, and ReadData must keep the
 * same order as WriteData.
 */
using System;
using System.IO;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.Diagnostics.Core;
using System.Windows.Forms;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteSwitchStatement : LiteStatement, ISwitchStatement {
        LiteExpression _Expression;
        LiteCaseStatementCollection _CaseStatementList;

        public LiteSwitchStatement() {
        }
        public LiteSwitchStatement(LiteExpression expression) {
            SetExpression(expression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_Expression != null)
                visitor.Visit(_Expression);

            if (_CaseStatementList != null)
                LiteModelUtils.VisitNodeList(_CaseStatementList, visitor);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Expression != null)
                yield return _Expression;
            if (_CaseStatementList != null)
                foreach(IElement childElement in _CaseStatementList)
                    yield return childElement;
        }
        /// <summary>
        /// The case list is deep-cloned, cast back to LiteCaseStatementCollection and reparented to
        /// the copy; the expression is cloned separately through SetExpression.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteSwitchStatement))
                return;

            LiteSwitchStatement aSource = (LiteSwitchStatement)source;
            if (aSource._Expression != null)
                SetExpression(aSource._Expression.Clone(options) as LiteExpression);

            if (aSource._CaseStatementList != null) {
                _CaseStatementList = aSource._CaseStatementList.DeepClone(options) as LiteCaseStatementCollection;
                SetParent(_CaseStatementList);
            }
        }

        /// <summary>
        /// Tries the expression first, then the case list by containment; nothing changes when
        /// oldElement is neither.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Expression == oldElement) {
                SetExpression(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_CaseStatementList, oldElement)) {
                LiteElementHelper.Replace(_CaseStatementList, oldElement, newElement);
            }
        }

        public void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression != null)
                _Expression.SetParent(this);
        }
        /// <summary>
        /// Null cases are ignored; going through CaseStatementList creates the collection if
        /// needed.
        /// </summary>
        public void AddCaseStatement(LiteCaseStatement st) {
            if (st == null)
                return;
            LiteElementHelper.AddElement(this, CaseStatementList, st);
        }
        public void AddCaseStatements(LiteCaseStatementCollection cases) {
            if (cases == null)
                return;
            LiteElementHelper.AddElements(this, CaseStatementList, cases);
        }
        /// <summary>
        /// Clears the existing cases before adding the new ones; passing null leaves an empty but
        /// allocated list, because AddCaseStatements ignores null.
        /// </summary>
        public void SetCaseStatements(LiteCaseStatementCollection cases) {
            CaseStatementList.Clear();
            AddCaseStatements(cases);
        }
        public void RemoveCaseStatement(LiteCaseStatement st) {
            LiteElementHelper.RemoveElement(_CaseStatementList, st);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteSwitchStatement clonedElement = new LiteSwitchStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        /// <summary>
        /// Reads the expression and then the cases, in the same order WriteData writes them.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            ReadElements(ref _CaseStatementList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
            LiteElement.Write(writer, _CaseStatementList as ISerializableCollection);
        }
        /// <summary>
        /// Allocating accessor used by the mutators; reads go through CaseStatements, which returns
        /// a shared empty collection when no list exists.
        /// </summary>
        LiteCaseStatementCollection CaseStatementList {
            get {
                if (_CaseStatementList == null)
                    _CaseStatementList = new LiteCaseStatementCollection();
                return _CaseStatementList;
            }
        }
        public IExpression Expression {
            get { return _Expression; }
        }
        /// <summary>
        /// The setter accepts only a LiteCaseStatementCollection; any other collection type becomes
        /// null through the cast, so the existing cases are cleared and none are added.
        /// </summary>
        public ICaseStatementCollection CaseStatements {
            get { 
                if (_CaseStatementList == null)
                    return EmptyLiteElements.EmptyICaseStatementCollection;
                return _CaseStatementList; 
            }
            set { SetCaseStatements(value as LiteCaseStatementCollection); }
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.Switch; }
        }
        public override int ImageIndex {
            get { return 50; }
        }
    }
}
