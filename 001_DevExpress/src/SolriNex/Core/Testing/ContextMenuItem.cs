/*
 * Wraps a Windows Forms menu item inside a context menu and carries the code element and tests the
 * item applies to. The wrapped item's Click is re-raised as this object's Click event. Remove
 * raises Removed, detaches the item from its menu and drops all references. Exceptions thrown by
 * handlers of either event are logged and not passed on.
 */
using System;
using System.Collections.Generic;

using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core.Testing
{
	public class ContextMenuItem
	{
		private ToolStripMenuItem _Item;
		private ContextMenuStrip _ContextMenu;
		private TestMethodCollection _Tests;
		private IElement _Element;

		public ContextMenuItem(ToolStripMenuItem item, ContextMenuStrip contextMenu)
		{
			_ContextMenu = contextMenu;
			_Item = item;

			// Unsubscribed in Remove; a new delegate for the same target and method compares
			// equal, so the -= there detaches this handler.
			this._Item.Click += new EventHandler(Item_Click);
		}

		public void Remove()
		{
			if (Removed != null)
			{
				try
			    {
					Removed(this);
			    }
			    catch (Exception ex)
			    {
					Log.SendExceptionSync(ex);
			    }
			}
			// Runs after the Removed handlers, so those handlers can still read Item, Tests and
			// Element before everything is cleared.
			this._ContextMenu.Items.Remove(this.Item);
			this.Item.Click -= new EventHandler(Item_Click);
			this._Item = null;
			this._ContextMenu = null;
			this._Tests = null;
			this._Element = null;
		}

		/// <summary>
		/// This method should not be called manually
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetData(IElement element, TestMethodCollection tests)
		{
			this._Element = element;
			this._Tests = tests;
		}

		#region Properties
		public ToolStripMenuItem Item
		{
			get { return _Item; }
		}

		public TestMethodCollection Tests
		{
			get { return _Tests; }
		}

		public bool IsNamespace
		{
			get { return Element is INamespaceElement; }
		}

		public bool IsType
		{
			get { return _Element is ITypeElement; }
		}

		public bool IsMethod
		{
			get { return Element is IMethodElement; }
		}

		public IElement Element
		{
			get { return _Element; }
		}
		#endregion

		private void Item_Click(object sender, EventArgs e)
		{
            if (Click != null)
			{
				try
			    {
					Click(this);
			    }
			    catch (Exception ex)
			    {
					Log.SendExceptionSync(ex);
			    }
			}
		}

		public delegate void ContextMenuItemEventHandler(ContextMenuItem sender);
		public event ContextMenuItemEventHandler Click;
		public event ContextMenuItemEventHandler Removed;
	}
}
