/*
 * Shows the document as pages drawn at their on-screen rectangles, and maps points, rectangles and
 * the caret between screen and page coordinates. A background formatter produces pages; each
 * finished page raises PageFormattingComplete, which feeds PageViewInfoGenerator and refreshes the
 * scroll bar. Resize, zoom, scroll and full reformatting clear the page view infos and rebuild
 * them from the pages already formatted. A nesting counter in SuspendFormatting and
 * ResumeFormatting wraps these rebuilds and detail-row creation in the formatter's
 * BeginDocumentUpdate and EndDocumentUpdate, calling each only at the outermost level.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing;
using DevExpress.ZenmeRix.Controls.Utils.Drawing;

using IdmBoxExporter = DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing.ScreenOptimizedGraphicsBoxExporter;
using IdmSelectionPainter = DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing.SelectionPainter;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Internal.PrintLayout;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region PrintLayoutView
	public class PrintLayoutView : RichEditView {
		#region Fields
		DocumentLayout documentLayout;
		DocumentFormattingController formattingController;
		BackgroundFormatter formatter;
		readonly PageViewInfoCollection pageViewInfos;
		readonly PageViewInfoGenerator pageViewInfoGenerator;
		readonly PrintLayoutViewScrollController scrollController;
		readonly PrintLayoutViewCaretPosition caretPosition;
		readonly Size defaultPageSize = new Size(600, 900);
		/// <summary>
		/// Set to the negation of the last ProcessPage result, so it becomes true when the
		/// generator returns false; ResetPages clears it, and the rendering callback reports it.
		/// </summary>
		bool pageViewInfoGenerationComplete;
		/// <summary>
		/// Nesting depth of SuspendFormatting calls; the formatter update starts at 0 to 1 and ends
		/// at 1 to 0.
		/// </summary>
		int suspendFormattingCount;
		#endregion
		/// <summary>
		/// The caret position, page view infos and generator are all created before ResetPages,
		/// which touches each of them; the formatting controller must exist before its event is
		/// subscribed.
		/// </summary>
		public PrintLayoutView(XtraRichTextEdit control)
			: base(control) {
			this.documentLayout = new DocumentLayout(DocumentModel, control.Measurer);
			this.formattingController = new DocumentFormattingController(DocumentLayout);
			this.formatter = new BackgroundFormatter(formattingController);
			this.scrollController = new PrintLayoutViewScrollController(this);
			this.pageViewInfos = new PageViewInfoCollection();
			this.pageViewInfoGenerator = new PageViewInfoGenerator(this);
			this.caretPosition = new PrintLayoutViewCaretPosition(this);
			ResetPages(PageGenerationStrategyType.RunningHeight);
			SubscribeColumnFormattingComplete();
			SubscribeDocumentLayoutEvents();
		}
		public override RichEditViewType Type { get { return RichEditViewType.PrintLayout; } }
		#region Properties
		protected internal PageViewInfoCollection PageViewInfos { get { return pageViewInfos; } }
		protected internal PageViewInfoGenerator PageViewInfoGenerator { get { return pageViewInfoGenerator; } }
		protected internal PrintLayoutViewScrollController ScrollController { get { return scrollController; } }
		protected internal DocumentFormattingController FormattingController { get { return formattingController; } }
		protected internal PrintLayoutViewCaretPosition CaretPosition { get { return caretPosition; } }
		public DocumentLayout DocumentLayout { get { return documentLayout; } }
		#endregion
		#region IDisposable
		/// <summary>
		/// Unsubscribing runs inside a suspend/resume pair, and the formatter is disposed only
		/// after ResumeFormatting has ended that update. base.Dispose runs even if a step throws.
		/// Nulling formatter and documentLayout makes a second call skip both blocks.
		/// </summary>
		protected override void Dispose(bool disposing) {
			try {
				if (disposing) {
					if (formatter != null) {
						SuspendFormatting();
						try {
							UnsubscribeColumnFormattingComplete();
						}
						finally {
							ResumeFormatting();
						}
						formatter.Dispose();
						formatter = null;
					}
					if (documentLayout != null) {
						UnsubscribeDocumentLayoutEvents();
						documentLayout = null;
					}
				}
			}
			finally {
				base.Dispose(disposing);
			}
		}
		#endregion
		#region SubscribeColumnFormattingComlete
		protected internal virtual void SubscribeColumnFormattingComplete() {
			formattingController.PageFormattingComplete += new PageFormattingCompleteEventHandler(OnPageFormattingComplete);
		}
		protected internal virtual void UnsubscribeColumnFormattingComplete() {
			formattingController.PageFormattingComplete -= new PageFormattingCompleteEventHandler(OnPageFormattingComplete);
		}
		#endregion
		#region SubscribeDocumentLayoutEvents/UnsubscribeDocumentLayoutEvents
		protected internal virtual void SubscribeDocumentLayoutEvents() {
			DocumentLayout.BeforeCreateDetailRow += new EventHandler(OnBeforeCreateDetailRow);
			DocumentLayout.AfterCreateDetailRow += new EventHandler(OnAfterCreateDetailRow);
		}
		protected internal virtual void UnsubscribeDocumentLayoutEvents() {
			DocumentLayout.BeforeCreateDetailRow -= new EventHandler(OnBeforeCreateDetailRow);
			DocumentLayout.AfterCreateDetailRow -= new EventHandler(OnAfterCreateDetailRow);
		}
		#endregion
		#region Event Handlers
		/// <summary>
		/// Paired with OnAfterCreateDetailRow, so the formatter stays inside an update while the
		/// layout builds a detail row; the counter lets this nest within other suspensions.
		/// </summary>
		protected internal virtual void OnBeforeCreateDetailRow(object sender, EventArgs e) {
			SuspendFormatting();
		}
		protected internal virtual void OnAfterCreateDetailRow(object sender, EventArgs e) {
			ResumeFormatting();
		}
		#endregion
		#region OnZoomFactorChanged
		/// <summary>
		/// Zoom changes the on-screen page rectangles, so the view infos are rebuilt with the
		/// FirstPageOffset strategy from the already formatted pages while formatting is suspended.
		/// </summary>
		protected internal override void OnZoomFactorChanged() {
			base.OnZoomFactorChanged();
			SuspendFormatting();
			try {
				ResetPages(PageGenerationStrategyType.FirstPageOffset);
				GeneratePages();
			}
			finally {
				ResumeFormatting();
			}
		}
		#endregion
		#region IsPrimaryFormattingComplete...
		bool IsPrimaryFormattingCompleteForVisibleHeight() {
			Rectangle visibleBounds = Bounds;
			int visibleHeight = visibleBounds.Height;
			int currentContentPosition = formattingController.RowsController.CurrentRow.Bounds.Bottom;
			return currentContentPosition >= visibleHeight;
		}
		/// <summary>
		/// Ignores the position argument; the answer comes only from whether page view info
		/// generation has finished.
		/// </summary>
		bool IsPrimaryFormattingCompleteForVisibleHeight2(DocumentPosition2 currentFormatterPosition) {
			return pageViewInfoGenerationComplete;
		}
		#endregion
		#region Events
		#region OnPageFormattingComplete
		/// <summary>
		/// A notification for the page that already owns the last view info is skipped, so it adds
		/// nothing twice. The page is processed at index Pages.Count - 1, so with 3 formatted pages
		/// it goes in as index 2. When ProcessPage returns false, secondary formatting is given the
		/// range from its current start to this page's last position. The scroll bar update goes
		/// through UpdateUIFromBackgroundThread, not the direct call that GeneratePages uses.
		/// </summary>
		protected internal virtual void OnPageFormattingComplete(object sender, PageFormattingCompleteEventArgs e) {
			Page page = e.Page;
			PageViewInfo lastPageViewInfo = PageViewInfos.Last;
			if (lastPageViewInfo != null && lastPageViewInfo.Page == page)
				return;
			pageViewInfoGenerationComplete = !pageViewInfoGenerator.ProcessPage(page, formattingController.PageController.Pages.Count - 1);
			if (pageViewInfoGenerationComplete)
				formatter.UpdateSecondaryPositions(formatter.SecondaryFormattingStart, page.GetLastPosition(DocumentModel));
			Control.UpdateUIFromBackgroundThread(new MethodInvoker(scrollController.UpdateScrollBar));
		}
		#endregion
		#endregion
		#region GeneratePages
		/// <summary>
		/// Feeds every formatted page to the generator in order and keeps calling it even after it
		/// returns false, so the flag reflects only the last page. When any view info exists,
		/// secondary formatting is limited to the span from the first view info's first position to
		/// the last one's last position, and that span is marked for secondary recalculation. With
		/// no formatted pages only the empty loop runs.
		/// </summary>
		protected internal virtual void GeneratePages() {
			PageCollection pages = formattingController.PageController.Pages;
			int count = pages.Count;
			for (int i = 0; i < count; i++)
				pageViewInfoGenerationComplete = !pageViewInfoGenerator.ProcessPage(pages[i], i);
			PageViewInfo lastPageViewInfo = pageViewInfos.Last;
			if (lastPageViewInfo != null) {
				scrollController.UpdateScrollBar();
				PageViewInfo firstPageViewInfo = pageViewInfos.First;
				DocumentPosition2 firstSecondaryFormattingPosition = firstPageViewInfo.Page.GetFirstPosition(DocumentModel);
				DocumentPosition2 dirtyNotificationStart = lastPageViewInfo.Page.GetLastPosition(DocumentModel);
				formatter.UpdateSecondaryPositions(firstSecondaryFormattingPosition, dirtyNotificationStart);
				formatter.NotifyDocumentChanged(firstSecondaryFormattingPosition, dirtyNotificationStart, DocumentChangeConsequences.RecalcSecondaryFormatting);
			}
		}
		#endregion
		#region Render
		protected internal override void BeginDocumentRendering() {
			// The formatter gets IsPrimaryFormattingCompleteForVisibleHeight2 as its callback, so
			// its answer is pageViewInfoGenerationComplete.
			this.formatter.BeginDocumentRendering(IsPrimaryFormattingCompleteForVisibleHeight2);
		}
		protected internal override void EndDocumentRendering() {
			this.formatter.EndDocumentRendering();
		}
		protected internal virtual void EnsureFormattingCompleteForSelection() {
			// The caret position calls this before resolving pages; it asks the formatter to bring
			// primary formatting up to the selection end.
			formatter.WaitForPrimaryFormattingReachesLogPosition(DocumentModel.Selection.End);
		}
		protected internal virtual void EnsurePageSecondaryFormattingComplete(Page page) {
			// Secondary formatting must reach this page's last position before the caret uses the
			// page.
			DocumentPosition2 pos = page.GetLastPosition(DocumentModel);
			formatter.WaitForSecondaryFormattingReachesPosition(pos);
		}
		#endregion
		#region Drawing
		/// <summary>
		/// All page backgrounds are painted first with the caller's transform. Then each page's
		/// content is exported under a transform built by translating to ClientBounds, applying the
		/// caller's transform, and scaling by ZoomFactor.
		/// </summary>
		public override void Draw(Graphics gr) {
			IdmSelectionPainter selectionPainter = new SemitransparentSelectionPainter();
			DocumentLayout.SelectionLayout.Update();
			// Graphics.Transform returns a copy; that copy is reused for every page, then restored
			// and disposed at the end.
			Matrix matrix = gr.Transform;
			DrawEmptyPages(gr);
			// A 6-pixel height in document units divided by the zoom, so at ZoomFactor 2 the limit
			// is half of that 6-pixel value.
			int maxNonOptimizedHeight = (int)Math.Round(Units.PixelsToDocuments(6, gr.DpiY) / ZoomFactor);
			int count = pageViewInfos.Count;
			for (int i = 0; i < count; i++) {
				PageViewInfo page = pageViewInfos[i];
				// Resetting first stops one page's translation from adding to the next page's.
				gr.ResetTransform();
				gr.TranslateTransform(page.ClientBounds.X, page.ClientBounds.Y);
				gr.MultiplyTransform(matrix);
				gr.ScaleTransform(ZoomFactor, ZoomFactor);
				using (GraphicsCache cache = new GraphicsCache(gr))
				using (IdmBoxExporter idmExporter = new IdmBoxExporter(DocumentModel, cache, page.Page.Bounds)) {
					idmExporter.ShowWhitespace = Control.Measurer.ShowWhitespace;
					idmExporter.MaxNonOptimizedHeight = maxNonOptimizedHeight;
					page.Page.ExportTo(idmExporter);
				}
				DrawPageSelection(gr, selectionPainter, page);
			}
			gr.Transform = matrix;
			matrix.Dispose();
		}
		#region DrawPageSelection
		protected internal virtual void DrawPageSelection(Graphics gr, SelectionPainter selectionPainter, PageViewInfo page) {
			// A page with no selection gives null and draws nothing; otherwise the HDC modifiers
			// apply zoom and page origin around the item.
			ISelectionLayoutItem item = documentLayout.SelectionLayout.GetPageSelection(page.Page);
			if (item != null) {
				using (HdcZoomModifier zoom = new HdcZoomModifier(gr, ZoomFactor)) {
					using (HdcOriginModifier origin = new HdcOriginModifier(gr, page.ClientBounds.Location, ZoomFactor)) {
						item.Draw(gr, selectionPainter);
					}
				}
			}
		}
		#endregion
		#region DrawEmptyPages
		protected internal virtual void DrawEmptyPages(Graphics gr) {
			int count = pageViewInfos.Count;
			for (int i = 0; i < count; i++)
				DrawEmptyPage(gr, pageViewInfos[i]);
		}
		/// <summary>
		/// Drawn with the caller's unchanged transform, so ClientBounds is used directly.
		/// </summary>
		protected internal virtual void DrawEmptyPage(Graphics gr, PageViewInfo page) {
			gr.FillRectangle(Brushes.White, page.ClientBounds);
			gr.DrawRectangle(Pens.Black, page.ClientBounds);
		}
		#endregion
		#endregion
		#region DrawCaret
		/// <summary>
		/// Returns without drawing when the caret cannot be resolved to a character on a page that
		/// has a view info. It uses the same transform order as Draw, and the finally block
		/// restores and disposes the saved copy even if drawing throws.
		/// </summary>
		public override void DrawCaret(Graphics gr, Caret caret) {
			if (!caretPosition.Update(DocumentLayoutDetailsLevel.Character))
				return;
			caret.Bounds = caretPosition.CalculateCaretBounds();
			Rectangle clientBounds = caretPosition.PageViewInfo.ClientBounds;
			Matrix matrix = gr.Transform;
			try {
				gr.ResetTransform();
				gr.TranslateTransform(clientBounds.X, clientBounds.Y);
				gr.MultiplyTransform(matrix);
				gr.ScaleTransform(ZoomFactor, ZoomFactor);
				using (HdcZoomModifier zoom = new HdcZoomModifier(gr, ZoomFactor)) {
					using (HdcOriginModifier origin = new HdcOriginModifier(gr, clientBounds.Location, ZoomFactor)) {
						caret.Draw(gr);
					}
				}
			}
			finally {
				gr.Transform = matrix;
				matrix.Dispose();
			}
		}
		#endregion
		#region Reset Pages
		/// <summary>
		/// The caret's cached page is dropped because the view infos are about to be discarded.
		/// After this, LookupPageViewInfoByPage finds nothing until GeneratePages or page
		/// completion refills the collection.
		/// </summary>
		protected internal virtual void ResetPages(PageGenerationStrategyType strategy) {
			caretPosition.InvalidatePageViewInfo();
			this.pageViewInfos.Clear();
			this.pageViewInfoGenerationComplete = false;
			this.pageViewInfoGenerator.Reset(strategy);
		}
		#endregion
		#region OnResize
		/// <summary>
		/// Bounds is stored before the rebuild, which runs while formatting is suspended.
		/// </summary>
		public override void OnResize(Rectangle bounds) {
			SuspendFormatting();
			try {
				Bounds = bounds;
				ResetPages(PageGenerationStrategyType.FirstPageOffset);
				GeneratePages();
			}
			finally {
				ResumeFormatting();
			}
		}
		#endregion
		#region OnScroll
		/// <summary>
		/// Rebuilds with RunningHeight, using the scroll bar value as the height to skip at the
		/// top. The repaint comes after ResumeFormatting, outside the suspension.
		/// </summary>
		protected internal virtual void OnScroll() {
			SuspendFormatting();
			try {
				ResetPages(PageGenerationStrategyType.RunningHeight);
				pageViewInfoGenerator.TopInvisibleHeight = ScrollController.ScrollBar.Value;
				GeneratePages();
			}
			finally {
				ResumeFormatting();
			}
			Control.Refresh();
		}
		#endregion
		#region Suspend/Resume
		/// <summary>
		/// For example, Suspend, Suspend, Resume, Resume makes one BeginDocumentUpdate at the first
		/// call and one EndDocumentUpdate at the last. Calls must be balanced.
		/// </summary>
		protected internal virtual void SuspendFormatting() {
			if (suspendFormattingCount == 0)
				formatter.BeginDocumentUpdate();
			suspendFormattingCount++;
		}
		protected internal virtual void ResumeFormatting() {
			suspendFormattingCount--;
			if (suspendFormattingCount == 0)
				formatter.EndDocumentUpdate();
		}
		#endregion
		#region OnBeginDocumentUpdate/OnEndDocumentUpdate
		/// <summary>
		/// The document's update bracket uses the same counter, so it nests with the view's own
		/// suspensions.
		/// </summary>
		protected internal override void OnBeginDocumentUpdate() {
			SuspendFormatting();
		}
		/// <summary>
		/// Every change drops the caret's cached position. RecalcAllPrimaryFormatting also discards
		/// all view infos and resets the formatting controller before the formatter hears of it;
		/// other consequences keep the pages and only pass on the changed range.
		/// </summary>
		protected internal override void NotifyDocumentChanged(DocumentChangeInfo changeInfo) {
			CaretPosition.Invalidate();
			DocumentPosition2 start = changeInfo.Start;
			DocumentPosition2 end = changeInfo.End;
			if (changeInfo.Consequences == DocumentChangeConsequences.RecalcAllPrimaryFormatting) {
				ResetPages(PageGenerationStrategyType.RunningHeight);
				FormattingController.Reset();
			}
			formatter.UpdateSecondaryPositions(start, end);
			formatter.NotifyDocumentChanged(start, end, changeInfo.Consequences);
		}
		protected internal override void OnEndDocumentUpdate() {
			ResumeFormatting();
		}
		#endregion
		#region HitTest
		/// <summary>
		/// Finds the row under the point first, then the page within that row; either step can
		/// yield null.
		/// </summary>
		protected internal virtual PageViewInfo GetPageViewInfoFromPoint(Point point, bool strictSearch) {
			PageViewInfoRow row = pageViewInfoGenerator.GetPageRowAtPoint(point);
			if (row == null)
				return null;
			return row.GetPageAtPoint(point, strictSearch);
		}
		/// <summary>
		/// Returns null when the point misses every page or lies outside its client rectangle.
		/// Levels up to and including Page return the page itself; finer levels first convert the
		/// point into page coordinates.
		/// </summary>
		protected internal virtual Box HitTestCore(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy) {
			PageViewInfo pageViewInfo = GetPageViewInfoFromPoint(point, true);
			if (pageViewInfo == null)
				return null;
			if (!pageViewInfo.ClientBounds.Contains(point))
				return null;
			if (detailsLevel <= DocumentLayoutDetailsLevel.Page)
				return pageViewInfo.Page;
			Point logicalPoint = CreateLogicalPoint(pageViewInfo, point);
			return DocumentLayout.HitTest(pageViewInfo.Page, logicalPoint, detailsLevel, accuracy);
		}
		/// <summary>
		/// Inverse of CreatePhysicalPoint: removes the page offset, then the zoom. With
		/// ClientBounds at (100,50) and zoom 2, the screen point (300,250) becomes (100,100).
		/// </summary>
		protected internal virtual Point CreateLogicalPoint(PageViewInfo pageViewInfo, Point point) {
			Matrix matrix = new Matrix();
			matrix.Translate(pageViewInfo.ClientBounds.X, pageViewInfo.ClientBounds.Y);
			matrix.Scale(ZoomFactor, ZoomFactor);
			matrix.Invert();
			Point[] points = new Point[] { point };
			matrix.TransformPoints(points);
			return points[0];
		}
		protected internal virtual Point CreatePhysicalPoint(PageViewInfo pageViewInfo, Point point) {
			Matrix matrix = new Matrix();
			matrix.Translate(pageViewInfo.ClientBounds.X, pageViewInfo.ClientBounds.Y);
			matrix.Scale(ZoomFactor, ZoomFactor);
			Point[] points = new Point[] { point };
			matrix.TransformPoints(points);
			return points[0];
		}
		/// <summary>
		/// Transforms the top-left and bottom-right corners and rebuilds the size from their
		/// difference; (10,10,20,5) at zoom 2 with origin (100,50) becomes (120,70,40,10).
		/// </summary>
		protected internal virtual Rectangle CreatePhysicalRectangle(PageViewInfo pageViewInfo, Rectangle bounds) {
			Matrix m = new Matrix();
			m.Translate(pageViewInfo.ClientBounds.X, pageViewInfo.ClientBounds.Y);
			m.Scale(ZoomFactor, ZoomFactor);
			Point[] points = new Point[] { bounds.Location, new Point(bounds.Right, bounds.Bottom) };
			m.TransformPoints(points);
			return new Rectangle(points[0], new Size(points[1].X - points[0].X, points[1].Y - points[0].Y));
		}
		#endregion
		#region Mouse Handlers
		/// <summary>
		/// Any mouse button press places the caret at the click point in control coordinates.
		/// </summary>
		protected internal override void OnMouseDown(MouseEventArgs e) {
			PlaceCaretToPhysicalPointCommand command = new PlaceCaretToPhysicalPointCommand(Control);
			command.PhysicalPoint = new Point(e.X, e.Y);
			command.ExecuteCore();
		}
		#endregion
		#region Caret
		/// <summary>
		/// The caret is hidden before the cached position and selection layout are invalidated,
		/// then shown again, so it reappears at the new selection.
		/// </summary>
		protected internal override void OnSelectionChanged() {
			HideCaret();
			caretPosition.Invalidate();
			DocumentLayout.SelectionLayout.Invalidate();
			ShowCaret();
		}
		protected internal virtual void ShowCaret() {
			Control.ShowCaret();
		}
		protected internal virtual void HideCaret() {
			Control.HideCaret();
		}
		#endregion
		#region CalculateFirstInvisiblePageIndex
		/// <summary>
		/// Gives the index before the page of the first row's first view info, or -1 when that row
		/// has no page; if that page is the document's first, the result is also -1.
		/// </summary>
		protected internal override int CalculateFirstInvisiblePageIndexBackward() {
			PageViewInfoRow row = PageViewInfoGenerator.ActiveGenerator.PageRows.First;
			PageViewInfo page = row.First;
			if (page == null)
				return -1;
			return FormattingController.PageController.Pages.IndexOf(page.Page) - 1;
		}
		/// <summary>
		/// Gives the index after the last shown page; with the last shown page at index 4 this is
		/// 5, which equals Pages.Count when no page follows.
		/// </summary>
		protected internal override int CalculateFirstInvisiblePageIndexForward() {
			PageViewInfoRow row = PageViewInfoGenerator.ActiveGenerator.PageRows.Last;
			PageViewInfo page = row.Last;
			if (page == null)
				return -1;
			return 1 + FormattingController.PageController.Pages.IndexOf(page.Page);
		}
		#endregion
		#region LookupPageViewInfoByPage
		/// <summary>
		/// Linear search comparing pages with ==; returns null when the page has no view info, as
		/// right after ResetPages.
		/// </summary>
		protected internal virtual PageViewInfo LookupPageViewInfoByPage(Page page) {
			PageViewInfoCollection infos = PageViewInfos;
			int count = infos.Count;
			for (int i = 0; i < count; i++)
				if (infos[i].Page == page)
					return infos[i];
			return null;
		}
		#endregion
	}
	#endregion
}
