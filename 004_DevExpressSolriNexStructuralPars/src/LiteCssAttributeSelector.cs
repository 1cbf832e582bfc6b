/*
 * CSS attribute selector node that extends the selector with an attribute value, an equality kind
 * and a flag for whether the value was a string; it copies, writes and reads these three fields
 * after the base selector data.
 */
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssAttributeSelector : LiteCssSelector, ICssAttributeSelector {
		public LiteCssAttributeSelector() : base() {
		}
		/// <summary>
		/// Base data is copied first, and the attribute fields are copied only when the source is
		/// also an attribute selector, so any other source leaves them as they were.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssAttributeSelector liteSource = source as LiteCssAttributeSelector;
			if (liteSource == null)
				return;
			Value = liteSource.Value;
			EqualityType = liteSource.EqualityType;
			IsStringValue = liteSource.IsStringValue;
		}

		#region Cloning 
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssAttributeSelector result = new LiteCssAttributeSelector();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Data Serialization 
		/// <summary>
		/// Reads in exactly the order WriteData writes: base data, then the value string, the
		/// equality byte and the string flag.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Value = reader.ReadString();
			EqualityType = (AttributeSelectorEqualityType)reader.ReadByte();
			IsStringValue = reader.ReadBoolean();
		}
		/// <summary>
		/// Value must be non-null here because BinaryWriter.Write(string) throws on null, and
		/// EqualityType is narrowed to one byte.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(Value);
			writer.Write((byte)EqualityType);
			writer.Write(IsStringValue);
		}
		#endregion
	
		#region ICssAttributeSelector Members 
		public string Value { get; set; }
		public AttributeSelectorEqualityType EqualityType { get; set; }
		public bool IsStringValue { get; set; }
		#endregion
		public override LanguageElementType ElementType { get { return LanguageElementType.CssAttributeSelector; } }
	}
}
