using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An extern "C" block (extern "C" { ... } or a single extern "C" declaration): its
	/// declarations are its children and count as the enclosing block's, as a fake statement's do.
	/// </summary>
	[Serializable]
	class LiteExternDeclaration : LiteFakeStatement, IExternDeclaration {
		bool _HasBrackets;

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteExternDeclaration declaration = source as LiteExternDeclaration;
			if(declaration != null)
				_HasBrackets = declaration._HasBrackets;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteExternDeclaration result = new LiteExternDeclaration();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_HasBrackets);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_HasBrackets = reader.ReadBoolean();
		}
		/// <summary>
		/// Whether the declarations stand in braces (a block) rather than as one declaration.
		/// </summary>
		public bool HasBrackets {
			get { return _HasBrackets; }
			set { _HasBrackets = value; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExternDeclaration; }
		}
	}
}
