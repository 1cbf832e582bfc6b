using System.Text;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The signature that tells a member from its overloads: its signature part (the name, with
	/// the type parameter count and the interface of an explicit implementation), then for a
	/// method, an indexed property or an anonymous method its parameter types in order, with ref,
	/// out and params marked (Add(ref System.Int32,System.String[])).
	/// </summary>
	public static class SignatureBuilder {
		public static string GetSignature(IElement element) {
			if(element == null)
				return string.Empty;
			StringBuilder signature = new StringBuilder(LiteModelUtils.GetSignaturePart(element));
			IWithParameters withParameters = element as IWithParameters;
			if(withParameters == null || element is ITypeElement || element is IEventElement)
				return signature.ToString();
			IParameterElementCollection parameters = withParameters.Parameters;
			bool hasParameters = parameters != null && parameters.Count > 0;
			if(element is IPropertyElement && !hasParameters)
				return signature.ToString();
			signature.Append('(');
			if(hasParameters)
				for(int i = 0; i < parameters.Count; i++) {
					if(i > 0)
						signature.Append(',');
					AppendParameter(signature, parameters[i]);
				}
			signature.Append(')');
			return signature.ToString();
		}
		static void AppendParameter(StringBuilder signature, IParameterElement parameter) {
			if(parameter == null)
				return;
			switch(parameter.Direction) {
				case ArgumentDirection.Ref:
				case ArgumentDirection.InOut:
					signature.Append("ref ");
					break;
				case ArgumentDirection.Out:
					signature.Append("out ");
					break;
				case ArgumentDirection.ParamArray:
				case ArgumentDirection.Params:
					signature.Append("params ");
					break;
			}
			signature.Append(GetTypeSignature(parameter.Type));
		}
		/// <summary>
		/// A type reference as it counts in a signature: its full signature, an array's element
		/// type with [] (a comma a further dimension), a pointer's base type with *.
		/// </summary>
		public static string GetTypeSignature(ITypeReferenceExpression type) {
			if(type == null)
				return string.Empty;
			if(type.IsArrayType && type.BaseType != null)
				return GetTypeSignature(type.BaseType) + "[" + new string(',', type.Rank > 0 ? type.Rank - 1 : 0) + "]";
			if(type.IsPointerType && type.BaseType != null)
				return GetTypeSignature(type.BaseType) + "*";
			return type.FullSignature;
		}
	}
}
