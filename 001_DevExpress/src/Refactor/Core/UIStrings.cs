/*
 * Holds three display strings (a menu caption, a hint caption and hint text). The constructor and
 * every setter replace null with an empty string, so the getters never return null.
 */
namespace DevExpress.Refactor.Core {
	public class UIStrings {
		private string _MenuCaption;
		private string _HintCaption;
		private string _HintText;
		internal UIStrings(string menuCaption, string hintCaption, string hintText) {
			SetMenuCaption(menuCaption);
			SetHintCaption(hintCaption);
			SetHintText(hintText);
		}
		/// <summary>
		/// Null becomes string.Empty here and in the two setters below. Only internal code can
		/// change a value after construction.
		/// </summary>
		internal void SetMenuCaption(string value) {
			if(value == null)
				value = string.Empty;
			_MenuCaption = value;
		}
		internal void SetHintCaption(string value) {
			if(value == null)
				value = string.Empty;
			_HintCaption = value;
		}
		internal void SetHintText(string value) {
			if(value == null)
				value = string.Empty;
			_HintText = value;
		}
		public string MenuCaption { get { return _MenuCaption; } }
		public string HintCaption { get { return _HintCaption; } }
		public string HintText { get { return _HintText; } }
	} 
}
