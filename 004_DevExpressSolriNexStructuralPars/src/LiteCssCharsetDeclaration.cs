/*
 * CSS charset declaration node holding one charset string, which it copies on clone and writes or
 * reads after the base element data.
 */
using System.IO;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssCharsetDeclaration : LiteCssElement, ICssCharsetDeclaration {
		public LiteCssCharsetDeclaration() : base() {
		}
		/// <summary>
		/// Sets only Charset, and Name keeps the empty string set by the base constructor.
		/// </summary>
		public LiteCssCharsetDeclaration(string charset) {
			Charset = charset;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssCharsetDeclaration liteSource = source as LiteCssCharsetDeclaration;
			if (liteSource == null)
				return;
			Charset = liteSource.Charset;
		}

		#region Cloning 
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssCharsetDeclaration result = new LiteCssCharsetDeclaration();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Data Serialization 
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Charset = reader.ReadString();
		}
		/// <summary>
		/// Charset must be set before writing because BinaryWriter.Write(string) throws on null,
		/// and the parameterless constructor leaves Charset null.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(Charset);
		}
		#endregion
	
		public override LanguageElementType ElementType { get { return LanguageElementType.CharsetDeclaration; } }
		#region ICssCharsetDeclaration Members 
		public string Charset { get; set;}
		#endregion
	}
}
