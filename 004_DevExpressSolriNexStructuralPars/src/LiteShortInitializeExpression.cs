/*
 * Models an expression whose only content is an optional list of argument expressions. The list
 * field stays null until needed: AddArgument creates it through the lazy ArgumentsList property,
 * ReadData fills it through ReadElements, and CloneDataFrom deep-clones the source's list. Readers
 * such as Accept, GetAllChildren and Arguments treat a null list as no arguments. WriteData and
 * ReadData handle the list after the base data, in matching order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteShortInitializeExpression : LiteExpression, IShortInitializeExpression {
        /// <summary>
        /// Null means no argument was ever added, read or cloned; Arguments then hands out a shared
        /// empty collection instead of allocating one.
        /// </summary>
        LiteExpressionCollection
            _ArgumentsList;
        public LiteShortInitializeExpression() { }
        protected override void Accept(IElementVisitor visitor) {
            if (_ArgumentsList != null)
                LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if (_ArgumentsList != null) {
                foreach (IElement argument in _ArgumentsList)
                    yield return argument;
            }
        }
        /// <summary>
        /// Only a LiteShortInitializeExpression source contributes a list. Here the local named
        /// target holds that source. A null list on the source leaves this node's list as it was.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteShortInitializeExpression))
                return;
            LiteShortInitializeExpression target = (LiteShortInitializeExpression)source;
            if (target._ArgumentsList != null) {
                this._ArgumentsList = target._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
                SetParent(_ArgumentsList);
            }
        }
        /// <summary>
        /// Returns null for any resolver, null or not, so this node never resolves through the
        /// resolver.
        /// </summary>
        public override IElement Resolve(ISourceTreeResolver resolver) {
            return null;
        }
        /// <summary>
        /// Acts only when oldElement is found in the argument list; otherwise nothing changes.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (LiteElementHelper.Contains(_ArgumentsList, oldElement))
                LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
        }
        /// <summary>
        /// Null arguments are ignored. The first real argument makes ArgumentsList allocate the
        /// collection.
        /// </summary>
        public void AddArgument(LiteExpression argument) {
            if (argument == null)
                return;
            LiteElementHelper.AddElement(this, ArgumentsList, argument);
        }
        public void RemoveArgument(LiteExpression argument) {
            LiteElementHelper.RemoveElement(_ArgumentsList, argument);
        }
        /// <summary>
        /// Creates this exact type, then copies data and a deep clone of the argument list into it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteShortInitializeExpression result = new LiteShortInitializeExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _ArgumentsList);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
            ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
        }
        #region IShortInitializeExpression Members
        /// <summary>
        /// Private, so only this class triggers the allocation, and it does so only when adding.
        /// </summary>
        LiteExpressionCollection ArgumentsList {
            get {
                if (_ArgumentsList == null)
                    _ArgumentsList = new LiteExpressionCollection();
                return _ArgumentsList;
            }
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.ShortInitializeExpression; } }
        public override int ImageIndex { get { return 18; } }
        #endregion
        #region ISupportsGenericExpression Members
        public bool IsGeneric { get { return false; } }
        #endregion
        #region IWithArguments Members
        /// <summary>
        /// Reading doesn't allocate: with no list it returns the shared empty collection, and Args
        /// returns the same value.
        /// </summary>
        public IExpressionCollection Arguments { get { if (_ArgumentsList == null) return EmptyLiteElements.EmptyIExpressionCollection; return _ArgumentsList; } }
        IExpressionCollection IWithArguments.Args { get { return this.Arguments; } }
        #endregion
    }
}
