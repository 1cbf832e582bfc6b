/*
 * Defines lightweight syntax-tree nodes for abort, throw, return, option and try statements that
 * all follow the same element contract. Accept hands child nodes to a visitor, GetAllChildren
 * enumerates them, ReplaceChild swaps one in place, and Clone builds a fresh instance of the same
 * type and fills it through CloneDataFrom. Binary persistence is layered: each ReadData and
 * WriteData first calls the base class and then handles its own fields, in the same order on both
 * sides. Child expressions are attached through setters that also make the owning statement their
 * parent.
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
    /// <summary>
    /// A statement with no child nodes, so visiting, enumerating and replacing children are all
    /// no-ops; LiteThrowStatement builds on it and inherits its ImageIndex.
    /// </summary>
    [Serializable]
    class LiteAbortStatement : LiteFlowBreakStatement, IAbortStatement {
        protected override void Accept(IElementVisitor visitor) {
           // Nothing
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // LiteAbortStatement has no child elements
        }

        /// <summary>
        /// Creates an empty instance of the same concrete type and lets CloneDataFrom copy the
        /// base-class state; each subclass overrides Clone so that its copy is not reduced to a
        /// plain LiteAbortStatement.
        /// </summary>
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteAbortStatement clonedElement = new LiteAbortStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        /// <summary>
        /// Only base-class data is stored, and any field added here must be read and written in
        /// matching order in WriteData.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }

        public override LanguageElementType ElementType {
            get { return LanguageElementType.Abort; }
        }
        public override int ImageIndex {
            get { return 79; }
        }
    }
    /// <summary>
    /// A throw statement with one optional expression; it reuses the abort base but reports
    /// ElementType Throw.
    /// </summary>
    [Serializable]
    class LiteThrowStatement : LiteAbortStatement, IThrowStatement {
        LiteExpression _Expression;
        public LiteThrowStatement() {
        }
        public LiteThrowStatement(LiteExpression expression) {
            SetExpression(expression);
        }
        /// <summary>
        /// Null is allowed and leaves the statement without an expression; a non-null expression
        /// gets this statement as its parent, which is why constructing, cloning, reading and
        /// replacing all assign the field through this method.
        /// </summary>
        protected void SetExpression(LiteExpression expression) {
            _Expression = expression;
            if (_Expression == null)
                return;
            _Expression.SetParent(this);
        }

        /// <summary>
        /// A null source returns before the base copy; the base copy runs for any source, but the
        /// expression is copied only when the source is also a throw statement, and it is cloned so
        /// the copy and the source each own a separate child.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteThrowStatement))
                return;

            LiteThrowStatement aSource = (LiteThrowStatement)source;
            // If the cloned element is not a LiteExpression, the as-cast yields null and the copy
            // ends up without an expression.
            if (aSource._Expression != null)
                SetExpression(aSource._Expression.Clone(options) as LiteExpression);
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_Expression != null)
                visitor.Visit(_Expression);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Expression != null)
                yield return _Expression;
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteThrowStatement clonedElement = new LiteThrowStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        /// <summary>
        /// Reads the expression right after the base data, in the order WriteData uses, passing
        /// FirstSourceFile to the reader; an element of another type becomes null through the cast.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Expression);
        }
        /// <summary>
        /// Matches by reference, so only the current expression object can be replaced, and a
        /// replacement that is not a LiteExpression clears it.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Expression == oldElement)
                SetExpression(newElement as LiteExpression);
        }
        public IExpression Expression {
            get { return _Expression; }
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.Throw; }
        }
    }
    /// <summary>
    /// Common base for return statements: subclasses supply Expression, while the element type and
    /// image index are shared.
    /// </summary>
    [Serializable]
    abstract class LiteReturnStatementBase : LiteFlowBreakStatement , IReturnStatement{
        public abstract IExpression Expression { get; }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.Return; }
        }

        public override int ImageIndex {
            get { return 81; }
        }
    }
    /// <summary>
    /// A return without a value: it has no children and Expression is always null.
    /// </summary>
    [Serializable]
    class LiteEmptyReturnStatement : LiteReturnStatementBase {
        protected override void Accept(IElementVisitor visitor) {
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // LiteEmptyReturnStatement has no child elements
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteEmptyReturnStatement clonedElement = new LiteEmptyReturnStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override IExpression Expression {
            get { return null; }
        }
    }
    /// <summary>
    /// An option statement holding two enum settings and no child nodes; a parameterless instance
    /// starts with OptionType.CompareText and the default OptionState.
    /// </summary>
    [Serializable]
    class LiteOptionStatement : LiteStatement {
        OptionState _State;
        OptionType _Type = OptionType.CompareText;

        public LiteOptionStatement() {
        }
        public LiteOptionStatement(OptionState state, OptionType type) {
            _State = state;
            _Type = type;
        }
        /// <summary>
        /// Both settings are copied only when the source is another option statement; otherwise the
        /// clone keeps its defaults.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteOptionStatement))
                return;

            LiteOptionStatement aSource = (LiteOptionStatement)source;
            _State = aSource._State;
            _Type = aSource._Type;
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            // Each setting is stored as one byte, so an enum value only round-trips when it fits
            // in 0 to 255; the order State then Type must match WriteData.
            _State = (OptionState)reader.ReadByte();
            _Type = (OptionType)reader.ReadByte();
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            writer.Write((byte)_State);
            writer.Write((byte)_Type);
        }

        protected override void Accept(IElementVisitor visitor) {
            // Nothing
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
        }

        public override LiteElement Clone(ElementCloneOptions options) {
            LiteOptionStatement clonedElement = new LiteOptionStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.Option; }
        }
        public override int ImageIndex {
            get { return 86; }
        }
        public OptionState State {
            get { return _State; }
            set { _State = value; }
        }
        public OptionType Type {
            get { return _Type; }
            set { _Type = value; }
        }
    }
    /// <summary>
    /// A try statement whose parts are kept in one flat child collection in insertion order; the
    /// collection is created only when first needed.
    /// </summary>
    [Serializable]
    class LiteTryStatement : LiteStatement, ITryStatement {
        IElementCollection _ChildrenList;

        public LiteTryStatement() {
        }
        protected override void Accept(IElementVisitor visitor) {
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_ChildrenList != null)
                foreach(IElement childElement in _ChildrenList)
                    yield return childElement;
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            if (!(source is LiteTryStatement))
                return;

            LiteTryStatement aSource = (LiteTryStatement)source;
            if (aSource._ChildrenList != null) {
                // The collection is deep-cloned so the copy owns new child nodes, and SetParent
                // then attaches them to the copy rather than the source.
                _ChildrenList = aSource._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }

        /// <summary>
        /// Goes through ChildrenList so the collection is created on the first add; null elements
        /// are ignored.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// Does nothing when oldElement is not in the collection.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains(_ChildrenList, oldElement)) {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteTryStatement clonedElement = new LiteTryStatement();
            clonedElement.CloneDataFrom(this, options);
            return clonedElement;
        }
        /// <summary>
        /// ReadElements receives the field by reference so it can assign the collection directly.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements(ref _ChildrenList, reader, FirstSourceFile);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            // When no collection exists, the cast passes null to Write.
            LiteElement.Write(writer, _ChildrenList as ISerializableCollection);
        }

        /// <summary>
        /// Creates the collection on demand for AddChild; CodeChildren reads without allocating.
        /// </summary>
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return _ChildrenList;
            }
        }
        /// <summary>
        /// Returns a shared empty collection rather than null when nothing was added, and does not
        /// create _ChildrenList.
        /// </summary>
        public override IElementCollection CodeChildren {
            get {
                if (_ChildrenList == null)
                    return EmptyLiteElements.EmptyIElementCollection;
                return _ChildrenList;
            }
        }
        public override LanguageElementType ElementType {
            get { return LanguageElementType.Try; }
        }
        public override int ImageIndex {
            get { return 52; }
        }
    }
}
