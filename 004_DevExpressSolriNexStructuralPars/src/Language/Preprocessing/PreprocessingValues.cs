namespace DevExpress.SolriNex.StructuralParser.Language.Preprocessing {
	/// <summary>
	/// The value of a preprocessor symbol defined as Nothing (Visual Basic #Const X = Nothing).
	/// </summary>
	public class Nothing {
	}
	/// <summary>
	/// An integer value of a preprocessor symbol (#Const Version = 2).
	/// </summary>
	public class IntNum {
		public long Item { get; set; }
	}
	/// <summary>
	/// A number with a fraction as the value of a preprocessor symbol.
	/// </summary>
	public class FloatNum {
		public decimal Item { get; set; }
	}
}
