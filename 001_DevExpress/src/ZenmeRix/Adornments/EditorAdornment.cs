/*
 * Base for adornments that place one TextViewAdornment in each text view under a named holder.
 * Subclasses build the per-view object in GetTextViewAdornment. RefreshViewAdornments adds one
 * when the view has none, and otherwise replaces it if ShouldUpdateAdornmentForView allows, which
 * it does by default. A dictionary keyed by view records what was added, so RemoveViewAdornments
 * can take every piece back out.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
	public abstract class EditorAdornment : AdornmentBase
	{
		/// <summary>
		/// Holds at most one adornment per view; Dictionary.Add would throw on a second one.
		/// </summary>
		private Dictionary<TextView, TextViewAdornment> _Adornments;
		private string _Holder;

		public EditorAdornment() : this(string.Empty, string.Empty) { }
		public EditorAdornment(string holder, string feature)
			: base(feature)
		{
			_Adornments = new Dictionary<TextView, TextViewAdornment>();
			_Holder = holder;
		}

		#region Private Methods
		private void RemoveViewAdornment(TextView view, TextViewAdornment oldViewAdornment)
		{
			if (oldViewAdornment == null)
				return;
			view.RemoveAdornment(oldViewAdornment);
			_Adornments.Remove(view);
		}

		private void AddViewAdornment(TextView view)
		{
			if (view == null)
				return;
			TextViewAdornment adornment = GetTextViewAdornment(view);
			if (adornment == null)
				return;
			// Safe from duplicates only because callers add after finding no entry or after
			// removing the old one.
			_Adornments.Add(view, adornment);
			// Holder is read at add time, so changing Holder later does not move pieces already
			// added.
			view.AddAdornment(Holder, adornment);
		}

		private TextViewAdornment GetStoredAdornmentForView(TextView textView)
		{
			TextViewAdornment viewAdornment = null;
			if (!_Adornments.TryGetValue(textView, out viewAdornment))
				return null;
			return viewAdornment;
		}
		#endregion
		#region Protected Methods
		/// <summary>
		/// May return null, in which case nothing is added for that view.
		/// </summary>
		protected abstract TextViewAdornment GetTextViewAdornment(TextView textView);

		protected virtual bool ShouldUpdateAdornmentForView(TextView textView, TextViewAdornment viewAdornment)
		{
			return true;
		}
		#endregion

		#region Public Methods
		public void RefreshViewAdornments(TextView view)
		{
			if (view == null)
				return;
			TextViewAdornment viewAdornment = GetStoredAdornmentForView(view);
			if (viewAdornment == null)
			{
				AddViewAdornment(view);
				return;
			}

			if (!ShouldUpdateAdornmentForView(view, viewAdornment))
				return;

			// The old piece is removed from both the view and the map before the new one is added,
			// so the map keeps one entry per view.
			RemoveViewAdornment(view, viewAdornment);
			AddViewAdornment(view);
		}

		public void RemoveViewAdornments()
		{
			if (_Adornments == null)
				return;
			foreach (KeyValuePair<TextView, TextViewAdornment> kvp in _Adornments)
			{
				TextView theView = kvp.Key;
				TextViewAdornment theAdornment = kvp.Value;
				if ((theView == null) || (theAdornment == null))
					continue;
				theView.RemoveAdornment(theAdornment);
			}
			// Emptied after the loop because a dictionary cannot change while it is being
			// enumerated.
			_Adornments.Clear();
		}
		#endregion

		#region Public Properties
		public string Holder
		{
			get { return _Holder; }
			set { _Holder = value; }
		}
		#endregion
	}
}
