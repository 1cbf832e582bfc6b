using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	#region LiteOperatorExpression
	/// <summary>
	/// Common base for operator nodes; it adds no data of its own and only forwards serialization
	/// to the base class.
	/// </summary>
	[Serializable]
	internal abstract class LiteOperatorExpression : LiteExpression, IOperatorExpression
	{
		public LiteOperatorExpression()
		{
		}

		#region Implementation of ILiteElement
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
		}
		#endregion
	}
	#endregion
}
