/*
 * Models an interface declaration in the metadata element tree. It keeps no fields of its own:
 * WriteData and ReadData only call the base, and Clone makes an empty instance and copies into it
 * through the inherited CloneDataFrom.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataInterfaceElement : LiteMetaDataTypeElement, IInterfaceElement {
    public LiteMetaDataInterfaceElement() { }
    public LiteMetaDataInterfaceElement(string name)
    : base(name) {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataInterfaceElement result = new LiteMetaDataInterfaceElement();
      result.CloneDataFrom(this, options);
      return result;
    }

    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
    }

    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.InterfaceDeclaration; }
    }
    public override int ImageIndex {
      get { return 27; }
    }

  }
}
