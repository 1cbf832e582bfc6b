/*
 * Measures a curved code arrow's Bounds at line heights 16 and 32 with the same head and tail, and
 * requires the taller line to give a wider rectangle.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    public class GdiBasePainterTests
    {
        [Fact]
        public void BoundsFollowANewLineHeight()
        {
            using (GdiCurvedCodeArrow arrow = new GdiCurvedCodeArrow())
            {
                arrow.LineHeight = 16;
                arrow.Head = new Point(100, 100);
                arrow.Tail = new Point(100, 200);
                Rectangle small = arrow.Bounds;
                arrow.LineHeight = 32;
                Rectangle large = arrow.Bounds;
                // If the check fails, the message shows both rectangles.
                Assert.True(large.Width > small.Width, small + " then " + large);
            }
        }
    }
}
