/*
 * A subclass of ZenmeRixEvents with no members of its own, so code that still uses the SolriNex
 * name compiles, with a warning.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;

using DevExpress.ZenmeRix.PlugInCore;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.ZenmeRix.PlugInCore;

namespace DevExpress.SolriNex.PlugInCore
{
	/// <summary>
	/// Obsolete shim over ZenmeRixEvents, hidden from the toolbox and from code completion.
	/// </summary>
	[ToolboxItem(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Obsolete("Use DevExpress.ZenmeRix.PlugInCore.ZenmeRixEvents")]
	public class SolriNexEvents : ZenmeRixEvents
	{
		public SolriNexEvents(IContainer container): base(container)
		{
			// The container has already been passed to the base constructor, and this line adds
			// the instance to it as well.
			container.Add(this);
		}
		public SolriNexEvents() :base() {}
	}
}
