using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A CSS property declaration (name: values [!important]); the name is the element's name and
	/// the values are child terms, each parented to this declaration when added.
	/// </summary>
	internal class LiteCssPropertyDeclaration : LiteCssElement, ICssPropertyDeclaration {
		LiteCssTermCollection _Values;
		bool _IsEqual;
		bool _IsImportant;
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			LiteCssPropertyDeclaration castSrc = source as LiteCssPropertyDeclaration;
			if(castSrc == null)
				return;
			_IsEqual = castSrc._IsEqual;
			_IsImportant = castSrc._IsImportant;
			if(castSrc._Values == null)
				return;
			foreach(LiteCssTerm value in castSrc._Values)
				AddValue(value.Clone(options) as LiteCssTerm);
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(ValueCount == 0)
				return;
			foreach(LiteCssTerm value in _Values)
				visitor.Visit(value);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement child in base.GetAllChildren())
				yield return child;
			if(ValueCount == 0)
				yield break;
			foreach(LiteCssTerm value in _Values)
				yield return value;
		}
		public void AddValue(LiteCssTerm value) {
			if(value == null)
				return;
			value.SetParent(this);
			Values.Add(value);
		}
		/// <summary>
		/// A replacement that is not a term leaves the values as they are.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			int index = _Values == null ? -1 : _Values.IndexOf(oldElement);
			LiteCssTerm newValue = newElement as LiteCssTerm;
			if(index < 0 || newValue == null) {
				base.ReplaceChild(oldElement, newElement);
				return;
			}
			newValue.SetParent(this);
			_Values[index] = newValue;
		}
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssPropertyDeclaration newElement = new LiteCssPropertyDeclaration();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		/// <summary>
		/// Base data, the two flags, then the values; ReadData reads them in this order.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_IsEqual);
			writer.Write(_IsImportant);
			LiteElement.Write(writer, _Values);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_IsEqual = reader.ReadBoolean();
			_IsImportant = reader.ReadBoolean();
			ReadElements<LiteCssTermCollection>(ref _Values, reader, FirstSourceFile);
		}
		/// <summary>
		/// The name and the values are separated by "=" rather than ":".
		/// </summary>
		public bool IsEqual {
			get { return _IsEqual; }
			set { _IsEqual = value; }
		}
		public bool IsImportant {
			get { return _IsImportant; }
			set { _IsImportant = value; }
		}
		public LiteCssTermCollection Values {
			get {
				if(_Values == null)
					_Values = new LiteCssTermCollection();
				return _Values;
			}
		}
		public int ValueCount {
			get { return _Values == null ? 0 : _Values.Count; }
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CssPropertyDeclaration; } }
	}
}
