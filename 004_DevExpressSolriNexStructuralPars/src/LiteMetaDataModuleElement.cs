/*
 * Models a module in the metadata element tree, and ElementType reports it as
 * LanguageElementType.Package. It stores nothing beyond the base type, so serialization only calls
 * the base, and Clone copies into a new blank instance through CloneDataFrom.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataModuleElement : LiteMetaDataTypeElement, IModuleElement {
    public LiteMetaDataModuleElement() { }
    public LiteMetaDataModuleElement(string name)
    : base(name) {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataModuleElement result = new LiteMetaDataModuleElement();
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
      get { return LanguageElementType.Package; }
    }
    public override int ImageIndex {
      get { return 145; }
    }
  }
}
