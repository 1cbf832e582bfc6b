namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A common (placeholder) member or anonymous method that the converter and the serializer fill
	/// with its parameters, one by one in order.
	/// </summary>
	internal interface IParameterSetter {
		void AddParameter(CommonParameter parameter);
	}
}
