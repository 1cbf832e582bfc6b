/*
 * Models literal leaf nodes: an abstract base for primitive values and three fixed literals for
 * true, false and null. The base has no children, so visiting, child enumeration and child
 * replacement do nothing. Its Is...Literal checks are derived from the PrimitiveType that each
 * subclass reports. Each concrete class returns a constant Value and ignores assignments to it,
 * and its WriteData and ReadData store only base data, because the class itself implies the
 * literal.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LitePrimitiveExpressionBase : LiteExpression, IPrimitiveExpression {
        /// <summary>
        /// Subclasses decide whether the setter does anything; the three below ignore it.
        /// </summary>
        public abstract object Value {
            get;
            set;
        }
        public abstract PrimitiveType PrimitiveType { get; }
        /// <summary>
        /// Leaf node: there is nothing to visit, enumerate or replace.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {}
        protected override IEnumerable<IElement> GetAllChildren() {
            yield break;
        }
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {}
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
        #region IPrimitiveExpression Members
        public override LanguageElementType ElementType { get { return LanguageElementType.PrimitiveExpression; } }
        public override int ImageIndex { get { return 97; } }
        /// <summary>
        /// Example: LiteTruePrimitiveExpression reports Boolean, so IsBooleanLiteral is true and
        /// the string, char and null checks are false. LiteNullPrimitiveExpression reports Null, so
        /// only IsNullLiteral is true.
        /// </summary>
        public bool IsBooleanLiteral { get { return PrimitiveType == PrimitiveType.Boolean; } }
        public bool IsStringLiteral { get { return PrimitiveType == PrimitiveType.String; } }
        public bool IsCharLiteral { get { return PrimitiveType == PrimitiveType.Char; } }
        public bool IsNullLiteral { get { return PrimitiveType == PrimitiveType.Null; } }
        /// <summary>
        /// Always false here and the setter discards the value; a subclass must override both to
        /// track verbatim strings.
        /// </summary>
        public virtual bool IsVerbatimString { get { return false; } set { } }
        #endregion
    }

    [Serializable]
    class LiteTruePrimitiveExpression : LitePrimitiveExpressionBase {
        public LiteTruePrimitiveExpression() {}
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteTruePrimitiveExpression result = new LiteTruePrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }
        #region IPrimitiveExpression Members
        /// <summary>
        /// Reading always gives a boxed true, and assigning has no effect.
        /// </summary>
        public override object Value { get { return true; } set { } }
        public override PrimitiveType PrimitiveType { get { return PrimitiveType.Boolean; } }
        #endregion
    }
    [Serializable]
    class LiteFalsePrimitiveExpression : LitePrimitiveExpressionBase {
        public LiteFalsePrimitiveExpression() {}
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteFalsePrimitiveExpression result = new LiteFalsePrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }
        #region IPrimitiveExpression Members
        /// <summary>
        /// Reading always gives a boxed false, and assigning has no effect.
        /// </summary>
        public override object Value { get { return false; } set { } }
        public override PrimitiveType PrimitiveType { get { return PrimitiveType.Boolean; } }
        #endregion
    }
    /// <summary>
    /// Relies on the implicit default constructor, unlike its two siblings.
    /// </summary>
    [Serializable]
    class LiteNullPrimitiveExpression : LitePrimitiveExpressionBase {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteNullPrimitiveExpression result = new LiteNullPrimitiveExpression();
            result.CloneDataFrom(this, options);
            return result;
        }
        public override void WriteData(System.IO.BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(System.IO.BinaryReader reader) {
            base.ReadData(reader);
        }
        #region IPrimitiveExpression Members
        /// <summary>
        /// Value is null and PrimitiveType is Null, so IsNullLiteral is the only literal check that
        /// is true.
        /// </summary>
        public override object Value { get { return null; } set { } }
        public override PrimitiveType PrimitiveType { get { return PrimitiveType.Null; } }
        #endregion
    }
}
