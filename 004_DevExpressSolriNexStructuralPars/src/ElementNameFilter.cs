/*
 * Filters elements by name: a null element never matches, and any other element's result comes
 * entirely from LiteModelUtils.NamesMatch with the stored case and type-argument options.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public class ElementNameFilter : ElementFilterBase {
		private string _Name;
		private bool _IsCaseSensitive;
		private bool _UseTypeArguments;

		/// <summary>
		/// The shorter constructors default both case sensitivity and type-argument use to true.
		/// </summary>
		public ElementNameFilter(string name)
			: this(name, true, true) { }
		public ElementNameFilter(string name, bool isCaseSensitive)
			: this(name, isCaseSensitive, true) { }
		public ElementNameFilter(string name, bool isCaseSensitive, bool useTypeArguments) {
			_Name = name;
			_IsCaseSensitive = isCaseSensitive;
			_UseTypeArguments = useTypeArguments;
		}
		public override bool Apply(IElement element) {
			if (element == null) return false;
			return LiteModelUtils.NamesMatch(element, this.Name, IsCaseSensitive, UseTypeArguments);
		}
		public string Name { get { return _Name; } }
		public bool IsCaseSensitive { get { return _IsCaseSensitive; } }
		public bool UseTypeArguments { get { return _UseTypeArguments; } }
	}
}
