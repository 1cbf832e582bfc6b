/*
 * Keeps editor adornments for the host document in step with its open views. CalculateAdornments
 * asks the adornment service to decorate the whole document. DecorateView walks each holder's list
 * and refreshes each EditorAdornment for the given view. Text view activation, caret moves,
 * scrolling and editor size changes refresh every open view of the host document. Invalidate
 * removes each adornment's per-view pieces, invalidates the base and then refreshes the open
 * views, in that order.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Diagnostics;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
	public class EditorAdornmentDecorator : AdornmentDecorator
	{
		public EditorAdornmentDecorator(DocumentAdornmentsHost host)
			: base(host)
		{
		}

		/// <summary>
		/// Takes each adornment's pieces out of every view before the collection is emptied, so
		/// nothing stays drawn once the list is gone.
		/// </summary>
		void RemoveOldAdornments()
		{
			if (Adornments == null) return;
			if (Adornments.Holders == null)
				return;
			if (Adornments.Holders.Length == 0)
				return;
			foreach (string holder in Adornments.Holders)
			{
				AdornmentList list = Adornments[holder];
				if (list == null)
					continue;
				if (list.Count == 0)
					continue;
				foreach (EditorAdornment singlePainter in list)
				{
					singlePainter.RemoveViewAdornments();
				}
			}
			Adornments.Clear();
		}

		private void ProcessAdornmentsForOpenViews()
		{
			try
			{
				// The view count is read once before the loop.
				int viewCount = DevExpress.SolriNex.Core.SolriNex.TextViews.Count;
				for (int i = 0; i < viewCount; i++)
				{
					TextView view = DevExpress.SolriNex.Core.SolriNex.TextViews[i];
					if (view.TextDocument == Host.Document)
						DecorateView(view);
				}
			}
			catch 
			{
			}
		}

		void ehTextViewActivated(TextViewEventArgs ea)
		{
			ProcessAdornmentsForOpenViews();
		}

		void ehCaretMoved(CaretMovedEventArgs ea)
		{
			ProcessAdornmentsForOpenViews();
		}

		void ehEditorScrolled(EditorScrolledEventArgs ea)
		{
			ProcessAdornmentsForOpenViews();
		}

		void ehSizeChanged(EditorEventArgs ea)
		{
			ProcessAdornmentsForOpenViews();
		}

		protected override void SetUp()
		{
			EventNexus.TextViewActivated += new TextViewHandler(ehTextViewActivated);
			EventNexus.EditorSizeChanged += new EditorEventHandler(ehSizeChanged);
			EventNexus.CaretMoved += new CaretMovedEventHandler(ehCaretMoved);
			EventNexus.EditorScrolled += new EditorScrolledEventHandler(ehEditorScrolled);
		}

		protected override void TearDown()
		{
			EventNexus.TextViewActivated -= new TextViewHandler(ehTextViewActivated);
			EventNexus.EditorSizeChanged -= new EditorEventHandler(ehSizeChanged);
			EventNexus.CaretMoved -= new CaretMovedEventHandler(ehCaretMoved);
			EventNexus.EditorScrolled -= new EditorScrolledEventHandler(ehEditorScrolled);
		}

		protected override AdornmentSet CalculateAdornments()
		{
			AdornmentSet result = new AdornmentSet();
			if (Host == null || Host.Document == null)
				return result;
			TextDocument document = Host.Document;
			AdornmentSet adornmentSet = DevExpress.SolriNex.Core.SolriNex.Adornments.DecorateEditor(document);
			if (adornmentSet != null)
				result.CombineWith(adornmentSet);
			return result;
		}

		public override void DecorateView(TextView view)
		{
			// Views of other documents and empty holder collections leave nothing to refresh.
			if (view == null || view.TextDocument != Host.Document)
				return;
			if (this.Adornments == null)
				return;
			if (this.Adornments.Holders == null)
				return;
			if (this.Adornments.Holders.Length == 0)
				return;
			foreach (string holder in this.Adornments.Holders)
			{
				AdornmentList list = this.Adornments[holder];
				if (list == null)
					continue;
				if (list.Count == 0)
					continue;
				foreach (EditorAdornment singlePainter in list)
				{
					// Adds a missing per-view piece or replaces an existing one, as
					// EditorAdornment decides.
					singlePainter.RefreshViewAdornments(view);
				}
			}
		}


		public override void Invalidate()
		{
			// Old view pieces go first, so the refresh after base invalidation starts from views
			// with no leftovers.
			RemoveOldAdornments();
			base.Invalidate();
			ProcessAdornmentsForOpenViews();
		}

	}
}
