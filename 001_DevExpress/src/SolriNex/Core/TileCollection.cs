/*
 * Holds tiles in an untyped list and hit-tests them. Both lookups scan in list order and return
 * the first match, or null if nothing matches, so the earliest of several overlapping tiles wins.
 * Remove goes through Tile.Equals and so removes the first tile with equal bounds.
 */
using System;
using System.Collections;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class TileCollection : CollectionBase
	{
		public int Add(Tile aTile)
		{
			return InnerList.Add(aTile);
		}

		public void Insert(int index, Tile aTile)
		{
			InnerList.Insert(index, aTile);
		}

		public void Remove(Tile aTile)
		{
			InnerList.Remove(aTile);
		}

		public Tile Find(Point point)
		{
			// Rectangle.Contains excludes the right and bottom edges, so a point on those edges
			// misses the tile.
			foreach (Tile tile in this)
				if (tile.Bounds.Contains(point))
					return tile;
			return null;
		}

		public Tile GetIntersectedTile(Rectangle bounds)
		{
			foreach (Tile tile in this)
				if (bounds.IntersectsWith(tile.Bounds))
					return tile;
			return null;
		}

		public Tile Find(int x, int y)
		{
			return Find(new Point(x, y));
		}

		public Tile this[int aIndex]
		{
			get
			{
				return (Tile)InnerList[aIndex];
			}
		}

	}
}
