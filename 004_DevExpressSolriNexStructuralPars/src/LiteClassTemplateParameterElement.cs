/*
 * Template parameter element whose only own behaviour is reporting the class-template-parameter
 * element type, while cloning and binary serialization pass through to the base class unchanged.
 * Clone builds an empty instance and fills it with CloneDataFrom, so every field copy happens in
 * the base classes.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class LiteClassTemplateParameterElement : LiteTemplateParameterElement, IClassTemplateParameter {
		#region CTORs
		public LiteClassTemplateParameterElement() { }
		public LiteClassTemplateParameterElement(string name, LiteExpression defaultValue)
			: base(name, defaultValue) {
		}
		#endregion
		#region Standard Overrides
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteClassTemplateParameterElement result = new LiteClassTemplateParameterElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		#endregion
		#region Overriden Methods
		/// <summary>
		/// Adds nothing to the stream, so this element's binary layout is exactly the base layout.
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
			get { return LanguageElementType.ClassTemplateParameter; }
		}
		#endregion
	}
}
