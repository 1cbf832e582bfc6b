/*
 * A namespace reference that adds the namespace name an XML prefix stands for; the prefix and the
 * expression go to the base. The name is carried through CloneDataFrom and is written after the
 * base's data.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An XML namespace import (Imports &lt;xmlns:prefix="uri"&gt; in Visual Basic): the prefix is
	/// its name, with the namespace name it stands for.
	/// </summary>
	[Serializable]
	class LiteXmlNamespaceReference : LiteNamespaceReference, IXmlNamespaceReference {
		string _NamespaceName;

		public LiteXmlNamespaceReference() {
		}
		public LiteXmlNamespaceReference(string prefix, string namespaceName, LiteExpression expression)
			: base(prefix, expression) {
			_NamespaceName = namespaceName;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteXmlNamespaceReference reference = source as LiteXmlNamespaceReference;
			// A source of another kind leaves the name as it was, which is null in a fresh clone.
			if(reference != null)
				_NamespaceName = reference._NamespaceName;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlNamespaceReference result = new LiteXmlNamespaceReference();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// A null name is written as an empty string, so after ReadData it comes back empty,
			// not null.
			writer.Write(_NamespaceName ?? string.Empty);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_NamespaceName = reader.ReadString();
		}
		public string NamespaceName {
			get { return _NamespaceName; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlNamespaceReference; }
		}
	}
}
