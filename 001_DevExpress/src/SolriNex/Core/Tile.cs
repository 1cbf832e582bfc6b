/*
 * A tile is a rectangle on an editor text view that carries an arbitrary object. Cursor and mouse
 * notifications are forwarded to the owning event hub only when the hub reports that it handles
 * that kind of event. Invalidate repaints just the tile's bounds, and only after SetTextView has
 * supplied a view that implements IGdiTextView. Equality and hashing use Bounds alone, so two
 * separate tiles covering the same rectangle compare equal.
 */
using System;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	public class Tile
	{
		private Rectangle _Bounds;
		private Object _Object;
		private CoreEventHub _Owner;
		private TextView _TextView;

		public Tile(CoreEventHub owner, Rectangle bounds, Object obj)
		{
			_Bounds = bounds;
			_Object = obj;
			_Owner = owner;
		}

		public void Invalidate()
		{
			// Does nothing before SetTextView runs, or when the view is not a GDI view.
			IGdiTextView gdiTextView = _TextView as IGdiTextView;
			if (gdiTextView != null)
				gdiTextView.Invalidate(_Bounds);
		}

		internal void OnSetCursor(EditorSetCursorEventArgs ea)
		{
			if (_Owner != null && _Owner.HandlesTileSetCursor)
				_Owner.OnTileSetCursor(this, ea);
		}

		internal void OnMouseDown(EditorMouseEventArgs ea)
		{
			if (_Owner != null && _Owner.HandlesTileMouseDown)
				_Owner.OnTileMouseDown(this, ea);
		}

		internal void OnDoubleClick(EditorMouseEventArgs ea)
		{
			if (_Owner != null && _Owner.HandlesTileDoubleClick)
				_Owner.OnTileDoubleClick(this, ea);
		}

		internal void OnMouseEnter()
		{
			if (_Owner != null && _Owner.HandlesTileMouseEnter)
				_Owner.OnTileMouseEnter(this);
		}

		internal void OnMouseLeave()
		{
			if (_Owner != null && _Owner.HandlesTileMouseLeave)
				_Owner.OnTileMouseLeave(this);
		}

		internal void SetTextView(TextView textView)
		{
			_TextView = textView;
		}

		public Rectangle Bounds
		{
			get { return _Bounds; }
			set { _Bounds = value; }
		}

		public Object Object
		{
			get { return _Object; }
			set { _Object = value; }
		}

		public CoreEventHub Owner
		{
			get { return _Owner; }
			set { _Owner = value; }
		}

		public TextView TextView
		{
			get { return _TextView; }
		}

		#region Comparison and Hashing Support Methods
		/// <summary>
		/// Hash and equality both come from Bounds, so changing Bounds on a tile held in a
		/// hash-based collection leaves it under its old hash.
		/// </summary>
		public override int GetHashCode()
		{
			return _Bounds.GetHashCode();
		}
		/// <summary>
		/// Dereferences the tile without checking it, so converting a null tile throws
		/// NullReferenceException.
		/// </summary>
		public static implicit operator Rectangle(Tile tile)
		{
			return tile._Bounds;
		}

		public override bool Equals(object obj)
		{
			if (obj == null)
				return false;
			return ((obj is Tile) && Equals((Tile)obj));
		}

		/// <summary>
		/// Matching bounds already return true, so the identity test only matters when the bounds
		/// differ, and then it never succeeds.
		/// </summary>
		public bool Equals(Tile tile)
		{
			if ((object)tile == null)
				return false;
			if (tile.Bounds == Bounds)
				return true;
			if ((object)tile == (object)this)
				return true;
			return false;
		}
		public static bool operator ==(Tile tile1, Tile tile2)
		{
			if ((object)tile1 == null)
				return ((object)tile2 == null);
			return tile1.Equals(tile2);
		}
		public static bool operator !=(Tile tile1, Tile tile2)
		{
			return !(tile1 == tile2);
		}

		#endregion
	}
}
