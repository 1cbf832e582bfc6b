/*
 * A pseudo selector that also carries a text parameter. CloneDataFrom copies the parameter, and
 * serialization writes it after the base selector data as one length-prefixed string.
 */
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssPseudoFunctionSelector : LiteCssPseudoSelector, ICssPseudoFunctionSelector
	{
		public string Param { get; set; }
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssPseudoFunctionSelector castSrc = source as LiteCssPseudoFunctionSelector;
			if (castSrc == null)
				return;
			// The string reference is shared with the source, but strings are immutable, so
			// neither the clone nor the source can change the other through it.
			this.Param = castSrc.Param;
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssPseudoFunctionSelector newElement = new LiteCssPseudoFunctionSelector();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			// This read must come after base.ReadData to match the order WriteData uses.
			this.Param = reader.ReadString();
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			writer.Write(this.Param);
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssPseudoFunctionSelector; } }
	}
}
