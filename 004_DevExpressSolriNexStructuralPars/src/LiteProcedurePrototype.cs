/*
 * Represents a procedure prototype, meaning a procedure element that also implements
 * IMethodPrototypeElement. It inherits all data and serialization from LiteProcedureElement,
 * overrides Clone so copies stay of this type, and reports its element type as
 * ProcedureDeclaration.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteProcedurePrototype
	//======================================================
	[Serializable]
	internal class LiteProcedurePrototype : LiteProcedureElement, IMethodPrototypeElement
	{
		public LiteProcedurePrototype()
		{
		}

		public LiteProcedurePrototype(string name) : base(name)
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteProcedurePrototype procedurePrototype = new LiteProcedurePrototype();
			procedurePrototype.CloneDataFrom(this, options);
			return procedurePrototype;
		}
	
		#region IHasLanguageElementType implementation
		public override LanguageElementType ElementType
		{
			// The element type is reported as ProcedureDeclaration rather than a
			// prototype-specific value.
			get { return LanguageElementType.ProcedureDeclaration; }
		}
		#endregion
	
		//======================================================
		public override void WriteData(BinaryWriter writer)
		{
			// The serialized form matches the procedure element's, because no fields are added
			// here.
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
