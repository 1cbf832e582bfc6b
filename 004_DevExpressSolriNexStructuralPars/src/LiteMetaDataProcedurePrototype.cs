/*
 * Represents a procedure prototype: it carries the same data as a procedure, passes serialization
 * through to the base, and differs only by implementing IMethodPrototypeElement and reporting
 * MethodPrototype as its element type.
 */
using StructureSourceModel;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[System.Serializable]
	internal class LiteMetaDataProcedurePrototype : LiteMetaDataProcedureElement, IMethodPrototypeElement
	{
		public LiteMetaDataProcedurePrototype() { }
		public LiteMetaDataProcedurePrototype(string name)
			: base(name)
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Creating this type keeps a cloned prototype a prototype.
			LiteMetaDataProcedurePrototype clone = new LiteMetaDataProcedurePrototype();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.MethodPrototype; } }
	}
}
