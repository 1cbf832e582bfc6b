/*
 * Base for shapes painted over an editor view: Show subscribes to the editor's foreground-paint
 * and scroll events and invalidates the shape's bounds, each paint calls Paint, and Hide or
 * Dispose unsubscribes. Bounds are computed lazily and cached until reset, a LineHeight change
 * runs the scaling hooks in order, and a scroll while shown calls InvalidateCoordinates.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

using DevExpress.ZenmeRix.Platform.GraphicsDevice;
namespace DevExpress.SolriNex.Core
{
    using System.Drawing;

    public abstract class GdiBasePainter : IDisposable {
		protected Rectangle _BoundsRect = Rectangle.Empty;
		int _LineHeight;
		TextView _TextView;
		bool _HandlingForegroundPaint;

		public EditorScrolledEventHandler EditorScrolled;

		public GdiBasePainter() {
		}

		/// <summary>
		/// Order matters: bounds are cleared first, then subclasses recompute scales, then they
		/// react to the new values.
		/// </summary>
		protected void InvalidateScaling() {
			OnScalingValuesCalculating();
			CalculateScalingValues();
			OnScalingValuesCalculated();
		}

		protected virtual void OnScalingValuesCalculating() {
			_BoundsRect = Rectangle.Empty;
		}

		protected virtual void CalculateScalingValues() {
		}

		protected virtual void OnScalingValuesCalculated() {
		}

		protected virtual void InvalidateCoordinates() {
		}

		#region Event Handlers
		void EventNexus_EditorPaintForeground(EditorPaintEventArgs ea) {
			Paint(ea.Graphics);
		}
		#endregion

		void RemoveEditorPaintForegroundHandler() {
			if (!_HandlingForegroundPaint)
				return;

			_HandlingForegroundPaint = false;
			EventNexus.EditorPaintForeground -= new EditorPaintEventHandler(EventNexus_EditorPaintForeground);
			EventNexus.EditorScrolled -= new EditorScrolledEventHandler(EventNexus_EditorScrolled);
		}


		public abstract void Paint(Graphics graphics);
		protected abstract void CalculateBounds();

		/// <summary>
		/// The current bounds are invalidated before subscribing; the flag keeps repeated Show
		/// calls from adding the handlers twice.
		/// </summary>
		public void Show() {
			if (_TextView != null) {
				IGdiTextView GdiTextView = _TextView as IGdiTextView;
				if (GdiTextView != null)
					GdiTextView.Invalidate(Bounds);
			}
			if (!_HandlingForegroundPaint) {
				_HandlingForegroundPaint = true;
				EventNexus.EditorPaintForeground += new EditorPaintEventHandler(EventNexus_EditorPaintForeground);
				EventNexus.EditorScrolled += new EditorScrolledEventHandler(EventNexus_EditorScrolled);
			}
		}

		/// <summary>
		/// Invalidating before unsubscribing makes the next repaint cover the area without the
		/// shape.
		/// </summary>
		public void Hide() {
			if (_TextView != null) {
				IGdiTextView GdiTextView = _TextView as IGdiTextView;
				if (GdiTextView != null)
					GdiTextView.Invalidate(Bounds);
			}
			RemoveEditorPaintForegroundHandler();
		}

		/// <summary>
		/// Does nothing while hidden, since no paint handler would draw the shape anyway.
		/// </summary>
		public void Invalidate() {
			if (!_HandlingForegroundPaint)
				return;
			Invalidate(_TextView);
		}

		public void Invalidate(TextView textView) {
			if (textView == null)
				return;

			IGdiTextView GdiTextView = textView as IGdiTextView;
			if (GdiTextView != null)
				GdiTextView.Invalidate(Bounds);
		}

		public Rectangle Bounds {
			get {
				if (_BoundsRect == Rectangle.Empty)
					CalculateBounds();
				return _BoundsRect;
			}
		}

		public int LineHeight {
			get { return _LineHeight; }
			set {
				if (_LineHeight == value)
					return;
				_LineHeight = value;
				InvalidateScaling();
			}
		}

		public TextView TextView {
			get { return _TextView; }
			// Taking the view's LineHeight goes through its setter, so scaling is recalculated
			// only when the height differs.
			set {
				if (_TextView == value)
					return;
				_TextView = value;
				if (_TextView != null)
					LineHeight = _TextView.LineHeight;
			}
		}

		#region IDisposable Members
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected virtual void Dispose(bool disposing) {
			if (disposing)
				RemoveEditorPaintForegroundHandler();
		}
		#endregion

		/// <summary>
		/// Screen coordinates move with scrolling, so cached geometry is dropped only while shown;
		/// the public EditorScrolled callback is raised either way.
		/// </summary>
		void EventNexus_EditorScrolled(EditorScrolledEventArgs ea) {
			if (_HandlingForegroundPaint)
				InvalidateCoordinates();
			if (EditorScrolled != null)
				EditorScrolled(ea);
		}
    }
}
