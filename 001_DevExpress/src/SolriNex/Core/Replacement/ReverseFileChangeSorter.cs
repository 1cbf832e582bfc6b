/*
 * Orders FileChange objects from the last start point in the document to the first, so applying
 * them in this order does not shift the positions of changes still waiting earlier in the text.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core.Replacement {
    public class ReverseFileChangeSorter : IComparer {
            #region IComparer Members
        int IComparer.Compare(object x, object y) {
            return Compare(x as FileChange, y as FileChange);
        }
        public int Compare(FileChange x, FileChange y) {
            // Nulls sort first; arguments that are not FileChange objects count as null.
            if (x==null && y==null)
                return 0;
            else if (x==null)
                return -1;
            else if (y==null)
                return 1;
            else if (ReferenceEquals(x, y))
                return 0;

            DevExpress.SolriNex.StructuralParser.SourceRange sourceRange1 = x.Range;
            DevExpress.SolriNex.StructuralParser.SourceRange sourceRange2 = y.Range;
            DevExpress.SolriNex.StructuralParser.SourcePoint startPoint1 = sourceRange1.Start;
            DevExpress.SolriNex.StructuralParser.SourcePoint startPoint2 = sourceRange2.Start;
            // Ends are not compared; at a shared start the larger Order comes first, so Order 2
            // precedes Order 1.
            if (startPoint1 == startPoint2) {
                if (x.Order == y.Order)
                    return 0;
                if (x.Order < y.Order)
                    return 1;
                return -1;
            }
            return -startPoint1.CompareTo(startPoint2);
        }
        #endregion
    }
}
