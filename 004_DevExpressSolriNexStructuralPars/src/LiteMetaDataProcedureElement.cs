/*
 * Represents a procedure as a metadata method element that adds no data: serialization passes
 * straight to the base, and Clone creates this type so a copy keeps it while CloneDataFrom fills
 * in the inherited data.
 */
using System;
using StructureSourceModel;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable()]
	internal class LiteMetaDataProcedureElement : LiteMetaDataMethodElement
	{
		public LiteMetaDataProcedureElement() { }
		public LiteMetaDataProcedureElement(string name)
			: base(name)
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
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMetaDataProcedureElement clone = new LiteMetaDataProcedureElement();
			clone.CloneDataFrom(this, options);
			return clone;
		}
	}
}
