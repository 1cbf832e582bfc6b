/*
 * Groups Visual Studio window GUID strings: the constructor creates one WindowGuids instance, and
 * Windows returns that same instance on every read.
 */
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.SolriNex.Core
{
	public class GUIDsServices
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public GUIDsServices()
		{
			_Windows = new WindowGuids();
		}

		#region Fields
		WindowGuids _Windows;
		#endregion

		public WindowGuids Windows
		{
			get { return _Windows; }
		}

		public class WindowGuids
		{
#pragma warning disable 1591
			public readonly string HelpPage = "{E8B06F52-6D01-11D2-AA7D-00C04F990343}";
#pragma warning restore 1591
		}

	}

}
