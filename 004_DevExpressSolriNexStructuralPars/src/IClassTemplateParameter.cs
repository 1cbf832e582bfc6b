namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A class template parameter node of the source model; LiteClassTemplateParameterElement is its lite form.
	/// </summary>
	public interface IClassTemplateParameter : ITemplateParameter {
	}
}
