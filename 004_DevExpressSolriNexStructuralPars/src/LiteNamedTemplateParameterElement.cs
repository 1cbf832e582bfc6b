/*
 * Template parameter element that differs from its base only by reporting the
 * named-template-parameter element type. Clone creates a blank instance and lets the inherited
 * CloneDataFrom copy all data into it.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteNamedTemplateParameterElement : LiteTemplateParameterElement, INamedTemplateParameter {
		#region CTORs
		public LiteNamedTemplateParameterElement() { }
		public LiteNamedTemplateParameterElement(string name, LiteExpression defaultValue)
			: base(name, defaultValue) {
		}
		#endregion
		#region Standard Overrides
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteNamedTemplateParameterElement result = new LiteNamedTemplateParameterElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Overriden Methods
		/// <summary>
		/// Writes nothing of its own, so ReadData must likewise read only the base data to stay in
		/// step.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
		#region Properties
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamedTemplateParameter; }
		}
		#endregion
	}
}
