/*
 * Decoration event data for one language element, which it exposes read-only alongside the
 * document, adornment factory and binding manager kept by the base class.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class DecorateLanguageElementEventArgs : BaseDecorateEventArgs
	{
		private LanguageElement _LanguageElement;
		public DecorateLanguageElementEventArgs(TextDocument document, AdornmentFactory factory, BindingManager bindingManager, LanguageElement element)
			: base(document, factory, bindingManager)
		{
			_LanguageElement = element;
		}

		public LanguageElement LanguageElement
		{
			get { return _LanguageElement; }
		}
	}
}
