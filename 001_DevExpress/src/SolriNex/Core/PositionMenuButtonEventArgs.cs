/*
 * Pairs a menu container with a menu button for a positioning event, and exposes both read-only.
 */
using System;
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Menus;

namespace DevExpress.SolriNex.Core
{
	public class PositionMenuButtonEventArgs : EventArgs
	{
		private IMenuContainer _Container;
		private IMenuButton _Button;

		internal PositionMenuButtonEventArgs(IMenuContainer container, IMenuButton button)
			: base()
		{
			// Both checks run before any field is set, so Container and Button, which have no
			// setters, are never null afterwards.
			if (container == null)
				throw new ArgumentNullException("container");
			if (button == null)
				throw new ArgumentNullException("button");
			_Container = container;
			_Button = button;
		}
		public IMenuContainer Container { get { return _Container; } }
		public IMenuButton Button { get { return _Button; } }
	}
}
