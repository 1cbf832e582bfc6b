/*
 * Collects smart paste suggestions for one piece of clipboard text. Handlers call AddSuggestion
 * for each candidate, and GetSuggestions then returns them as an array in the order they were
 * added.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Drawing.Design;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
	public class GetSmartPasteSuggestionsEventArgs : EventArgs {
		private string _ClipboardText;
		private ArrayList _Suggestions = new ArrayList();
		public GetSmartPasteSuggestionsEventArgs(string clipboardText) {
			_ClipboardText = clipboardText;
		}
		/// <summary>
		/// Same as the four-argument overload with an empty option page.
		/// </summary>
		public void AddSuggestion(string suggestion, bool format, string hint) {
			this.AddSuggestion(suggestion, format, hint, string.Empty);
		}
		public void AddSuggestion(string suggestion, bool format, string hint, string optionPage) {
			_Suggestions.Add(new SmartPasteSuggestion(suggestion, format, hint, optionPage));
		}
		/// <summary>
		/// Builds a fresh array on each call, so changing the returned array does not touch the
		/// stored list.
		/// </summary>
		public SmartPasteSuggestion[] GetSuggestions() {
			SmartPasteSuggestion[] result = new SmartPasteSuggestion[_Suggestions.Count];
			_Suggestions.CopyTo(result);
			return result;
		}
		public string ClipboardText {
			get { return _ClipboardText; }
		}
	}
}
