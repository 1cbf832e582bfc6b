/*
 * Carries a VisualStudioVersion, which is Unknown when none is given, plus a Handled flag that
 * starts false; the type does not derive from EventArgs.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class VisualStudioSupportedEventArgs
	{
		VisualStudioVersion _Version;
		bool _Handled;
		public VisualStudioSupportedEventArgs()
		{
			_Version = VisualStudioVersion.Unknown;
		}
		public VisualStudioSupportedEventArgs(VisualStudioVersion version)
		{
			_Version = version;
		}
		public VisualStudioVersion Version { get { return _Version; } }
		public bool Handled { get { return _Handled; } set { _Handled = value; } }
	}
}
