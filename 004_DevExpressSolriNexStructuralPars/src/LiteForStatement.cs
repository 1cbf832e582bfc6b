/*
 * Models a for statement as a tree node made of a condition, to and step expressions, initializer,
 * incrementor and next collections, and a list of body children, any of which may be absent. The
 * Set and Add methods store a part and attach it to this node. Accept and GetAllChildren walk only
 * the parts that are present, and ReplaceChild swaps one part in place. Clone builds an empty
 * instance and fills it through CloneDataFrom, which deep-copies each part. WriteData and ReadData
 * serialize the seven parts after the base data in one fixed order that both must keep.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteForStatement : LiteConditionalStatement, IForStatement {
        /// <summary>
        /// Every part field stays null until assigned; the public properties below return shared
        /// empty collections in place of null collection fields.
        /// </summary>
        LiteExpression _Condition;
        IElementCollection _Initializers;
        LiteExpressionCollection _Incrementors;
        LiteExpression _ToExpression;
        LiteExpression _StepExpression;
        LiteExpressionCollection _NextExpressions;
        IElementCollection _ChildrenList;
        public LiteForStatement()
            : base() {
        }
        /// <summary>
        /// Calls SetInitializers and SetIncrementors even for null arguments, so this constructor
        /// always leaves both collections created (empty if null was passed) rather than null,
        /// while a null condition stays null.
        /// </summary>
        public LiteForStatement(IElementCollection initializers, LiteExpression condition, LiteExpressionCollection incrementors)
            : base() {
            SetInitializers(initializers);
            SetCondition(condition);
            SetIncrementors(incrementors);
        }
        /// <summary>
        /// Visits only present parts, in this order: condition, initializers, incrementors, to,
        /// step, next, then body children; single expressions go straight to the visitor and
        /// collections go through VisitNodeList.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            if (_Condition != null)
                visitor.Visit(_Condition);
            if (_Initializers != null)
                LiteModelUtils.VisitNodeList(_Initializers, visitor);
            if (_Incrementors != null)
                LiteModelUtils.VisitNodeList(_Incrementors, visitor);
            if (_ToExpression != null)
                visitor.Visit(_ToExpression);
            if (_StepExpression != null)
                visitor.Visit(_StepExpression);
            if (_NextExpressions != null)
                LiteModelUtils.VisitNodeList(_NextExpressions, visitor);
            if (_ChildrenList != null)
                LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
        }
        /// <summary>
        /// Yields the same parts as Accept, but with initializers ahead of the condition, so code
        /// that depends on position cannot assume the two orders match.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_Initializers != null)
                foreach (IElement element in _Initializers)
                    yield return element;
            if (_Condition != null)
                yield return _Condition;
            if (_Incrementors != null)
                foreach (IElement element in _Incrementors)
                    yield return element;
            if (_ToExpression != null)
                yield return _ToExpression;
            if (_StepExpression != null)
                yield return _StepExpression;
            if (_NextExpressions != null)
                foreach (IElement element in _NextExpressions)
                    yield return element;
            if (_ChildrenList != null)
                foreach (IElement element in _ChildrenList)
                    yield return element;
        }
        /// <summary>
        /// Copies nothing for a null source; for a source of another type only the base data is
        /// copied.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;
            base.CloneDataFrom(source, options);
            LiteForStatement src = source as LiteForStatement;
            if (src == null)
                return;
            // Single expressions are cloned and attached through their setters, and collections
            // are deep-cloned and passed as a whole to SetParent. Parts that are null in the
            // source are skipped and keep the target's own value, which is null when called from
            // Clone.
            if (src._Condition != null)
                SetCondition(src._Condition.Clone(options) as LiteExpression);
            if (src._Initializers != null) {
                _Initializers = src._Initializers.DeepClone(options);
                SetParent(_Initializers);
            }
            if (src._Incrementors != null) {
                // The as cast yields null if DeepClone returns a collection of another type,
                // leaving the incrementors absent.
                _Incrementors = src._Incrementors.DeepClone(options) as LiteExpressionCollection;
                SetParent(_Incrementors);
            }
            if (src._ToExpression != null)
                SetToExpression(src._ToExpression.Clone(options) as LiteExpression);
            if (src._StepExpression != null)
                SetStepExpression(src._StepExpression.Clone(options) as LiteExpression);
            if (src._NextExpressions != null) {
                _NextExpressions = src._NextExpressions.DeepClone(options) as LiteExpressionCollection;
                SetParent(_NextExpressions);
            }
            if (src._ChildrenList != null) {
                _ChildrenList = src._ChildrenList.DeepClone(options);
                SetParent(_ChildrenList);
            }
        }
        /// <summary>
        /// Body statements go into the lazily created ChildrenList; a null element returns early,
        /// so it never causes the list to be created.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, ChildrenList, element);
        }
        /// <summary>
        /// Tests the parts in turn and replaces only the first match: condition, initializers,
        /// incrementors, to, step, body children, then next expressions. For single expressions the
        /// replacement is cast with as, so a newElement that is not a LiteExpression clears that
        /// part. If no part holds oldElement, nothing changes.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Condition == oldElement) {
                SetCondition(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_Initializers, oldElement)) {
                LiteElementHelper.Replace(_Initializers, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains(_Incrementors, oldElement)) {
                LiteElementHelper.Replace(_Incrementors, oldElement, newElement);
                return;
            }
            if (_ToExpression == oldElement) {
                SetToExpression(newElement as LiteExpression);
                return;
            }
            if (_StepExpression == oldElement) {
                SetStepExpression(newElement as LiteExpression);
                return;
            }
            if (LiteElementHelper.Contains(_ChildrenList, oldElement)) {
                LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains(_NextExpressions, oldElement))
                LiteElementHelper.Replace(_NextExpressions, oldElement, newElement);
        }
        /// <summary>
        /// Null clears the condition; a non-null expression is also given this statement as its
        /// parent.
        /// </summary>
        public void SetCondition(LiteExpression condition) {
            _Condition = condition;
            if (_Condition != null)
                _Condition.SetParent(this);
        }
        public void SetToExpression(LiteExpression to) {
            _ToExpression = to;
            if (_ToExpression != null)
                _ToExpression.SetParent(this);
        }
        public void SetStepExpression(LiteExpression step) {
            _StepExpression = step;
            if (_StepExpression != null)
                _StepExpression.SetParent(this);
        }
        /// <summary>
        /// A null initializer returns before InitializersList is touched, so it never creates the
        /// collection.
        /// </summary>
        public void AddInitializer(LiteElement initializer) {
            if (initializer == null)
                return;
            LiteElementHelper.AddElement(this, InitializersList, initializer);
        }
        public void AddInitializers(IElementCollection initializers) {
            if (initializers == null)
                return;
            LiteElementHelper.AddElements(this, InitializersList, initializers);
        }
        /// <summary>
        /// Clears through InitializersList, which creates the collection if needed, so
        /// SetInitializers(null) leaves an empty collection rather than null, and Initializers then
        /// returns that instance instead of the shared empty one.
        /// </summary>
        public void SetInitializers(IElementCollection initializers) {
            InitializersList.Clear();
            AddInitializers(initializers);
        }
        /// <summary>
        /// Works on the field directly, so removing never creates the collection.
        /// </summary>
        public void RemoveInitializer(LiteElement initializer) {
            LiteElementHelper.RemoveElement(_Initializers, initializer);
        }
        public void AddIncrementor(LiteExpression incrementor) {
            if (incrementor == null)
                return;
            LiteElementHelper.AddElement(this, IncrementorsList, incrementor);
        }
        public void AddIncrementors(LiteExpressionCollection incrementors) {
            if (incrementors == null)
                return;
            LiteElementHelper.AddElements(this, IncrementorsList, incrementors);
        }
        /// <summary>
        /// Same clear-then-add pattern as SetInitializers: passing null empties the incrementors
        /// and leaves a created, empty LiteExpressionCollection.
        /// </summary>
        public void SetIncrementors(LiteExpressionCollection incrementors) {
            IncrementorsList.Clear();
            AddIncrementors(incrementors);
        }
        public void RemoveIncrementor(LiteExpression incrementor) {
            LiteElementHelper.RemoveElement(_Incrementors, incrementor);
        }
        public void AddNextExpression(LiteExpression next) {
            if (next == null)
                return;
            LiteElementHelper.AddElement(this, NextExpressionsList, next);
        }
        public void AddNextExpressions(LiteExpressionCollection expressions) {
            if (expressions == null)
                return;
            LiteElementHelper.AddElements(this, NextExpressionsList, expressions);
        }
        /// <summary>
        /// Clear-then-add as well, so passing null leaves an empty but created next-expression
        /// collection.
        /// </summary>
        public void SetNextExpressions(LiteExpressionCollection expressions) {
            NextExpressionsList.Clear();
            AddNextExpressions(expressions);
        }
        public void RemoveNextExpression(LiteExpression expression) {
            LiteElementHelper.RemoveElement(_NextExpressions, expression);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            // Starts from a default instance whose part fields are all null, then CloneDataFrom
            // copies the base data and each part present on this statement.
            LiteForStatement result = new LiteForStatement();
            result.CloneDataFrom(this, options);
            return result;
        }
        /// <summary>
        /// Reads the parts in exactly the order WriteData writes them: condition, initializers,
        /// incrementors, to, step, next, body children. Reordering one side without the other
        /// misreads the stream. Single expressions go through the setters so they are attached to
        /// this node, and FirstSourceFile is passed to every read.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetCondition(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            this.ReadElements<IElementCollection>(ref _Initializers, reader, FirstSourceFile);
            this.ReadElements<LiteExpressionCollection>(ref _Incrementors, reader, FirstSourceFile);
            SetToExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            SetStepExpression(LiteElement.Read(reader, FirstSourceFile) as LiteExpression);
            this.ReadElements<LiteExpressionCollection>(ref _NextExpressions, reader, FirstSourceFile);
            this.ReadElements<IElementCollection>(ref _ChildrenList, reader, FirstSourceFile);
        }
        /// <summary>
        /// Writes the base data first, then calls Write for every part whether or not it is null,
        /// in the order ReadData expects.
        /// </summary>
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Condition);
            LiteElement.Write(writer, _Initializers);
            LiteElement.Write(writer, _Incrementors);
            LiteElement.Write(writer, _ToExpression);
            LiteElement.Write(writer, _StepExpression);
            LiteElement.Write(writer, _NextExpressions);
            LiteElement.Write(writer, _ChildrenList);
        }
        /// <summary>
        /// Creates the backing collection on first access; the Add and Set methods go through
        /// these, while the public properties read the fields without creating anything.
        /// </summary>
        IElementCollection InitializersList {
            get {
                if (_Initializers == null)
                    _Initializers = new IElementCollection();
                return _Initializers;
            }
        }
        LiteExpressionCollection IncrementorsList {
            get {
                if (_Incrementors == null)
                    _Incrementors = new LiteExpressionCollection();
                return (LiteExpressionCollection)_Incrementors;
            }
        }
        LiteExpressionCollection NextExpressionsList {
            get {
                if (_NextExpressions == null)
                    _NextExpressions = new LiteExpressionCollection();
                return (LiteExpressionCollection)_NextExpressions;
            }
        }
        IElementCollection ChildrenList {
            get {
                if (_ChildrenList == null)
                    _ChildrenList = new IElementCollection();
                return (IElementCollection)_ChildrenList;
            }
        }
        /// <summary>
        /// The setter casts with as, so assigning an expression that is not a LiteExpression clears
        /// the condition.
        /// </summary>
        public IExpression Condition {
            get { return _Condition; }
            set { SetCondition(value as LiteExpression); }
        }
        public IElementCollection Initializers {
            get { return _Initializers != null ? (IElementCollection)_Initializers : EmptyLiteElements.EmptyIElementCollection; }
            set { SetInitializers(value); }
        }
        /// <summary>
        /// A value that is not a LiteExpressionCollection becomes null in the setter, which
        /// SetIncrementors turns into an empty incrementors collection.
        /// </summary>
        public IExpressionCollection Incrementors {
            get { return _Incrementors != null ? (LiteExpressionCollection)_Incrementors : EmptyLiteElements.EmptyIExpressionCollection; }
            set { SetIncrementors(value as LiteExpressionCollection); }
        }
        public IExpression ToExpression {
            get { return _ToExpression; }
            set { SetToExpression(value as LiteExpression); }
        }
        public IExpression StepExpression {
            get { return _StepExpression; }
            set { SetStepExpression(value as LiteExpression); }
        }
        /// <summary>
        /// Same rule as Incrementors: assigning a collection of another type leaves an empty
        /// next-expression collection.
        /// </summary>
        public IExpressionCollection NextExpressions {
            get { return _NextExpressions != null ? (LiteExpressionCollection)_NextExpressions : EmptyLiteElements.EmptyIExpressionCollection; }
            set { SetNextExpressions(value as LiteExpressionCollection); }
        }
        /// <summary>
        /// Exposes the body children added by AddChild, or the shared empty collection when none
        /// were ever added.
        /// </summary>
        public override IElementCollection CodeChildren {
            get { return _ChildrenList != null ? (IElementCollection)_ChildrenList : EmptyLiteElements.EmptyIElementCollection; }
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.ForStatement; } }
        public override int ImageIndex { get { return 24; } }
    }
}
