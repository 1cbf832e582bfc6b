using System;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Thrown when an item loaded on demand (an action, text command, tool window or type) is
	/// still not set after the package that should supply it has loaded.
	/// </summary>
	public class DemandLoadException : Common.ZenmeRixException
	{
		public DemandLoadException(string message) : base(message) {}
	}

	/// <summary>
	/// Thrown when a type handed in as an options page is not a registered options page.
	/// </summary>
	public class OptionsPageException : Common.ZenmeRixException
	{
		public OptionsPageException(string message) : base(message) {}
	}
}
