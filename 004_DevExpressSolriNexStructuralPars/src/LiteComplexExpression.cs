/*
 * Holds an ordered list of child expressions as one expression node. The constructor creates the
 * list. AddExpression fills it by handing each element to LiteElementHelper.AddElement with this
 * node as owner, and the Expressions property exposes it as IExpressionCollection. Visiting, child
 * enumeration, cloning, replacement and binary serialization all walk the same _Expressions
 * collection, so they see the children in the same order. Resolve yields null for this node.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteComplexExpression : LiteExpression, IComplexExpression {
        LiteExpressionCollection _Expressions;

        public LiteComplexExpression() {
            _Expressions = new LiteExpressionCollection();
        }
        protected override void Accept(IElementVisitor visitor) {
            if(_Expressions != null)
                LiteModelUtils.VisitNodeList(_Expressions, visitor);
        }
        protected override IEnumerable<IElement> GetAllChildren() {
            if(_Expressions != null)
                foreach (IElement child in _Expressions)
                    yield return child;
        }
        /// <summary>
        /// Copies base state first, then deep-clones the source list and reparents the clones to
        /// this node. A source of another type keeps only base state, and a null source list leaves
        /// the list made by the constructor in place.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if(source == null)
                return;
            base.CloneDataFrom(source, options);
            if(!(source is LiteComplexExpression))
                return;
            LiteComplexExpression complexExpression = (LiteComplexExpression)source;
            if(complexExpression._Expressions != null) {
                _Expressions = complexExpression._Expressions.DeepClone(options) as LiteExpressionCollection;
                SetParent(_Expressions);
            }
        }
        public void AddExpression(LiteExpression expression) {
            // A null expression is ignored rather than added.
            if(expression == null)
                return;
            LiteElementHelper.AddElement(this, _Expressions, expression);
        }
        /// <summary>
        /// An oldElement that is not in the list is ignored and no error is raised.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if(LiteElementHelper.Contains(_Expressions, oldElement))
                LiteElementHelper.Replace(_Expressions, oldElement, newElement);
        }        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteComplexExpression ret = new LiteComplexExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            return null;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            Write(writer, _Expressions);
        }
        /// <summary>
        /// Reads in the same order WriteData writes, base fields first and then the list. The list
        /// is passed by ref so ReadElements can fill or assign the field.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            ReadElements(ref _Expressions, reader, FirstSourceFile);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.ComplexExpression; } }
        public override int ImageIndex { get { return (int)LanguageElementImage.Expression; } }
        public IExpressionCollection Expressions { get { return _Expressions; } }
    }
}
