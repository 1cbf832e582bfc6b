/*
 * Models an XML attribute as a leaf node holding a name, a value and the text range of that value.
 * It has no child elements, so visiting, enumeration and replacement do nothing. WriteData stores
 * the name, value and value range in that order, and ReadData reads them back in the same order.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteXmlAttribute : LiteXmlNode, IXmlAttribute {
		private string _Value;
		private TextRange _ValueRange;
		private string _Name;
		/// <summary>
		/// Chains through the one-argument constructor, giving an empty name and an empty value.
		/// The value range keeps its default.
		/// </summary>
		public LiteXmlAttribute()
			: this(String.Empty) {
		}
		public LiteXmlAttribute(string value)
			: this(String.Empty, value) {
		}
		public LiteXmlAttribute(string name, string value)
		{
		    this._Name = name;
			this._Value = value;
		}

        protected override void Accept(IElementVisitor visitor) {
        }
        protected override IEnumerable<IElement> GetAllChildren() {
		    yield break;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
		}
		/// <summary>
		/// The base copy runs before the type test. Value and value range are copied only when the
		/// source is a LiteXmlAttribute.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			base.CloneDataFrom(source, options);
			LiteXmlAttribute _source = source as LiteXmlAttribute;
			if (_source == null)
				return;
			_Value = _source._Value;
			_ValueRange = _source._ValueRange;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteXmlAttribute clone = new LiteXmlAttribute();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null)
				return null;
			return resolver.Resolve(this);
		}
		/// <summary>
		/// Sets the range separately from the value; no constructor assigns it.
		/// </summary>
		public void SetValueRange(TextRange valueRange) {
			_ValueRange = valueRange;
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_Name = reader.ReadString();
			_Value = reader.ReadString();
			_ValueRange = ReadRange(reader);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			// BinaryWriter.Write(string) throws ArgumentNullException for a null string, so a null
			// name or value makes WriteData fail.
			writer.Write(_Name);
			writer.Write(_Value);
			WriteRange(writer, _ValueRange);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlAttribute; }
		}
		public override int ImageIndex {
			get { return 71; }
		}
	    public string Value {
			get { return _Value; }
		}
		public TextRange ValueRange {
			get { return _ValueRange; }
		}
	    public override string Name {
	        get { return _Name; }
	        set { _Name = value; }
	    }
	}
}
