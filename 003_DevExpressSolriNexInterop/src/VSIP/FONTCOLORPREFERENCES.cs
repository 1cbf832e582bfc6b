namespace DevExpress.SolriNex.Interop.VSIP
{
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// The text manager's font and colour preferences (IVsTextManager.GetUserPreferences), laid out as the
	/// host's own structure so that a block filled through one reads through the other. The GUID pointers
	/// point at memory the caller allocates.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct FONTCOLORPREFERENCES
	{
		public IntPtr pguidColorService;
		public IntPtr pColorTable;
		public IntPtr hRegularViewFont;
		public IntPtr hBoldViewFont;
		public IntPtr pguidFontCategory;
		public IntPtr pguidColorCategory;

		/// <summary>
		/// Writes the colour service's GUID into the memory pguidColorService points at.
		/// </summary>
		public void SetColorService(Guid colorService)
		{
			Marshal.StructureToPtr(colorService, pguidColorService, false);
		}
	}
}
