/*
 * CSS comment tag node storing one CommentTagKind, which is copied on clone and serialized as a
 * single byte after the base element data.
 */
using System.IO;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssCommentTag : LiteCssElement, ICssCommentTag {
		public LiteCssCommentTag() : base() {
		}
		/// <summary>
		/// Kind is copied only from another comment tag, and any other source leaves it unchanged.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssCommentTag liteSource = source as LiteCssCommentTag;
			if (liteSource == null)
				return;
			Kind = liteSource.Kind;
		}

		#region Cloning 
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssCommentTag result = new LiteCssCommentTag();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Data Serialization 
		/// <summary>
		/// The byte read here is cast back to CommentTagKind, so Kind round-trips only for values
		/// from 0 to 255, which matches the byte cast in WriteData.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			Kind = (CommentTagKind)reader.ReadByte();
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((byte)Kind);
		}
		#endregion
	
		#region ICssCommentTag Members 
		public CommentTagKind Kind {get; set;}
		#endregion
		public override LanguageElementType ElementType { get { return LanguageElementType.CssCommentTag; } }
	}
}
