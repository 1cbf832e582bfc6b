/*
 * Template parameter that can also own a list of nested parameters. The list is created on the
 * first AddParameter, and visiting, child enumeration, cloning and binary serialization each
 * handle it after the base data. While the list is null, Parameters returns a shared empty
 * collection instead of allocating one.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteNestedTemplateParameterElement : LiteTemplateParameterElement, INestedTemplateParameter {
		private IElementCollection _ParametersList;
		
		#region CTORs
		public LiteNestedTemplateParameterElement() { }
		public LiteNestedTemplateParameterElement(string name, LiteExpression defaultValue)
			: base(name, defaultValue) {
		}
		#endregion
		#region Standard Overrides
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_ParametersList != null)
				LiteModelUtils.VisitNodeList(_ParametersList, visitor);
		}
		/// <summary>
		/// Lets the iterator below reach the base enumeration without a base call inside the
		/// iterator body.
		/// </summary>
		private IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		
		/// <summary>
		/// Yields the base children first, then each nested parameter in list order.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			if (_ParametersList != null)
				foreach (LiteElement parameter in _ParametersList)
					yield return parameter;
		}
		#endregion
		#region Protected Methods
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// A source of another template-parameter type supplies only its base data.
			if (!(source is LiteNestedTemplateParameterElement)) return;
			LiteNestedTemplateParameterElement sourceLite = (LiteNestedTemplateParameterElement)source;
			if (sourceLite._ParametersList != null) {
				// The deep clone is reparented so the copies belong to this element, not to the
				// source.
				_ParametersList = sourceLite._ParametersList.DeepClone(options);
				SetParent(_ParametersList);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteNestedTemplateParameterElement result = new LiteNestedTemplateParameterElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Public Methods
		public void AddParameter(LiteElement parameter) {
			if (parameter == null) return;
			LiteElementHelper.AddElement(this, ParametersList, parameter);
		}
		/// <summary>
		/// Uses the field rather than the lazy property, so no list is created here.
		/// </summary>
		public void RemoveParameter(LiteElement parameter) {
			LiteElementHelper.RemoveElement(_ParametersList, parameter);
		}
		#endregion
		#region Overriden Methods
		/// <summary>
		/// The nested parameters are written after the base data, and ReadData reads them back at
		/// that same position.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _ParametersList);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// ReadElements assigns the field through ref; the as-cast passes null when the first
			// file is not a SourceFile.
			ReadElements<IElementCollection>(ref _ParametersList, reader, FirstFile as SourceFile);
		}
		#endregion
		#region Properties
		 private IElementCollection ParametersList {
			get {
				if (_ParametersList == null)
					_ParametersList = new IElementCollection();
				return _ParametersList;
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NestedTemplateParameter; }
		}

		public IElementCollection Parameters {
			get {
				if (_ParametersList == null)
					return EmptyLiteElements.EmptyIElementCollection;
				return _ParametersList;
			}
		}
		#endregion
	}
}
