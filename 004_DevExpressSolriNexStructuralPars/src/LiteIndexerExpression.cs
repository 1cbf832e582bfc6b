/*
 * Represents an indexed access: a source expression plus an ordered list of argument expressions.
 * The private ArgumentsList property creates the list lazily on first add or write. The public
 * Arguments property returns EmptyLiteElements.EmptyIExpressionCollection while no list exists, so
 * reading it does not allocate. SetSource and the helper calls keep both kinds of child parented
 * to this node, and visitors and child enumeration see the source before the arguments. Resolve
 * passes the node to the resolver's IIndexerExpression overload.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteIndexerExpression : LiteExpression, IIndexerExpression, IWithSource {
        LiteExpression _Source;
        /// <summary>
        /// May stay null until an argument is added or data is written or read, so code that reads
        /// it must check for null first.
        /// </summary>
        LiteExpressionCollection _ArgumentsList;

        public LiteIndexerExpression() { }

        public LiteIndexerExpression(LiteExpression source) {
            SetSource(source);
        }
        protected override void Accept(IElementVisitor visitor) {
            if(_Source != null)
                visitor.Visit(_Source);
            if(_ArgumentsList != null)
                LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_Source != null)
                yield return _Source;
            if(_ArgumentsList != null)
                foreach (IElement child in _ArgumentsList)
                    yield return child;
        }
        protected void SetSource(LiteExpression source) {
            _Source = source;
            if(_Source == null)
                return;
            _Source.SetParent(this);
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if(source == null)
                return;
            base.CloneDataFrom(source, options);
            if(!(source is LiteIndexerExpression))
                return;
            LiteIndexerExpression indexerExpression = (LiteIndexerExpression)source;
            // The source and the arguments are cloned independently. A null source list leaves the
            // copy's list null, so Arguments reports the empty collection.
            if(indexerExpression._Source != null)
                SetSource(indexerExpression._Source.Clone(options) as LiteExpression);
            if(indexerExpression._ArgumentsList != null) {
                _ArgumentsList = indexerExpression._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
                SetParent(_ArgumentsList);
            }
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            // The source is checked first, by identity, and the argument list is searched only
            // after that check fails. An element that is the source is therefore never replaced
            // inside the list.
            if(_Source == oldElement)
                SetSource(newElement as LiteExpression);
            else if(LiteElementHelper.Contains(_ArgumentsList, oldElement))
                LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
        }
        public void AddArgument(LiteExpression argument) {
            // Null arguments are ignored. Going through ArgumentsList creates the list on first
            // use.
            if(argument == null) 
                return;
            LiteElementHelper.AddElement(this, ArgumentsList, argument);
        }
        public void RemoveArgument(LiteExpression argument) {
            // Uses the raw field, so removing before any argument exists hands LiteElementHelper a
            // null list rather than creating one.
            LiteElementHelper.RemoveElement(_ArgumentsList, argument);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteIndexerExpression ret = new LiteIndexerExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if(resolver == null)
                return null;
            return resolver.Resolve((IIndexerExpression)this);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _Source);
            // Writing through ArgumentsList creates an empty list when none exists. A node with no
            // arguments therefore still writes a collection, and ReadData finds the same layout:
            // base data, source, arguments.
            Write(writer, ArgumentsList);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            SetSource((LiteExpression)Read(reader, FirstSourceFile));
            ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
        }
        LiteExpressionCollection ArgumentsList {
            get {
                if(_ArgumentsList == null)
                    _ArgumentsList = new LiteExpressionCollection();
                return _ArgumentsList;
            }
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.IndexerExpression; } }
        public override int ImageIndex { get { return (int)LanguageElementImage.Element; } }
        public IExpressionCollection Arguments { get { return _ArgumentsList == null ? EmptyLiteElements.EmptyIExpressionCollection : _ArgumentsList; } }
        public IExpression Source { get { return _Source; } }
    }
}
