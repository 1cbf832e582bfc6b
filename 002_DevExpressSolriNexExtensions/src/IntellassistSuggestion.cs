/*
 * Represents one Intellassist entry: display text, hint, image index, a repeat count, arbitrary
 * custom data and the extension that produced it. Equality compares only text, hint and image
 * index. Ordering compares text case-insensitively, so sorting and lookup can disagree about what
 * counts as a duplicate.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Extensions {
	public class IntellassistSuggestion : IComparable {
		private string _Text, _Hint;
		private int _ImageIndex;
		private int _RepeatCount;
		private object _CustomData;
		private IntellassistExtension _Owner;
#region Properties
		/// <summary>
		/// Builds the entry from a parsed element. Its name becomes the text and its location the
		/// hint, and the element itself is kept as custom data.
		/// </summary>
		public IntellassistSuggestion(DevExpress.SolriNex.StructuralParser.LanguageElement element) {
			if (element == null)
				throw new ArgumentNullException("element");
			_Text = element.Name;
			_Hint = element.Location;
			_ImageIndex = element.GetImageIndex();
			_CustomData = element;
		}
		public IntellassistSuggestion(string text) : this(text, String.Empty, -1, null) { }
		public IntellassistSuggestion(string text, string hint) : this(text, hint, -1, null) { }
		public IntellassistSuggestion(string text, string hint, int imageIndex) : this(text, hint, imageIndex, null) { }
		/// <summary>
		/// A null text is rejected here, whereas the Text setter turns null into an empty string; a
		/// null hint becomes empty.
		/// </summary>
		public IntellassistSuggestion(string text, string hint, int imageIndex, object customData) {
			if (text == null)
				throw new ArgumentNullException("text");
			if (hint == null)
				hint = String.Empty;
			_Text = text;
			_Hint = hint;
			_ImageIndex = imageIndex;
			_CustomData = customData;
		}
		internal void SetOwner(IntellassistExtension owner) {
			_Owner = owner;
		}
#endregion
		public override bool Equals(object obj) {
			if (obj == null)
				return false;
			// Requires the exact type, so instances of derived classes never compare equal through
			// this overload.
			if (obj.GetType() != typeof(IntellassistSuggestion))
				return false;
			return Equals((IntellassistSuggestion)obj);
		}
		public bool Equals(IntellassistSuggestion suggestion) {
			if (suggestion == null)
				return false;
			if (0 != String.Compare(_Text, suggestion._Text))
				return false;
			if (0 != String.Compare(_Hint, suggestion._Hint))
				return false;
			if (!_ImageIndex.Equals(suggestion._ImageIndex))
				return false;
			return true;
		}

		public override int GetHashCode() {
			return base.GetHashCode ();
		}

		public override string ToString() {
			return Text;
		}

#region Properties
		public object CustomData {
			get { return _CustomData; }
			set { _CustomData = value; }
		}
		public string Hint {
			get { return _Hint; }
			set {
				if (value == null)
					value = String.Empty;
				_Hint = value;
			}
		}
		public int ImageIndex {
			get { return _ImageIndex; }
			set { _ImageIndex = value; }
		}

		public IntellassistExtension Owner {
			get { return _Owner; }
		}
		public int RepeatCount {
			get { return _RepeatCount; }
			set { _RepeatCount = value; }
		}
		public string Text {
			get { return _Text; }
			set {
				if (value == null)
					value = String.Empty;
				_Text = value;
			}
		}
#endregion
		/// <summary>
		/// Compares against obj.ToString(), so both a plain string and another suggestion work,
		/// since a suggestion's ToString is its Text. A null argument ranks below every suggestion.
		/// </summary>
		public int CompareTo(object obj) {
			if (obj == null)
				return 1;
			return CaseInsensitiveComparer.Default.Compare(Text, obj.ToString());
		}
	}
}
