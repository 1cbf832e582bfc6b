/*
 * Models an enumeration declaration in the metadata element tree. It adds no state of its own, so
 * cloning, writing and reading all defer to the base type. Clone creates a blank instance and
 * copies into it.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataEnumerationElement : LiteMetaDataTypeElement, IEnumerationElement {
    public LiteMetaDataEnumerationElement() { }
    public LiteMetaDataEnumerationElement(string name)
    : base(name) {
    }

    /// <summary>
    /// Returns early on null, so the base copy never receives a null source.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataEnumerationElement result = new LiteMetaDataEnumerationElement();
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
      get { return LanguageElementType.EnumerationDeclaration; }
    }
    public override int ImageIndex {
      get { return 16; }
    }

    /// <summary>
    /// Returns String.Empty here, whatever the declaration is.
    /// </summary>
    public string UnderlyingType {
      get { return String.Empty; }
    }
  }
}
