/*
 * Shared base for metadata primitive literals. It has no children, so visiting and child
 * replacement do nothing, resolution goes straight to the resolver, and the literal-kind flags
 * come from the PrimitiveType that each subclass supplies. Two subclasses represent the boolean
 * constants true and false without storing any value. Their class alone carries the value, since
 * their serialized data is only the base data and Read recreates the right class from the type
 * byte.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteMetaDataPrimitiveExpressionBase : LiteMetaDataExpression, IPrimitiveExpression {
        protected override void Accept(IElementVisitor visitor) { }

        /// <summary>
        /// An empty iterator, so callers enumerating children get no elements rather than null.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) { }

        public override IElement Resolve(ISourceTreeResolver resolver) {
            if (resolver == null)
                return null;
            return resolver.Resolve(this);
        }

        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }

        public override void Write(BinaryWriter writer) {
            base.Write(writer);
        }

        public override int ImageIndex {
            get { return 97; }
        }

        public override LanguageElementType ElementType {
            get {
                return LanguageElementType.PrimitiveExpression;
            }
        }

        public abstract object Value { get; }

        public abstract PrimitiveType PrimitiveType { get; }

        /// <summary>
        /// Also true for the stored-value literal class when its PrimitiveType is Bool, not only
        /// for the true and false subclasses.
        /// </summary>
        public bool IsBooleanLiteral {
            get { return PrimitiveType == PrimitiveType.Bool; }
        }

        public bool IsStringLiteral {
            get { return PrimitiveType == PrimitiveType.String; }
        }

        public bool IsCharLiteral {
            get { return PrimitiveType == PrimitiveType.Char; }
        }

        public bool IsNullLiteral {
            get { return PrimitiveType == PrimitiveType.Null; }
        }

        public bool IsVerbatimString {
            get { return false; }
        }
    }

    [Serializable]
    class LiteMetaDataTruePrimitiveExpression : LiteMetaDataPrimitiveExpressionBase {
        public LiteMetaDataTruePrimitiveExpression() { }

        #region Clone
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteMetaDataTruePrimitiveExpression result = new LiteMetaDataTruePrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        #endregion

        #region Serialization routines
        /// <summary>
        /// Writes only the base data: no value follows, so a reader must recognise this element by
        /// its type byte alone.
        /// </summary>
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        #endregion

        /// <summary>
        /// Returns a newly boxed true on each call.
        /// </summary>
        public override object Value { get { return true; } }

        public override PrimitiveType PrimitiveType {
            get { return PrimitiveType.Bool; }
        }
    }

    [Serializable]
    class LiteMetaDataFalsePrimitiveExpression : LiteMetaDataPrimitiveExpressionBase {
        public LiteMetaDataFalsePrimitiveExpression() { }

        #region Clone
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteMetaDataFalsePrimitiveExpression result = new LiteMetaDataFalsePrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        #endregion

        #region Serialization routines
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        #endregion

        public override object Value { get { return false; } }

        public override PrimitiveType PrimitiveType {
            get { return PrimitiveType.Bool; }
        }
    }
}
