using DevExpress.ZenmeRix.Controls.XtraBars;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls
{
	public class OrderableListBoxControl : System.Windows.Forms.UserControl, ISupportInitialize
	{
		private ListBoxControl lstListBoxControl;
		private BarManager BarManager;
		private BarDockControl barDockControl1;
		private BarDockControl barDockControl2;
		private BarDockControl barDockControl3;
		private BarDockControl barDockControl4;
		private System.Windows.Forms.ImageList Images;
		private Bar barStandard;
		private BarButtonItem cmdAdd;
		private BarButtonItem cmdDelete;
		private System.ComponentModel.IContainer components;
		private BarButtonItem cmdMoveUp;
		private BarButtonItem cmdMoveDown;
		private PopupMenu popMenu;
		private BarButtonItem cmdDuplicate;
		private bool _ShowAddButton;
		private bool _ShowDeleteButton;
		private int _UpdateCount;
		private EventHandler m_ItemAddedHandlers;
		private ItemAddingEventHandler m_ItemAddingHandlers;
		private ItemDeletingEventHandler m_ItemDeletingHandlers;
		private ItemDuplicatingEventHandler m_ItemDuplicatingHandlers;
		private ItemMovedEventHandler m_ItemMovedHandlers;
		private ItemSelectedEventHandler m_ItemSelectedHandlers;
		private bool _ShowMoveDownButton = true;
		private bool _ShowMoveUpButton = true;

		public OrderableListBoxControl()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager (typeof (OrderableListBoxControl));
			lstListBoxControl = new ListBoxControl();
			BarManager = new BarManager (components);
			popMenu = new PopupMenu (components);
			cmdMoveUp = new BarButtonItem();
			cmdMoveDown = new BarButtonItem();
			cmdDuplicate = new BarButtonItem();
			barStandard = new Bar();
			cmdAdd = new BarButtonItem();
			cmdDelete = new BarButtonItem();
			barDockControl1 = new BarDockControl();
			barDockControl2 = new BarDockControl();
			barDockControl3 = new BarDockControl();
			barDockControl4 = new BarDockControl();
			Images = new System.Windows.Forms.ImageList (components);
			((System.ComponentModel.ISupportInitialize)(this.lstListBoxControl)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.BarManager)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.popMenu)).BeginInit();
			this.SuspendLayout();
			// 
			// lstListBoxControl
			// 
			this.lstListBoxControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lstListBoxControl.ItemHeight = 15;
			this.lstListBoxControl.Location = new System.Drawing.Point (0, 24);
			this.lstListBoxControl.Name = "lstListBoxControl";
			this.BarManager.SetPopupContextMenu (this.lstListBoxControl, this.popMenu);
			this.lstListBoxControl.Size = new System.Drawing.Size (320, 380);
			this.lstListBoxControl.TabIndex = 0;
			this.lstListBoxControl.SelectedIndexChanged += new System.EventHandler (lstListBoxControl_SelectedIndexChanged);
			// 
			// BarManager
			// 
			this.BarManager.Bars.AddRange (new DevExpress.ZenmeRix.Controls.XtraBars.Bar[] {
																											this.barStandard});
			this.BarManager.DockControls.Add (this.barDockControl1);
			this.BarManager.DockControls.Add (this.barDockControl2);
			this.BarManager.DockControls.Add (this.barDockControl3);
			this.BarManager.DockControls.Add (this.barDockControl4);
			this.BarManager.Form = this;
			this.BarManager.Images = this.Images;
			this.BarManager.Items.AddRange (new DevExpress.ZenmeRix.Controls.XtraBars.BarItem[] {
																											 this.cmdAdd,
																											 this.cmdDelete,
																											 this.cmdMoveUp,
																											 this.cmdMoveDown,
																											 this.cmdDuplicate});
			this.BarManager.MaxItemId = 5;
			// 
			// popMenu
			// 
			this.popMenu.LinksPersistInfo.AddRange (new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo[] {
				new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdMoveUp),
					new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdMoveDown),
					new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdDuplicate, true)});
			this.popMenu.Manager = this.BarManager;
			this.popMenu.Name = "popMenu";
			this.popMenu.BeforePopup += new System.ComponentModel.CancelEventHandler (this.popMenu_BeforePopup);
			// 
			// cmdMoveUp
			// 
			this.cmdMoveUp.Caption = "Move Up";
			this.cmdMoveUp.Hint = "Move Up";
			this.cmdMoveUp.Id = 2;
			this.cmdMoveUp.ImageIndex = 4;
			this.cmdMoveUp.ImageIndexDisabled = 5;
			this.cmdMoveUp.ItemShortcut = new DevExpress.ZenmeRix.Controls.XtraBars.BarShortcut ((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Up));
			this.cmdMoveUp.Name = "cmdMoveUp";
			this.cmdMoveUp.ItemClick += new DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventHandler (this.cmdMoveUp_ItemClick);
			// 
			// cmdMoveDown
			// 
			this.cmdMoveDown.Caption = "Move Down";
			this.cmdMoveDown.Hint = "Move Down";
			this.cmdMoveDown.Id = 3;
			this.cmdMoveDown.ImageIndex = 6;
			this.cmdMoveDown.ImageIndexDisabled = 7;
			this.cmdMoveDown.ItemShortcut = new DevExpress.ZenmeRix.Controls.XtraBars.BarShortcut ((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Down));
			this.cmdMoveDown.Name = "cmdMoveDown";
			this.cmdMoveDown.ItemClick += new DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventHandler (this.cmdMoveDown_ItemClick);
			// 
			// cmdDuplicate
			// 
			this.cmdDuplicate.Caption = "&Duplicate";
			this.cmdDuplicate.Id = 4;
			this.cmdDuplicate.Name = "cmdDuplicate";
			this.cmdDuplicate.Visibility = DevExpress.ZenmeRix.Controls.XtraBars.BarItemVisibility.Never;
			this.cmdDuplicate.ItemClick += new DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventHandler (this.cmdDuplicate_ItemClick);
			// 
			// barStandard
			// 
			this.barStandard.BarName = "Standard";
			this.barStandard.CanDockStyle = DevExpress.ZenmeRix.Controls.XtraBars.BarCanDockStyle.Top;
			this.barStandard.DockCol = 0;
			this.barStandard.DockRow = 0;
			this.barStandard.DockStyle = DevExpress.ZenmeRix.Controls.XtraBars.BarDockStyle.Top;
			this.barStandard.LinksPersistInfo.AddRange (new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo[] {
				new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdAdd),
					new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdDelete),
					new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdMoveUp, true),
					new DevExpress.ZenmeRix.Controls.XtraBars.LinkPersistInfo (this.cmdMoveDown)});
			this.barStandard.OptionsBar.AllowQuickCustomization = false;
			this.barStandard.OptionsBar.DisableClose = true;
			this.barStandard.OptionsBar.DisableCustomization = true;
			this.barStandard.OptionsBar.DrawDragBorder = false;
			this.barStandard.OptionsBar.RotateWhenVertical = false;
			this.barStandard.OptionsBar.UseWholeRow = true;
			this.barStandard.Text = "Standard";
			// 
			// cmdAdd
			// 
			this.cmdAdd.Caption = "Add";
			this.cmdAdd.Hint = "Add";
			this.cmdAdd.Id = 0;
			this.cmdAdd.ImageIndex = 0;
			this.cmdAdd.ImageIndexDisabled = 1;
			this.cmdAdd.ItemShortcut = new DevExpress.ZenmeRix.Controls.XtraBars.BarShortcut (System.Windows.Forms.Keys.Insert);
			this.cmdAdd.Name = "cmdAdd";
			this.cmdAdd.ItemClick += new DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventHandler (this.cmdAdd_ItemClick);
			// 
			// cmdDelete
			// 
			this.cmdDelete.Caption = "Delete";
			this.cmdDelete.Hint = "Delete";
			this.cmdDelete.Id = 1;
			this.cmdDelete.ImageIndex = 2;
			this.cmdDelete.ImageIndexDisabled = 3;
			this.cmdDelete.ItemShortcut = new DevExpress.ZenmeRix.Controls.XtraBars.BarShortcut ((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Delete));
			this.cmdDelete.Name = "cmdDelete";
			this.cmdDelete.ItemClick += new DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventHandler (this.cmdDelete_ItemClick);
			// 
			// Images
			// 
			this.Images.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject ("Images.ImageStream")));
			this.Images.TransparentColor = System.Drawing.Color.Fuchsia;
			this.Images.Images.SetKeyName (0, "");
			this.Images.Images.SetKeyName (1, "");
			this.Images.Images.SetKeyName (2, "");
			this.Images.Images.SetKeyName (3, "");
			this.Images.Images.SetKeyName (4, "");
			this.Images.Images.SetKeyName (5, "");
			this.Images.Images.SetKeyName (6, "");
			this.Images.Images.SetKeyName (7, "");
			// 
			// OrderableListBoxControl
			// 
			this.Controls.Add (this.lstListBoxControl);
			this.Controls.Add (this.barDockControl3);
			this.Controls.Add (this.barDockControl4);
			this.Controls.Add (this.barDockControl2);
			this.Controls.Add (this.barDockControl1);
			this.Name = "OrderableListBoxControl";
			this.Size = new System.Drawing.Size (320, 404);
			((System.ComponentModel.ISupportInitialize)(this.lstListBoxControl)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.BarManager)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.popMenu)).EndInit();
			this.ResumeLayout (false);
		}

		private void cmdAdd_ItemClick (object sender, DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventArgs e)
		{
			object NewItem = OnItemAdding (new ItemAddingEventArgs());
			if (NewItem == null)
				return;
			lstListBoxControl.Items.Add (NewItem);
			lstListBoxControl.SelectedItem = NewItem;

			OnItemAdded (EventArgs.Empty);
		}

		private void cmdDelete_ItemClick (object sender, DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventArgs e)
		{
			if (lstListBoxControl.SelectedIndex < 0)
				return;
			bool Cancel = OnItemDeleting (new ItemDeletingEventArgs (SelectedItem));
			if (Cancel == false)
				lstListBoxControl.Items.RemoveAt (lstListBoxControl.SelectedIndex);
		}

		private void cmdDuplicate_ItemClick (object sender, DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventArgs e)
		{
			object NewItem = OnItemDuplicating (new ItemDuplicatingEventArgs (SelectedItem));
			if (NewItem != null)
			{
				lstListBoxControl.Items.Add (NewItem);
				lstListBoxControl.SelectedIndex = (lstListBoxControl.Items.Count - 1);
			}
		}

		private void cmdMoveDown_ItemClick (object sender, DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventArgs e)
		{
			BeginUpdate();
			try
			{
				int OldIndex = SelectedIndex;
				int NewIndex = OldIndex + 1;
				object Item = SelectedItem;
				lstListBoxControl.Items.RemoveAt (OldIndex);
				lstListBoxControl.Items.Insert (NewIndex, Item);
				SelectedItem = Item;
				OnItemMoved (new ItemMovedEventArgs (Item, OldIndex, NewIndex));
			}
			finally
			{
				EndUpdate();
			}
		}

		private void cmdMoveUp_ItemClick (object sender, DevExpress.ZenmeRix.Controls.XtraBars.ItemClickEventArgs e)
		{
			BeginUpdate();
			try
			{
				int OldIndex = SelectedIndex;
				int NewIndex = OldIndex - 1;
				object Item = SelectedItem;
				lstListBoxControl.Items.RemoveAt (OldIndex);
				lstListBoxControl.Items.Insert (NewIndex, Item);
				SelectedItem = Item;
				OnItemMoved (new ItemMovedEventArgs (Item, OldIndex, NewIndex));
			}
			finally
			{
				EndUpdate();
			}
		}

		private void lstListBoxControl_SelectedIndexChanged (object sender, System.EventArgs e)
		{
			if (Updating) return;
			UpdateUI();
			OnItemSelected (new ItemSelectedEventArgs (SelectedItem));
		}

		private void popMenu_BeforePopup (object sender, CancelEventArgs e)
		{
			if (SelectedItem != null && m_ItemDuplicatingHandlers != null)
			{
				this.cmdDuplicate.Visibility = BarItemVisibility.Always;
				return;
			}
			this.cmdDuplicate.Visibility = BarItemVisibility.Never;
		}

		private void UpdateUI()
		{
			if (Updating) return;
			this.cmdDelete.Enabled = (SelectedIndex >= 0);
			this.cmdMoveUp.Enabled = (SelectedIndex > 0);
			this.cmdMoveDown.Enabled = (SelectedIndex >= 0) && (SelectedIndex < (ItemCount - 1));
		}

		/// <summary> Clean up any resources being used.
		/// </summary>
		protected override void Dispose (bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose (disposing);
		}

		protected virtual void OnItemAdded (EventArgs e)
		{
			if (m_ItemAddedHandlers != null)
				m_ItemAddedHandlers (this, e);
		}

		protected virtual object OnItemAdding (ItemAddingEventArgs e)
		{
			if (m_ItemAddingHandlers != null)
				m_ItemAddingHandlers (this, e);
			return (e == null) ? null : e.Item;
		}

		protected virtual bool OnItemDeleting (ItemDeletingEventArgs e)
		{
			if (m_ItemDeletingHandlers != null)
				m_ItemDeletingHandlers (this, e);
			return (e == null) ? false : e.Cancel;
		}

		protected virtual object OnItemDuplicating (ItemDuplicatingEventArgs e)
		{
			if (m_ItemDuplicatingHandlers != null)
				m_ItemDuplicatingHandlers (this, e);
			return (e == null) ? null : e.NewItem;
		}

		protected virtual void OnItemMoved (ItemMovedEventArgs e)
		{
			if (m_ItemMovedHandlers != null)
				m_ItemMovedHandlers (this, e);
		}

		protected virtual void OnItemSelected (ItemSelectedEventArgs e)
		{
			if (m_ItemSelectedHandlers != null)
				m_ItemSelectedHandlers (this, e);
		}

		protected void BeginUpdate()
		{
			++_UpdateCount;
		}

		protected void EndUpdate()
		{
			--_UpdateCount;
			if (_UpdateCount == 0)
				UpdateUI();
		}

		protected override bool ProcessCmdKey (ref Message msg, Keys keyData)
		{
			Keys Key = keyData;
			switch (Key)
			{
					case (Keys.Shift | Keys.Insert):
						if (this.cmdAdd.Visibility == BarItemVisibility.Always && this.cmdAdd.Enabled)
						{
							cmdAdd_ItemClick (null, null);
							return true;
						}
						break;
					case (Keys.Control | Keys.Delete):
						if (this.cmdDelete.Visibility == BarItemVisibility.Always && this.cmdDelete.Enabled)
						{
							cmdDelete_ItemClick (null, null);
							return true;
						}
						break;
					case (Keys.Control | Keys.Up):
						if (this.cmdMoveUp.Visibility == BarItemVisibility.Always && this.cmdMoveUp.Enabled)
						{
							cmdMoveUp_ItemClick (null, null);
							return true;
						}
						break;
					case (Keys.Control | Keys.Down):
						if (this.cmdMoveDown.Visibility == BarItemVisibility.Always && this.cmdMoveDown.Enabled)
						{
							cmdMoveDown_ItemClick (null, null);
							return true;
						}
						break;
			}
			return base.ProcessCmdKey (ref msg, keyData);
		}

		protected bool Updating
		{
			get { return _UpdateCount > 0; }
		}

		[Browsable(false)]
		public int ItemCount
		{
			get { return lstListBoxControl.ItemCount; }
		}

		[Browsable(false), 
		DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		public ListBoxItemCollection Items
		{
			get { return lstListBoxControl.Items; }
		}

		[Browsable(false)]
		public bool HasSelection
		{
			get { return lstListBoxControl.SelectedItem != null; }
		}

		[Browsable(false)]
		public int SelectedIndex
		{
			get { return lstListBoxControl.SelectedIndex; }
			set { lstListBoxControl.SelectedIndex = value; }
		}

		[Browsable(false), 
		DesignerSerializationVisibility (DesignerSerializationVisibility.Hidden)]
		public object SelectedItem
		{
			get { return lstListBoxControl.SelectedItem; }
			set { lstListBoxControl.SelectedItem = value; }
		}

		[DefaultValue (false)]
		public bool ShowAddButton
		{
			get { return _ShowAddButton; }
			set
			{
				if (_ShowAddButton == value)
					return;
				_ShowAddButton = value;
				this.cmdAdd.Visibility = (_ShowAddButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			}
		}

		[DefaultValue (false)]
		public bool ShowDeleteButton
		{
			get { return _ShowDeleteButton; }
			set
			{
				if (_ShowDeleteButton == value)
					return;
				_ShowDeleteButton = value;
				this.cmdDelete.Visibility = (_ShowDeleteButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			}
		}

		[DefaultValue (true)]
		public bool ShowMoveDownButton
		{
			get { return _ShowMoveDownButton; }
			set
			{
				if (_ShowMoveDownButton == value)
					return;
				_ShowMoveDownButton = value;
				this.cmdMoveDown.Visibility = (_ShowMoveDownButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			}
		}

		[DefaultValue (true)]
		public bool ShowMoveUpButton
		{
			get { return _ShowMoveUpButton; }
			set
			{
				if (_ShowMoveUpButton == value)
					return;
				_ShowMoveUpButton = value;
				this.cmdMoveUp.Visibility = (_ShowMoveUpButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			}
		}

		public event EventHandler ItemAdded
		{
			add { m_ItemAddedHandlers = (EventHandler)Delegate.Combine (m_ItemAddedHandlers, value); }
			remove { m_ItemAddedHandlers = (EventHandler)Delegate.Remove (m_ItemAddedHandlers, value); }
		}

		public event ItemAddingEventHandler ItemAdding
		{
			add { m_ItemAddingHandlers = (ItemAddingEventHandler)Delegate.Combine (m_ItemAddingHandlers, value); }
			remove { m_ItemAddingHandlers = (ItemAddingEventHandler)Delegate.Remove (m_ItemAddingHandlers, value); }
		}

		public event ItemDeletingEventHandler ItemDeleting
		{
			add { m_ItemDeletingHandlers = (ItemDeletingEventHandler)Delegate.Combine (m_ItemDeletingHandlers, value); }
			remove { m_ItemDeletingHandlers = (ItemDeletingEventHandler)Delegate.Remove (m_ItemDeletingHandlers, value); }
		}

		public event ItemDuplicatingEventHandler ItemDuplicating
		{
			add { m_ItemDuplicatingHandlers = (ItemDuplicatingEventHandler)Delegate.Combine (m_ItemDuplicatingHandlers, value); }
			remove { m_ItemDuplicatingHandlers = (ItemDuplicatingEventHandler)Delegate.Remove (m_ItemDuplicatingHandlers, value); }
		}

		public event ItemMovedEventHandler ItemMoved
		{
			add { m_ItemMovedHandlers = (ItemMovedEventHandler)Delegate.Combine (m_ItemMovedHandlers, value); }
			remove { m_ItemMovedHandlers = (ItemMovedEventHandler)Delegate.Remove (m_ItemMovedHandlers, value); }
		}

		public event ItemSelectedEventHandler ItemSelected
		{
			add { m_ItemSelectedHandlers = (ItemSelectedEventHandler)Delegate.Combine (m_ItemSelectedHandlers, value); }
			remove { m_ItemSelectedHandlers = (ItemSelectedEventHandler)Delegate.Remove (m_ItemSelectedHandlers, value); }
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
			this.cmdAdd.Visibility = (_ShowAddButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			this.cmdDelete.Visibility = (_ShowDeleteButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			this.cmdMoveDown.Visibility = (_ShowMoveDownButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
			this.cmdMoveUp.Visibility = (_ShowMoveUpButton) ? BarItemVisibility.Always : BarItemVisibility.Never;
		}
	}
}
