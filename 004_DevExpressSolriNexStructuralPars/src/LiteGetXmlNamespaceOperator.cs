/*
 * Represents a GetXmlNamespace operator node as a method call expression. Its children, cloning
 * and serialized data all come from LiteMethodCallExpression. It adds only three things: a Clone
 * that creates this type, resolver dispatch on this type, and its own element type. WriteData and
 * ReadData just defer to the base, so no extra data is stored.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteGetXmlNamespaceOperator : LiteMethodCallExpression, IGetXmlNamespaceOperator {
        public LiteGetXmlNamespaceOperator() { }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteGetXmlNamespaceOperator result = new LiteGetXmlNamespaceOperator();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }
        #region IGetXmlNamespaceOperator Members
        public override LanguageElementType ElementType { get { return LanguageElementType.GetXmlNamespaceOperator; } }
        #endregion
    }
}
