/*
 * Box collections find the box under a point by binary search, which assumes the boxes are sorted
 * along one axis. A comparable built from the point reports whether the point lies before, inside
 * or after a box. FastHitTestIndexCore turns the search result into an index, and FastHitTestCore
 * hands that box to its own CalcHitTest for the rest of the work. A log-position comparable gives
 * the same three-way answer for document positions.
 */
#region Using Directives

using System.Collections.Generic;
using System.Drawing;
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region BoxCollectionBase
	public class BoxCollectionBase<T> : List<T> where T : Box {
		#region Properties
		/// <summary>
		/// Both First and Last are null on an empty list, since T is constrained to the reference
		/// type Box.
		/// </summary>
		public T First { get { return Count > 0 ? this[0] : default(T); } }
		public T Last { get { return Count > 0 ? this[Count - 1] : default(T); } }
		#endregion

		public void ExportTo(IBoxExporter exporter) {
			int count = Count;
			for (int i = 0; i < count; i++) {
				T box = this[i];
				box.ExportTo(exporter);
			}
		}
		/// <summary>
		/// Returns -1 for an empty list, and also on a miss when strictHitTest is set. On a
		/// non-strict miss, the negative search result is complemented into an index: with Count 3
		/// and a result of ~1, the index is 1. A result of ~Count, which would point past the end,
		/// becomes 0 when the predicate compares greater than First, and Count - 1 otherwise.
		/// </summary>
		protected internal int FastHitTestIndexCore(IComparable<T> predicate, bool strictHitTest) {
			if (Count <= 0)
				return -1;
			int result = Algorithms.BinarySearch<T>(this, predicate);
			if (result >= 0)
				return result;
			if (strictHitTest)
				return -1;
			if (result == ~Count) {
				if (predicate.CompareTo(First) > 0)
					return 0;
				return Count - 1;
			}
			else
				return ~result;
		}
		protected internal Box FastHitTestCore(System.Drawing.Point point, DocumentLayoutDetailsLevel detailsLevel, IComparable<T> predicate, HitTestAccuracy accuracy, bool strictHitTest) {
			int index = FastHitTestIndexCore(predicate, strictHitTest);
			if (index < 0)
				return null;
			Box box = this[index];
			// The chosen box still tests its own Bounds, so an index picked by the non-strict
			// fallback can still produce null.
			return box.CalcHitTest(point, detailsLevel, accuracy);
		}
		protected internal Box FastHitTestAssumingArrangedHorizontally(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy,
			bool strictHitTest) {
			return FastHitTestCore(point, detailsLevel, new BoxAndPointXComparable<T>(point), accuracy, strictHitTest);
		}
		protected internal Box FastHitTestAssumingArrangedVertically(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy,
			bool strictHitTest) {
			return FastHitTestCore(point, detailsLevel, new BoxAndPointYComparable<T>(point), accuracy, strictHitTest);
		}
	}
	#endregion
	#region BoxCollection
	public class BoxCollection : BoxCollectionBase<Box> {
	}
	#endregion
	#region BoxAndLogPositionComparable
	public class BoxAndLogPositionComparable<T> : IComparable<T> where T : Box {
		#region Fields
		DocumentModel documentModel;
		DocumentLogPosition logPosition;
		#endregion
		public BoxAndLogPositionComparable(DocumentModel documentModel, DocumentLogPosition logPosition) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			this.logPosition = logPosition;
		}

		#region Properties
		public DocumentLogPosition LogPosition { get { return logPosition; } }
		public DocumentModel DocumentModel { get { return documentModel; } }
		#endregion

		/// <summary>
		/// Both ends are inclusive. A position equal to the first position, or anywhere up to and
		/// including the last position, compares as 0. A position before the box gives 1, and one
		/// after it gives -1.
		/// </summary>
		public int CompareTo(T box) {
			DocumentPosition2 startPos = box.GetFirstPosition(DocumentModel);
			if (logPosition < startPos.LogPosition)
				return 1;
			// The last position is only computed when the start comparison alone cannot decide.
			if (logPosition > startPos.LogPosition) {
				DocumentPosition2 endPos = box.GetLastPosition(DocumentModel);
				if (logPosition <= endPos.LogPosition)
					return 0;
				return -1;
			}
			return 0;
		}
	}
	#endregion
	#region BoxAndPointXComparable
	public class BoxAndPointXComparable<T> : IComparable<T> where T : Box {
		#region Fields
		int x;
		#endregion
		public BoxAndPointXComparable(Point point) {
			this.x = point.X;
		}

		#region Properties
		public int X { get { return x; } }
		#endregion
		#region IComparable<T> Members

		/// <summary>
		/// The left edge counts as inside and the right edge as outside. For X 10 and width 20, x
		/// 29 gives 0 and x 30 gives -1.
		/// </summary>
		public int CompareTo(T box) {
			Rectangle bounds = box.Bounds;
			if (x < bounds.X)
				return 1;
			if (x >= bounds.Right)
				return -1;
			return 0;
		}
		#endregion
	}
	#endregion

	#region BoxAndPointYComparable
	public class BoxAndPointYComparable<T> : IComparable<T> where T : Box {
		#region Fields
		int y;
		#endregion
		public BoxAndPointYComparable(Point point) {
			this.y = point.Y;
		}

		#region Properties
		public int Y { get { return y; } }
		#endregion
		#region IComparable<T> Members

		/// <summary>
		/// The same rule applies vertically: Y is inclusive and Bottom is exclusive.
		/// </summary>
		public int CompareTo(T box) {
			Rectangle bounds = box.Bounds;
			if (y < bounds.Y)
				return 1;
			if (y >= bounds.Bottom)
				return -1;
			return 0;
		}
		#endregion
	}
	#endregion
}
