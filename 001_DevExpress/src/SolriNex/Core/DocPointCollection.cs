/*
 * Keeps a typed list of DocPoints and records the lowest and highest Row values passed to Add.
 */
using System.Collections;

namespace DevExpress.SolriNex.Core {
	public class DocPointCollection : CollectionBase {
		private int _FirstRow;
		private int _LastRow;
		public int Add(DocPoint docPoint) {
			// A _LastRow of 0 is treated as "nothing added yet", so while it is 0 each Add resets
			// both bounds: adding rows 0 and then 5 gives FirstRow 5.
			if (_LastRow == 0) {
				_FirstRow = docPoint.Row;
				_LastRow = docPoint.Row;
			}
			else {
				if (docPoint.Row < _FirstRow)
					_FirstRow = docPoint.Row;
				if (docPoint.Row > _LastRow)
					_LastRow = docPoint.Row;
			}
			// The bounds use Row as read at the time of adding; Insert, Remove and the indexer
			// setter leave them unchanged.
			return List.Add(docPoint);
		}
		/// <summary>
		/// Matching is by reference, because DocPoint defines no == operator, so an equal position
		/// held in another instance isn't found.
		/// </summary>
		public int IndexOf(DocPoint docPoint) {
			for (int i = 0; i < List.Count; i++)
				if ((DocPoint)List[i] == docPoint)
					return i;
			return -1;
		}
		public void Insert(int index, DocPoint docPoint) {
			List.Insert(index, docPoint);
		}
		public void Remove(DocPoint docPoint) {
			List.Remove(docPoint);
		}
		public DocPoint Find(DocPoint docPoint) {
			foreach (DocPoint item in this)
				if (item == docPoint)
					return item;
			return null;
		}
		public bool Contains(DocPoint docPoint) {
			return Find(docPoint) != null;
		}
		public DocPoint this[int index] {
			get { return (DocPoint)List[index]; }
			set { List[index] = value; }
		}
		public int FirstRow { get { return _FirstRow; } }
		public int LastRow { get { return _LastRow; } }
	}
}
