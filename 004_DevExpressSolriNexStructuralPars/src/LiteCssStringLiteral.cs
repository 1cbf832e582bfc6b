/*
 * A CSS term that holds one string value. CloneDataFrom copies the value, and serialization writes
 * it after the base term data as a length-prefixed string, which ReadData reads back from the same
 * position.
 */
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssStringLiteral : LiteCssTerm, ICssStringLiteral
	{
		public string Value { get; set; }
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssStringLiteral castSrc = source as LiteCssStringLiteral;
			// A source of another type still has its base term data copied; only Value is skipped.
			if (castSrc == null)
				return;
			this.Value = castSrc.Value;
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssStringLiteral newElement = new LiteCssStringLiteral();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			Value = reader.ReadString();
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			writer.Write(Value);
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssStringLiteral; } }
	}
}
