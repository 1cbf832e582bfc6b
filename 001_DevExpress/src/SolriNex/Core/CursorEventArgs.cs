/*
 * Event data carrying a cursor that handlers may read or replace; the parameterless constructor
 * starts with the Hand cursor.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class CursorEventArgs : EventArgs
	{
		private DevExpress.ZenmeRix.Platform.Drawing.Cursor _Cursor;
		public CursorEventArgs()
			: this(DevExpress.ZenmeRix.Platform.Drawing.Cursor.Hand) { }
		public CursorEventArgs(DevExpress.ZenmeRix.Platform.Drawing.Cursor cursor)
		{
			_Cursor = cursor;
		}

		public DevExpress.ZenmeRix.Platform.Drawing.Cursor Cursor
		{
			get { return _Cursor; }
			set { _Cursor = value; }
		}
	}
}
