/*
 * A constant field element that keeps the name, type and initializer expression of an initialized
 * field and changes only what it reports: IsConst is true and the element type is Constant. Clone
 * creates an empty instance and fills it through the inherited CloneDataFrom.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    class LiteConstFieldElement : LiteInitializedFieldElement, IConstElement {
        public LiteConstFieldElement() {
        }
        public LiteConstFieldElement(string name, LiteTypeReferenceExpression type, LiteExpression expression)
            : base(name, type, expression) {
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteConstFieldElement field = new LiteConstFieldElement();
            field.CloneDataFrom(this, options);
            return field;
        }
        #region ISerializable members
        /// <summary>
        /// Reads and writes exactly the base data, so a constant and an initialized field share one
        /// byte layout.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
        }
        #endregion
        public override bool IsConst {
            get {
                return true;
            }
        }
        public override LanguageElementType ElementType {
            get {
                return LanguageElementType.Constant;
            }
        }
    }
}
