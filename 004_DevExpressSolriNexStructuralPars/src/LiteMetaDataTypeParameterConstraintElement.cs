/*
 * Abstract base for metadata type parameter constraints. Its read and write overrides only defer
 * to the base element, so subclasses append their own data after the base data.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
  [Serializable]
  internal abstract class LiteMetaDataTypeParameterConstraintElement : LiteMetaDataElement, ITypeParameterConstraint
  {
    public LiteMetaDataTypeParameterConstraintElement()
    {
    }

    public override void WriteData(BinaryWriter writer)
    {
      base.WriteData(writer);
    }

    public override void ReadData(BinaryReader reader)
    {
      base.ReadData(reader);
    }
  }
}
