/*
 * Holds the imported source as a string and the media types in a StringCollection that is created
 * on demand. Cloning copies each media string into the new directive's own collection. WriteData
 * and ReadData store the source, then a count, then that many strings. SupportedMediaTypesCount
 * reports zero without creating the collection.
 */
using System.Collections.Specialized;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// @import source types; the imported style sheet's address and the media types it applies to,
	/// as plain strings.
	/// </summary>
	internal class LiteCssImportDirective : LiteCssElement {
		string _Source;
		StringCollection _SupportedMediaTypes;
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssImportDirective castSrc = source as LiteCssImportDirective;
			if(castSrc == null)
				return;
			_Source = castSrc._Source;
			// A source without media types leaves this directive's collection uncreated.
			if(castSrc.SupportedMediaTypesCount == 0)
				return;
			// The strings go into this directive's own StringCollection, so later edits to one
			// list do not reach the other.
			foreach(string media in castSrc._SupportedMediaTypes)
				SupportedMediaTypes.Add(media);
		}
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssImportDirective newElement = new LiteCssImportDirective();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public string Source {
			get { return _Source; }
			set { _Source = value; }
		}
		public StringCollection SupportedMediaTypes {
			get {
				// Reading this property creates the collection, so code that only needs to test
				// for media types uses SupportedMediaTypesCount instead.
				if(_SupportedMediaTypes == null)
					_SupportedMediaTypes = new StringCollection();
				return _SupportedMediaTypes;
			}
		}
		public int SupportedMediaTypesCount {
			get { return _SupportedMediaTypes == null ? 0 : _SupportedMediaTypes.Count; }
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CssImportDirective; } }
		/// <summary>
		/// Base data, the source (empty for none), a count and the media types.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// A null source is written as an empty string, so after a read it comes back as "" and
			// not as null.
			writer.Write(_Source ?? string.Empty);
			writer.Write(SupportedMediaTypesCount);
			// With a count of zero, ReadData's loop does not run and the collection stays null.
			if(SupportedMediaTypesCount == 0)
				return;
			foreach(string media in _SupportedMediaTypes)
				writer.Write(media);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_Source = reader.ReadString();
			int count = reader.ReadInt32();
			// Each string is appended through the property, which creates the collection on the
			// first item and adds after any media types already present.
			for(int i = 0; i < count; i++)
				SupportedMediaTypes.Add(reader.ReadString());
		}
	}
}
