/*
 * Provides an abstract options page that lists providers in a two-column tree list, one row per
 * ProvidersListItem kept in the node's Tag, with state image 0 for an enabled item and 1 for a
 * disabled one. When the page is prepared, a subclass supplies the items from storage through
 * GetPrividersHash and a description per provider, and the rows are rebuilt. Clicking a row's
 * state image, or pressing space on the focused row, flips that item's Enabled flag. On commit the
 * items are read back from the nodes, passed to SetProvidersList and then written with
 * SaveProvidersListOptrions.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;

namespace DevExpress.SolriNex.Core
{
	#region OptProviderCatalogBase
	[UserLevel(UserLevel.NewUser)]
	public abstract class OptProviderCatalogBase : OptionsPage
	{
		private System.ComponentModel.IContainer components;
		private DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn colName;
		private DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn colDescription;
		protected System.Windows.Forms.Label lblDescription;
		protected DevExpress.ZenmeRix.Controls.XtraTreeList.TreeList tlstProvidersList;
		private System.Windows.Forms.ImageList imgsDefaultValues;

		public OptProviderCatalogBase()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
				components.Dispose();
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OptProviderCatalogBase));
			this.lblDescription = new System.Windows.Forms.Label();
			this.tlstProvidersList = new DevExpress.ZenmeRix.Controls.XtraTreeList.TreeList();
			this.colName = new DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn();
			this.colDescription = new DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn();
			this.imgsDefaultValues = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.tlstProvidersList)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// 
			// lblDescription
			// 
			this.lblDescription.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblDescription.Location = new System.Drawing.Point(0, 0);
			this.lblDescription.Name = "lblDescription";
			this.lblDescription.Size = new System.Drawing.Size(530, 43);
			this.lblDescription.TabIndex = 0;
			this.lblDescription.Text = "label1";
			this.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// tlstProvidersList
			// 
			this.tlstProvidersList.Columns.AddRange(new DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn[] {
				this.colName,
				this.colDescription});
			this.tlstProvidersList.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlstProvidersList.Location = new System.Drawing.Point(0, 43);
			this.tlstProvidersList.Name = "tlstProvidersList";
			this.tlstProvidersList.OptionsBehavior.Editable = false;
			this.tlstProvidersList.OptionsBehavior.ImmediateEditor = false;
			this.tlstProvidersList.OptionsBehavior.KeepSelectedOnClick = false;
			this.tlstProvidersList.OptionsBehavior.MoveOnEdit = false;
			this.tlstProvidersList.OptionsMenu.EnableColumnMenu = false;
			this.tlstProvidersList.OptionsMenu.EnableFooterMenu = false;
			this.tlstProvidersList.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.tlstProvidersList.OptionsView.ShowButtons = false;
			this.tlstProvidersList.OptionsView.ShowFocusedFrame = false;
			this.tlstProvidersList.OptionsView.ShowIndicator = false;
			this.tlstProvidersList.OptionsView.ShowVertLines = false;
			this.tlstProvidersList.Size = new System.Drawing.Size(530, 437);
			this.tlstProvidersList.StateImageList = this.imgsDefaultValues;
			this.tlstProvidersList.TabIndex = 1;
			this.tlstProvidersList.StateImageClick += new DevExpress.ZenmeRix.Controls.XtraTreeList.NodeClickEventHandler(this.tlstProvidersList_StateImageClick);
			this.tlstProvidersList.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tlstProvidersList_KeyPress);
			// 
			// colName
			// 
			this.colName.Caption = "Name";
			this.colName.FieldName = "Name";
			this.colName.MinWidth = 23;
			this.colName.Name = "colName";
			this.colName.OptionsColumn.AllowEdit = false;
			this.colName.UnboundType = DevExpress.ZenmeRix.Controls.XtraTreeList.Data.UnboundColumnType.String;
			this.colName.Visible = true;
			this.colName.VisibleIndex = 0;
			// 
			// colDescription
			// 
			this.colDescription.Caption = "Description";
			this.colDescription.FieldName = "Description";
			this.colDescription.Name = "colDescription";
			this.colDescription.UnboundType = DevExpress.ZenmeRix.Controls.XtraTreeList.Data.UnboundColumnType.String;
			this.colDescription.Visible = true;
			this.colDescription.VisibleIndex = 1;
			// 
			// imgsDefaultValues
			// 
			this.imgsDefaultValues.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgsDefaultValues.ImageStream")));
			this.imgsDefaultValues.TransparentColor = System.Drawing.Color.Lime;
			this.imgsDefaultValues.Images.SetKeyName(0, "");
			this.imgsDefaultValues.Images.SetKeyName(1, "");
			// 
			// OptProviderCatalogBase
			// 
			this.Controls.Add(this.tlstProvidersList);
			this.Controls.Add(this.lblDescription);
			this.Name = "OptProviderCatalogBase";
			this.CancelChanges += new DevExpress.SolriNex.Core.OptionsPage.CancelChangesEventHandler(this.OptProviderCatalogBase_CancelChanges);
			this.PreparePage += new DevExpress.SolriNex.Core.OptionsPage.PreparePageEventHandler(this.OptProviderCatalogBase_PreparePage);
			this.CommitChanges += new DevExpress.SolriNex.Core.OptionsPage.CommitChangesEventHandler(this.OptProviderCatalogBase_CommitChanges);
			((System.ComponentModel.ISupportInitialize)(this.tlstProvidersList)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		protected override void Initialize()
		{
			base.Initialize();
		}
		public static string GetCategory()
		{
			return "Core";
		}
		public static string GetPageName()
		{
			return "Catalog";
		}
		
		#region Page properties

		/// <summary>
		/// Each read requests storage for the "Core" category and "Catalog" page name returned by
		/// the static methods above.
		/// </summary>
		public static DecoupledStorage Storage
		{
			get { return SolriNex.Options.GetStorage(GetCategory(), GetPageName()); }
		}
		
		public override string Category
		{
			get { return GetCategory(); }
		}
		public override string PageName
		{
			get { return GetPageName(); }
		}
		
		#endregion
		#region Provider options page helper

		/// <summary>
		/// Joins the same two names with a backslash, giving "Core\Catalog", which Show passes as
		/// the page argument of the "Options" command.
		/// </summary>
		public static string FullPath
		{
			get { return GetCategory() + @"\" + GetPageName(); }
		}
		public static void Show()
		{
			SolriNex.Command.Execute("Options", FullPath);
		}
		
		#endregion

		/// <summary>
		/// Collects the items in node order and skips any node whose Tag is not a
		/// ProvidersListItem; these are the same objects the toggles changed, so their Enabled
		/// flags carry the user's edits.
		/// </summary>
		private List<ProvidersListItem> GetProvidersFromTreeList()
		{
			List<ProvidersListItem> result = new List<ProvidersListItem>();
			for (int i = 0; i < tlstProvidersList.Nodes.Count; i++)
			{
				ProvidersListItem item = tlstProvidersList.Nodes[i].Tag as ProvidersListItem;
				if (item != null)
					result.Add(item);
			}
			return result;
		}
		int GetStateImageIndex(ProvidersListItem item)
		{
			if (item.Enabled)
				return 0;
			else
				return 1;
		}
		void ChangeStateImage(TreeListNode node)
		{
			if (node == null)
				return;
			ProvidersListItem item = node.Tag as ProvidersListItem;
			if (item == null)
				return;
			// Flips the flag on the item object itself, so the change reaches commit through
			// GetProvidersFromTreeList without any other bookkeeping.
			item.Enabled = !item.Enabled;
			node.Tag = item;
			node.StateImageIndex = GetStateImageIndex(item);

			node.Selected = true;
		}
		#region abstract methods
		/// <summary>
		/// Percentage of the tree list's width given to the name column; the description column
		/// takes the remainder.
		/// </summary>
		protected abstract int NameColumnWidthPercent { get;}
		protected abstract List<ProvidersListItem> GetPrividersHash(DecoupledStorage storage);
		protected abstract string GetPageDescription();
		/// <summary>
		/// Called on commit with the items gathered from the nodes, before
		/// SaveProvidersListOptrions writes to the storage.
		/// </summary>
		protected abstract void SetProvidersList(List<ProvidersListItem> providers);
		protected abstract void SaveProvidersListOptrions(DecoupledStorage storage);
		protected abstract string GetProviderDescription(string providerName);
		#endregion
		#region event handlers

		private void OptProviderCatalogBase_PreparePage(object sender, OptionsPageStorageEventArgs ea)
		{
			// Fetched before the try block, so if the subclass throws here the existing rows stay
			// untouched and no unbound load is started.
			List<ProvidersListItem> providersList = GetPrividersHash(ea.Storage);
			try
			{
				tlstProvidersList.Nodes.Clear();
				tlstProvidersList.BeginUnboundLoad();
				foreach (ProvidersListItem item in providersList)
				{
					TreeListNode node = tlstProvidersList.AppendNode(new Object[] { item.DisplayName, GetProviderDescription(item.ProviderName)}, -1);
					node.StateImageIndex = GetStateImageIndex(item);
					node.Tag = item;
				}
				// With a 530-pixel list and 35 percent, 530 * 35 / 100 = 185.5 truncates to 185,
				// leaving 345 for the description, so the two widths add up exactly to the list
				// width.
				colName.Width = (int)((float)tlstProvidersList.Width * NameColumnWidthPercent / 100);
				colDescription.Width = tlstProvidersList.Width - colName.Width;
				colName.SortOrder = SortOrder.Ascending;
				lblDescription.Text = GetPageDescription();
			}
			finally
			{
				// Runs even when GetProviderDescription or GetPageDescription throws, so the list
				// is never left in unbound-load mode.
				tlstProvidersList.EndUnboundLoad();
			}
		}
		private void OptProviderCatalogBase_CancelChanges(object sender, OptionsPageStorageEventArgs ea)
		{
		}
		private void OptProviderCatalogBase_CommitChanges(object sender, OptionsPageStorageEventArgs ea)
		{
			List<ProvidersListItem> list = GetProvidersFromTreeList();
			SetProvidersList(list);
			SaveProvidersListOptrions(ea.Storage);
		}
		private void tlstProvidersList_StateImageClick(object sender, DevExpress.ZenmeRix.Controls.XtraTreeList.NodeClickEventArgs e)
		{
			if(e.Node == null)
				return;
			ChangeStateImage(e.Node);
		}
		private void tlstProvidersList_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Only space toggles the focused row; FocusedNode may be null, which ChangeStateImage
			// ignores.
			if (e.KeyChar != ' ')
				return;
			ChangeStateImage(tlstProvidersList.FocusedNode);
		}
		#endregion
	}

	#endregion
	#region ProvidersListItem
	public class ProvidersListItem : IComparable
	{
		private string _DisplayName;
		private string _ProviderName;
		private bool _Enabled;
		public ProvidersListItem(string providerName, string displayName, bool enabled)
		{
			_ProviderName = providerName;
			_DisplayName = displayName;
			_Enabled = enabled;
		}
		public override string ToString()
		{
			return _DisplayName;
		}
		public string DisplayName
		{
			get { return _DisplayName; }
		}
		public string ProviderName
		{
			get { return _ProviderName; }
		}
		public bool Enabled
		{
			get { return _Enabled; }
			set { _Enabled = value; }
		}
		/// <summary>
		/// Orders by ProviderName with a culture-sensitive string.Compare, whereas the tree list
		/// sorts its rows by the displayed name.
		/// </summary>
		public int CompareTo(object obj)
		{
			ProvidersListItem otherItem = obj as ProvidersListItem;
			if (otherItem == null)
				return 0;
			return string.Compare(this.ProviderName, otherItem.ProviderName);
		}
	}
	#endregion
}
