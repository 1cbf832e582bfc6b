using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
  /// <summary>
  /// Tracks the arrows on screen so new ones can avoid the screen edges and each other.
  /// </summary>
  internal sealed class ArrowManager
  {
    static ArrayList _ArrowCollection = new ArrayList();

    public static void Add(Arrow aArrow)
    {
      _ArrowCollection.Add(aArrow);
    }

    public static bool PositionOccupied(float aDistance, float aAngle, Region aRegion, Point aHotPoint, System.Drawing.Point aScreenPos, Screen aScreen, Graphics aGraphics)
    {
      if (aRegion == null)
        return false;

      //Check to see if arrow is out of bounds of the screen
      Region newRegion = aRegion.Clone();
      // Places the region in screen coordinates, hot point at aScreenPos, to test it against the
      // screen bounds.
      newRegion.Translate(-aHotPoint.X + aScreenPos.X, -aHotPoint.Y + aScreenPos.Y);
      RectangleF arrowBounds = newRegion.GetBounds(aGraphics);
      newRegion.Dispose();
      Rectangle bounds = new Rectangle((int)System.Math.Round(arrowBounds.X), (int)System.Math.Round(arrowBounds.Y), (int)System.Math.Round(arrowBounds.Width), (int)System.Math.Round(arrowBounds.Height));
      if (!aScreen.Bounds.Contains(bounds))
        return true;

      //Check to see if the arrow occupies the same space as other arrows
      foreach (Arrow arrowIter in _ArrowCollection)
      {
        // The same angle and distance as an existing arrow would give the same shape, so this
        // counts as occupied without a region test.
        if (arrowIter.Angle == aAngle && arrowIter.Distance == aDistance)
          return true;
      }

      //Move the current arrow's region to start at (0,0)
      newRegion = aRegion.Clone();
      // Arrows are compared relative to their own hot points, not to their screen positions.
      newRegion.Translate(-aHotPoint.X, -aHotPoint.Y);

      //Spin through the current Arrows to see if the regions intersect
      //At this point the regions are matched with the hot points at (0, 0)
      foreach (Arrow arrowIter in _ArrowCollection)
      {
        Region possibleRegion = newRegion.Clone();
        Region arrowRegion = arrowIter.Region.Clone();

        arrowRegion.Translate(-arrowIter.HotPoint.X, -arrowIter.HotPoint.Y);
        possibleRegion.Intersect(arrowRegion);

        bool occupied = !possibleRegion.IsEmpty(aGraphics);
        possibleRegion.Dispose();
        arrowRegion.Dispose();
        if (occupied)
        {
          newRegion.Dispose();
          return true;
        }
      }
      newRegion.Dispose();
      return false;
    }

    public static void Remove(Arrow aArrow)
    {
      _ArrowCollection.Remove(aArrow);
    }

    public ArrowManager() { }

    public static int Count
    {
      get { return _ArrowCollection.Count; }
    }
  }
}
