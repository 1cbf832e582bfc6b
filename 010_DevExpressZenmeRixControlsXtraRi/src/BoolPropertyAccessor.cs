/*
 * Holds a pair of getter and setter delegates for one option value of type T, given at
 * construction and exposed read-only through Get and Set.
 */
using DevExpress.ZenmeRix.Controls.Data;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region BoolPropertyAccessor
	public class BoolPropertyAccessor<T> {
		GetOptionValueDelegate<T> get;
		SetOptionValueDelegate<T> set;
		public BoolPropertyAccessor(GetOptionValueDelegate<T> get, SetOptionValueDelegate<T> set) {
			this.get = get;
			this.set = set;
		}
		public GetOptionValueDelegate<T> Get { get { return get; } }
		public SetOptionValueDelegate<T> Set { get { return set; } }
	}
	#endregion
}
