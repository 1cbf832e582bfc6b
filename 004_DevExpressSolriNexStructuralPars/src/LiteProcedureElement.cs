/*
 * Represents a procedure as a specialization of the method element, adding only a Clone that
 * builds an instance of this exact type. Its state and its binary layout come entirely from
 * LiteMethodElement, so WriteData and ReadData just delegate to it.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteProcedureElement
	//======================================================
	[Serializable]
	internal class LiteProcedureElement : LiteMethodElement
	{
		public LiteProcedureElement()
		{
		}

		public LiteProcedureElement(string name) : base(name)
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			// Creating this type here instead of relying on the base Clone keeps the runtime type
			// when a copy is made, and CloneDataFrom then fills in the method data.
			LiteProcedureElement procedureElement = new LiteProcedureElement();
			procedureElement.CloneDataFrom(this, options);
			return procedureElement;
		}

		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}

		//======================================================
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
	}
	#endregion
}
