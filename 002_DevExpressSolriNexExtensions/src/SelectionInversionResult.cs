/*
 * Pairs one line of text with a Handled flag, which starts false unless a value is passed in.
 */
using System;

namespace DevExpress.SolriNex.Extensions {
	public class SelectionInversionResult : ICloneable {
		private string _Line;
		private bool _Handled;
#region Properties
		public SelectionInversionResult(string line) : this(line, false) { }
		public SelectionInversionResult(string line, bool handled) {
			_Line = line;
			_Handled = handled;
		}
#endregion
		public string Line {
			get { return _Line; }
			set {
				if (_Line == value)
					return;
				_Line = value;
			}
		}
		public bool Handled {
			get { return _Handled; }
			set {
				if (_Handled == value)
					return;
				_Handled = value;
			}
		}
		/// <summary>
		/// Copies both fields into a new instance, so edits to the clone leave this one unchanged.
		/// </summary>
		public SelectionInversionResult Clone() {
			return new SelectionInversionResult(Line, Handled);
		}
		#region ICloneable Members
		object ICloneable.Clone() {
			return Clone();
		}
		#endregion
	}
}
