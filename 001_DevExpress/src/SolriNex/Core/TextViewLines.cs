using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The lines of a text view (TextView.Lines), numbered from 1: their text, which of them the
	/// view shows now, and, from the editor's line map (Vs8TextViewLines), the collapsed regions.
	/// </summary>
	public abstract class TextViewLines : DisposableObject
	{
		private readonly TextView _TextView;

		protected TextViewLines(TextView view)
		{
			_TextView = view;
		}

		protected TextView TextView
		{
			get { return _TextView; }
		}

		/// <summary>The host's buffer of the view; null when it has none.</summary>
		protected Microsoft.VisualStudio.TextManager.Interop.IVsTextLines GetBuffer()
		{
			DevExpress.ZenmeRix.Common.Option<Microsoft.VisualStudio.TextManager.Interop.IVsTextLines> buffer = DevExpress.ZenmeRix.Interop.TextViewUtils.GetBuffer(_TextView.VsTextView);
			return buffer.IsNone ? null : buffer.Value;
		}

		/// <summary>The view's top text layer (what the view shows, with its collapsed regions); null when it has none.</summary>
		protected Microsoft.VisualStudio.TextManager.Interop.IVsTextLayer GetTopLayer()
		{
			DevExpress.ZenmeRix.Common.Option<Microsoft.VisualStudio.TextManager.Interop.IVsTextLayer> layer = DevExpress.ZenmeRix.Interop.TextViewUtils.GetTopLayer(_TextView.VsTextView);
			return layer.IsNone ? null : layer.Value;
		}

		/// <summary>How many lines the view's document holds.</summary>
		public int Count
		{
			get { return _TextView.TextDocument == null ? 0 : _TextView.TextDocument.LineCount; }
		}

		public string GetText(int lineNumber)
		{
			return _TextView.TextDocument.GetText(lineNumber);
		}

		/// <summary>Whether the line lies between the view's top and bottom lines.</summary>
		public bool InView(int lineNumber)
		{
			return lineNumber >= _TextView.TopLine && lineNumber <= _TextView.BottomLine;
		}

		/// <summary>Whether the line is shown: not hidden in a collapsed region.</summary>
		public bool IsVisible(int lineNumber)
		{
			return !InCollapsedRegion(lineNumber);
		}

		public abstract bool StartsRegion(int lineNumber);
		public abstract bool EndsRegion(int lineNumber);
		public abstract bool InCollapsedRegion(int lineNumber);
		public abstract bool InCollapsedRegion(SourcePoint pos, bool checkStart, bool checkEnd);
		/// <summary>True while the editor changes its line map (word wrap, outlining).</summary>
		public abstract bool LineMapChanging { get; }
	}
}
