/*
 * Two reference-expression nodes for qualified aliases, both built on
 * LiteElementReferenceExpression, which receives the name and the modified flag. They differ only
 * in IsGlobal. The plain form takes a name from the caller and reports false. The global form
 * always passes an empty name and reports true. Neither adds serialized fields, and each Clone
 * creates its own concrete type, so a clone keeps the IsGlobal answer of its source.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteQualifiedAliasExpression : LiteElementReferenceExpression, IQualifiedAliasExpression, IGenericExpression, IWithSource {
        public LiteQualifiedAliasExpression() : base() { }
        /// <summary>
        /// Defaults to an unmodified alias.
        /// </summary>
        public LiteQualifiedAliasExpression(string name) : this(name, false) { }
        public LiteQualifiedAliasExpression(string name, bool isModified) : base(name, isModified) { }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteQualifiedAliasExpression ret = new LiteQualifiedAliasExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override LanguageElementType ElementType { get { return LanguageElementType.QualifiedAliasExpression; } }
        public virtual bool IsGlobal { get { return false; } }
    }

    [Serializable]
    class LiteGlobalQualifiedAliasExpression : LiteQualifiedAliasExpression {
        public LiteGlobalQualifiedAliasExpression() : this(false) { }
        public LiteGlobalQualifiedAliasExpression(bool isModified) : base(string.Empty, isModified) { }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteGlobalQualifiedAliasExpression ret = new LiteGlobalQualifiedAliasExpression();
            ret.CloneDataFrom(this, options);
            return ret;
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override bool IsGlobal { get { return true; } }
    }
}
