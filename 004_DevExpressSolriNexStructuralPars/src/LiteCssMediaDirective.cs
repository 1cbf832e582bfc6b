/*
 * Holds the media type names of a CSS media directive in a collection that MediaTypes creates
 * lazily, while MediaTypesCount reports zero without allocating. The binary form is the base data,
 * an Int32 count, then each name as a length-prefixed string, and ReadData reads them in that same
 * order.
 */
using System.IO;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssMediaDirective : LiteCssElement, ICssMediaDirective {
		StringCollection _MediaTypes;
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssMediaDirective castSrc = source as LiteCssMediaDirective;
			if (castSrc == null)
				return;
			// A source with no names leaves this copy's collection unallocated, which matches a
			// count of zero.
			if (castSrc.MediaTypesCount == 0)
				return;
			_MediaTypes = new StringCollection();
			foreach (string Media in castSrc._MediaTypes)
				this._MediaTypes.Add(Media);
		}
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssMediaDirective newElement = new LiteCssMediaDirective();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public StringCollection MediaTypes {
			get {
				if (_MediaTypes == null)
					_MediaTypes = new StringCollection();
				return _MediaTypes;
			}
		}
		public int MediaTypesCount {
			get {
				if (_MediaTypes == null)
					return 0;
				return _MediaTypes.Count;
			}
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssMediaDirective; } }
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			int count = reader.ReadInt32();
			// Going through MediaTypes both allocates the collection and clears any existing
			// names, so _MediaTypes is non-null for the loop below.
			MediaTypes.Clear();
			if (count == 0)
				return;
			for (int i = 0; i < count; i++)
				_MediaTypes.Add(reader.ReadString());
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			int count = MediaTypesCount;
			writer.Write(count);
			if (count == 0)
				return;
			foreach (string media in _MediaTypes)
				writer.Write(media);
		}
	}
}
