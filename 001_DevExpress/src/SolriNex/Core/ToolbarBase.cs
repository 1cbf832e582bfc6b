/*
 * Base for a named toolbar that fills itself with a button for every registered action whose
 * toolbar item asks to be placed on a toolbar. Construction finds an existing bar by Name, or
 * creates a hidden bar when enabled. Visibility is read from decoupled storage and written back on
 * unload. Buttons are added once loading completes: indexed actions come first in index order,
 * then unindexed ones after a group separator. Each click is routed back to its action through a
 * caption-plus-index key. With onlyInTextDocuments set, window activation enables or disables the
 * buttons depending on whether a text document is active.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Menus;
using DevExpress.SolriNex.Diagnostics.Core;
using System.Timers;
using DevExpress.Images;
using System.Resources;
using System.Drawing;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A null on either side yields -1; List.Sort never passes nulls here, because
	/// GetToolbarActions skips them.
	/// </summary>
	public class ToolbarActionComparer : IComparer<ToolbarAction>
	{
		public int Compare(ToolbarAction firstAction, ToolbarAction secondAction)
		{
			if (firstAction == null || secondAction == null)
				return -1;
			return firstAction.Index.CompareTo(secondAction.Index);
		}
	}

	[EditorBrowsable(EditorBrowsableState.Never)]
	public abstract class ToolbarBase
	{
		private const string STR_Category = "Core";
		private const string STR_General = "General";
		private const string STR_Visible = "Visible";

		private MenuBar _Bar;
		private bool _OnlyInTextDocuments;
		private bool _Visible;
		private bool _Enabled = true;
		private Dictionary<string, Action> _Actions;
		protected abstract string Name { get; }

		public ToolbarBase() : this(false)
		{ }

		public ToolbarBase(bool onlyInTextDocuments) : this(true, onlyInTextDocuments)
		{ }

		/// <summary>
		/// Name is read here before a derived constructor has run, so a derived Name must not
		/// depend on fields that constructor sets.
		/// </summary>
		public ToolbarBase(bool enabled, bool onlyInTextDocuments)
		{
			_Actions = new Dictionary<string, Action>();

			_OnlyInTextDocuments = onlyInTextDocuments;

			if (onlyInTextDocuments)
				EventNexus.WindowActivated += new WindowActivatedHandler(EventNexus_WindowActivated);

			// A failed lookup is swallowed and leaves _Bar null, so InitBar creates a new bar.
			try
			{ _Bar = SolriNex.Menus.GetMenuBar(Name); }
			catch { }

			// Going through the setter means a disabled toolbar deletes any bar found above. An
			// enabled one with no bar runs InitBar there, and the InitBar call below then only
			// rereads the stored visibility.
			Enabled = enabled;

			if (Enabled)
				InitBar();

			EventNexus.ZenmeRixUnloading += new ZenmeRixUnloadingEventHandler(EventNexus_ZenmeRixUnloading);
			EventNexus.ZenmeRixLoaded += new ZenmeRixLoadedEventHandler(EventNexus_ZenmeRixLoaded);
		}

		private void InitBar()
		{
			if (Bar == null)
				CreateBar();
			if (Bar == null)
				return;

			LoadPosition();
		}

		private void CreateBar()
		{
			if (SolriNex.Menus == null)
				return;

			// A new bar starts hidden. Its storage is cleared so that LoadPosition falls back to
			// its default of visible instead of reading stale values.
			_Bar = SolriNex.Menus.Bars.Add(Name, false);
			if (Bar == null)
				return;

			Bar.Visible = false;
			Bar.Position = BarPosition.InCoreToolbarRow;

			using (DecoupledStorage storage = GetStorage())
				storage.ClearAll();
		}

		private void ClearBar()
		{
			if (Bar == null)
				return;

			// Removes from the end so that the remaining indices stay valid.
			for (int i = Bar.Count - 1; i >= 0; i--)
				Bar.RemoveAt(i);
		}

		private void LoadPosition()
		{
			using (DecoupledStorage storage = GetStorage())
				_Visible = storage.ReadBoolean(STR_General, STR_Visible, true);
		}

		private void SavePosition()
		{
			// Clears the storage first, so the visibility flag is the only value saved.
			if (_Enabled == false || Bar == null)
				return;

			using (DecoupledStorage storage = GetStorage())
			{
				storage.ClearAll();

				_Visible = Bar.Visible;
				storage.WriteBoolean(STR_General, STR_Visible, _Visible);
			}
		}

		private bool ContainsVisibleControls()
		{
			if (Bar == null)
				return false;
			foreach (IMenuControl item in Bar)
				if (item.Visible)
					return true;
			return false;
		}

		private void UpdateVisibility(bool visible)
		{
			if (Bar == null)
				return;
			// A bar is never shown unless it has at least one visible control; hiding is always
			// allowed.
			if (visible && !ContainsVisibleControls())
				return;

			if (Bar.Visible == visible)
				return;
			Bar.Visible = visible;
		}

		private DecoupledStorage GetStorage()
		{
			// The storage section is Name plus "_Toolbar", so each toolbar keeps its own settings.
			return new DecoupledStorage(STR_Category, Name + "_Toolbar");
		}

		/// <summary>
		/// Indexed actions are sorted ascending, while unindexed ones (negative Index) keep their
		/// registration order and go last. For indices 2, -1, 0, -1 the order is 0, 2, then both -1
		/// items, with the first of these starting a group.
		/// </summary>
		private List<ToolbarAction> GetToolbarActions() 
		{
			List<ToolbarAction> customIndexActions = new List<ToolbarAction>();
			List<ToolbarAction> noIndexActions = new List<ToolbarAction>();
			ToolbarAction toolbarAction;
			foreach (Action action in SolriNex.Actions)
			{
				if (action == null)
					continue;

				toolbarAction = action.ToolbarItem;
				if (toolbarAction == null || !toolbarAction.PlaceIntoToolbar)
					continue;

				if (toolbarAction.Index < 0)
					noIndexActions.Add(toolbarAction);
				else
					customIndexActions.Add(toolbarAction);

				// The key is caption plus index, for example "Find" and 3 give "Find3". Two
				// actions with the same caption and index make Dictionary.Add throw
				// ArgumentException.
				_Actions.Add(Convert.ToString(toolbarAction.Caption + toolbarAction.Index), action);
			}
			customIndexActions.Sort(new ToolbarActionComparer());
			if (noIndexActions != null && noIndexActions.Count > 0)
			{
				noIndexActions[0].BeginGroup = true;
				customIndexActions.AddRange(noIndexActions);
			}
			return customIndexActions;
		}

		protected void EnableButtons()
		{
			// Does nothing for a text-only toolbar while no text document is active.
			if (Bar == null || _OnlyInTextDocuments && !IsTextDocumentActive)
				return;

			foreach (IMenuControl item in Bar)
				item.Enabled = true;
		}

		protected void DisableButtons()
		{
			// Acts only for a text-only toolbar with no text document active, so in AddButtons
			// every other toolbar keeps its buttons enabled.
			if (!_OnlyInTextDocuments || IsTextDocumentActive || Bar == null)
				return;

			foreach (IMenuControl item in Bar)
				item.Enabled = false;
		}

		/// <summary>
		/// Designer windows, whose object's text ends with "Design.DesignerHost", and windows
		/// without a document do not count as text documents.
		/// </summary>
		protected bool IsTextDocument(Window window)
		{
			if (window == null)
				return false;
			if (window.Object == null)
				return false;
			if (window.Object.ToString().EndsWith("Design.DesignerHost"))
				return false;
			if (window.Document == null)
				return false;
			return true;
		}

		protected void UpdateVisibility()
		{
			if (_Enabled == false)
				return;

			UpdateVisibility(_Visible);
		}

		protected MenuBar Bar
		{
			get { return _Bar; }
		}

		protected bool IsTextDocumentActive
		{
			get
			{
				Window window = null;
				// Errors while reading the active window are logged and treated as no window,
				// which gives false.
				try
				{
					window = SolriNex.ApplicationObject.ActiveWindow;
				}
				catch (Exception ex)
				{
					window = null;
					Log.SendException(ex);
				}
				return IsTextDocument(window);
			}
		}

		
		/// <summary>
		/// Caption and SortedIndex are set from the same values used for the key in
		/// GetToolbarActions; Button_Click rebuilds that key from them, so the two must stay in
		/// step.
		/// </summary>
		private void AddButton(ToolbarAction toolbarItem)
		{
			if (Bar == null || toolbarItem == null)
				return;

			Bar.Visible = _Visible;
			IMenuButton btn = Bar.AddButton();
			toolbarItem.SetButton(btn);
			if (toolbarItem.TransparentBitmap != null)
			{
				btn.Style = ButtonStyle.Image;
				// A button with a bitmap shows only the image, drawn through its mask; a button
				// without one shows text only.
				btn.SetFace(toolbarItem.TransparentBitmap.Bitmap, toolbarItem.TransparentBitmap.MaskBitmap);
				toolbarItem.Image = btn.Face;
			}
			else
				btn.Style = ButtonStyle.TextOnly;
			btn.IsDown = toolbarItem.ButtonIsPressed;
			btn.Caption = toolbarItem.Caption;
			btn.Visible = true;
			btn.Enabled = true;
			btn.SortedIndex = toolbarItem.Index;
			btn.BeginGroup = toolbarItem.BeginGroup;
			btn.Click += new MenuButtonClickEventHandler(Button_Click);
		}

		/// <summary>
		/// Disabling hides the bar, deletes it and drops the reference, so a later enable builds a
		/// fresh bar.
		/// </summary>
		public bool Enabled
		{
			get { return _Enabled; }
			set
			{
				_Enabled = value;
				if (_Enabled)
				{
					if (Bar == null)
					{
						InitBar();
						// A bar made again after the load gets its buttons now; the first bar gets
						// them when loading completes.
						if (SolriNex.IsLoaded)
							AddButtons();
					}
					UpdateVisibility(_Visible);
				}
				else
				{
					UpdateVisibility(false);
					if (Bar != null)
						Bar.Delete();
					_Bar = null;
				}
			}
		}
		
		/// <summary>
		/// Saves first, because SavePosition reads Bar.Visible; hiding the bar before saving would
		/// store false.
		/// </summary>
		private void EventNexus_ZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea)
		{
			SavePosition();
			ClearBar();
			if (Bar != null)
				Bar.Visible = false;
		}

		private void EventNexus_WindowActivated(Window gotFocusWindow, Window lostFocusWindow)
		{
			if (!_OnlyInTextDocuments)
				return;

			// The enabling and disabling methods check the active window again instead of
			// gotFocusWindow.
			if (!IsTextDocument(gotFocusWindow))
			{
				DisableButtons();
				return;
			}

			EnableButtons();
		}

		private void EventNexus_ZenmeRixLoaded(ZenmeRixLoadedEventArgs ea)
		{
			// Unsubscribes so that buttons are added only on the first load.
			EventNexus.ZenmeRixLoaded -= EventNexus_ZenmeRixLoaded;

			AddButtons();
		}

		private void AddButtons()
		{
			if (Bar == null)
				return;

			// Clears the old keys so that rebuilding the buttons does not collide in
			// Dictionary.Add.
			_Actions.Clear();
			List<ToolbarAction> toolbarActions = GetToolbarActions();
			if (toolbarActions != null && toolbarActions.Count > 0)
			{
				foreach (ToolbarAction toolbarAction in toolbarActions)
					AddButton(toolbarAction);
			}
			UpdateVisibility();
			DisableButtons();
		}

		private void Button_Click(object sender, MenuButtonClickEventArgs e)
		{
			if (e.Button == null)
				return;
			// A button whose rebuilt key has no entry is ignored.
			string metaData = Convert.ToString(e.Button.Caption + e.Button.SortedIndex);
			if (!_Actions.ContainsKey(metaData))
				return;
			Action action = _Actions[metaData];
			if (action == null)
				return;
			action.DoExecute();
		}
	}
}
