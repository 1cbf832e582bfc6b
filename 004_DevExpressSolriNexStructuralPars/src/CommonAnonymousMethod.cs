/*
 * Lightweight anonymous-method element that collects parameters; AddParameter skips null, and
 * Parameters exposes the internal collection itself, so later additions show through it.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class CommonAnonymousMethod : CommonElement, IWithParameters, IParameterSetter {
		CommonParameterCollection _Parameters = new CommonParameterCollection();
		public CommonAnonymousMethod(string name, LanguageElementType elementType)
			: base(name, elementType) {
		}
		public void AddParameter(CommonParameter parameter) {
			if (parameter != null)
				_Parameters.Add(parameter);
		}
		public IParameterElementCollection Parameters {
			get { return _Parameters; }
		}
	}
}
