namespace DevExpress.SolriNex.StructuralParser {
	public partial interface IBaseVariable {
		/// <summary>
		/// The qualifier a variable is defined through (C++ int Type::field = 0;); null when none.
		/// </summary>
		IExpression NameQualifier { get; }
	}
	public partial interface IFieldElement {
		/// <summary>
		/// A field's qualifier, as a member and as a variable.
		/// </summary>
		new IExpression NameQualifier { get; }
	}
	public abstract partial class BaseVariable {
		IExpression IBaseVariable.NameQualifier {
			get { return NameQualifier; }
		}
	}
}
