using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.TextMarkers
{
	/// <summary>
	/// A marker the editor host keeps over a range of a document's text (an issue's underline);
	/// it tells when it is released, invalidated, reloaded or its buffer closes.
	/// </summary>
	public interface ITextMarker
	{
		void Release();
		bool IsReleased { get; }
		SourceRange Range { get; set; }
		/// <summary>
		/// The text of the tooltip over the marker; PreventToolTipShowing keeps it from showing.
		/// </summary>
		string TooltipText { get; set; }
		bool PreventToolTipShowing { get; set; }
		void Show();
		void Hide();
		event EventHandler Released;
		event EventHandler Invalidated;
		event EventHandler SpanReloaded;
		event EventHandler BeforeBufferClose;
	}
}
