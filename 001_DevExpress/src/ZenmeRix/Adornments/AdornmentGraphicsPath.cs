/*
 * Records a path as a sequence of point groups, one group for each AddBeziers call, and exposes
 * the groups in the order they were added.
 */
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Adornments
{
    public class AdornmentGraphicsPath
    {
        private List<AdornmentBezierPoints> _Beziers;
        public AdornmentGraphicsPath()
        {
            _Beziers = new List<AdornmentBezierPoints>();
        }

        public void AddBeziers(Point[] points)
        {
            _Beziers.Add(new AdornmentBezierPoints(points));
        }

        public IEnumerable<AdornmentBezierPoints> Beziers
        {
            get { return _Beziers; }
        }
    }

    public class AdornmentBezierPoints
    {
        private List<Point> _Points;

        public AdornmentBezierPoints(IEnumerable<Point> points)
        {
            // Copies the points, so later changes to the caller's array do not alter the stored
            // group.
            _Points = new List<Point>(points);
        }

        public IEnumerable<Point> Points
        {
            get { return _Points; }
        }
    }
}
