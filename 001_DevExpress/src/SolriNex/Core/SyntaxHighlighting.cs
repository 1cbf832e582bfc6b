/*
 * Holds three colors read from the Core/Colors option storage under the InsertExpansion section,
 * with built-in defaults until ReloadColors runs. An exception while reading is logged and
 * swallowed, and the colors assigned before it stay in place.
 */
using System;
using System.Drawing;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
	public class SyntaxHighlighting
	{
		private Color _TextCommand = Color.Red;
		private Color _StringProvider = Color.DarkBlue;
		private Color _Alias = Color.DarkOrange;

		public void ReloadColors()
		{
			try
			{
				using (DecoupledStorage storage = SolriNex.Options.GetStorage("Core", "Colors"))
				{
					_TextCommand = storage.ReadColor("InsertExpansion", "TextCommand", Color.Red);
					_StringProvider = storage.ReadColor("InsertExpansion", "StringProvider", Color.DarkBlue);
					_Alias = storage.ReadColor("InsertExpansion", "Alias", Color.DarkOrange);
				}
			}
			catch (Exception ex)
			{
				Log.SendException("Exception raised reading persistent color settings.", ex);
			}
		}
		public Color StringProvider
		{
			get { return _StringProvider; }
		}
		public Color TextCommand
		{
			get { return _TextCommand; }
		}
		public Color Alias
		{
			get { return _Alias; }
		}
	}
}
