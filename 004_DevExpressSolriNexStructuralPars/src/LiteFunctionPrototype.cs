/*
 * Declares a function prototype. It keeps all the data of the function element, adds nothing to
 * the binary stream, and differs only by reporting ElementType as Prototype. Clone is overridden
 * so the copy is created as a prototype and then filled by the inherited CloneDataFrom.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [System.Serializable]
  internal class LiteFunctionPrototype : LiteFunctionElement, IMethodPrototypeElement {
    public LiteFunctionPrototype() {
    }

    public LiteFunctionPrototype(string name, LiteTypeReferenceExpression type) : base(name, type) {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteFunctionPrototype newElement = new LiteFunctionPrototype();
      newElement.CloneDataFrom(this, options);
      return newElement;
    }

    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
    }

    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.Prototype; }
    }
  }
}
