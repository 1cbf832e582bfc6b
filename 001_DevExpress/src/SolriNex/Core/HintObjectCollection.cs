/*
 * Typed list of HintObject children for surfaces. It keeps them in order, finds them by reference
 * or by name, renders them in index order and computes the rectangle that covers them all.
 */
using System.Drawing;
using System.Collections;

namespace DevExpress.SolriNex.Core {
  public class HintObjectCollection : CollectionBase {
    public int Add(HintObject hintObject) {
      return List.Add(hintObject);
    }

    /// <summary>
    /// Adds through InnerList, so CollectionBase's validation and insert hooks are bypassed for
    /// these items, unlike Add and Insert.
    /// </summary>
    public void AddRange(HintObjectCollection objects) {
      InnerList.AddRange(objects);
    }

    /// <summary>
    /// Compares by reference, not Equals, and returns -1 when the object is absent.
    /// </summary>
    public int IndexOf(HintObject hintObject) {
      for (int i = 0; i < List.Count; i++) {
        if (this[i] == hintObject)
          return i;
      }

      return -1;
    }

    public void Insert(int index, HintObject hintObject) {
      List.Insert(index, hintObject);
    }

    public void Remove(HintObject hintObject) {
      List.Remove(hintObject);
    }

    public HintObject Find(HintObject hintObject) {
      foreach (HintObject obj in this) {
        if (obj == hintObject)
          return obj;
      }

      return null;
    }

    /// <summary>
    /// Returns the first object whose Name matches, or null when none does.
    /// </summary>
    public HintObject FindByName(string name) {
      foreach (HintObject obj in this) {
        if (obj.Name == name)
          return obj;
      }

      return null;
    }

    public bool Contains(HintObject hintObject) {
      return (Find(hintObject) != null);
    }

    private void ExtendLeftAndTop(HintObject obj, ref int left, ref int top) {
      if (left > obj.Left)
        left = obj.Left;

      if (top > obj.Top)
        top = obj.Top;
    }

    private void ExtendRightAndBottom(HintObject obj, ref int right, ref int bottom) {
      if (right < obj.Right)
        right = obj.Right;

      if (bottom < obj.Bottom)
        bottom = obj.Bottom;
    }

    // Render all of our objects into the graphics object passed in
    public void Render(Graphics g) {
      for (int i = 0; i < Count; i++)
        this[i].Render(g);
    }

    // Get the bounds that fully encompasses all of our objects
    public Rectangle GetMaxBounds() {
      // The extremes start at zero, so the result always includes the origin. For example, one
      // object at (10, 10) sized 5 by 5 gives (0, 0, 15, 15), and an empty collection gives an
      // empty rectangle at the origin.
      int left = 0;
      int top = 0;
      int right = 0;
      int bottom = 0;

      for (int i = 0; i < Count; i++) {
        HintObject obj = this[i];

        ExtendLeftAndTop(obj, ref left, ref top);
        ExtendRightAndBottom(obj, ref right, ref bottom);
      }

      return new Rectangle(left, top, right - left, bottom - top);
    }

    #region read-write properties
    public HintObject this[int index] {
      get { return (HintObject)List[index]; }
      set { List[index] = value; }
    }
    #endregion
  }
}
