// Stand-in for DevExpress.XtraTreeList: the tree list as a TreeView whose node texts are the node's values in its shown
// columns; nodes come from AppendNode or from the rows of a DataSource linked by KeyFieldName and ParentFieldName.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Columns
{
    /// <summary>
    /// Imitates a tree list with a Windows Forms TreeView: each TreeListNode owns a TreeNode whose
    /// text joins the node's values in the visible columns, ordered by VisibleIndex. A value comes
    /// from the node's DataRow when its table has the column's field, else from the array slot at
    /// the column's index in Columns. Changing a value, a column's visibility or the column list
    /// rewrites those texts; nodes added between BeginUnboundLoad and EndUnboundLoad get theirs
    /// only at the last EndUnboundLoad. A table or view set as DataSource is rebuilt into nodes on
    /// every list change.
    /// </summary>
    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ReadOnly { get; set; }
    }

    public class TreeListColumn : Component
    {
        bool visible;
        int visibleIndex = -1;

        internal TreeList Tree { get; set; }

        public string Name { get; set; }
        public string Caption { get; set; }
        public string FieldName { get; set; }
        public int Width { get; set; }
        public int MinWidth { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public int AbsoluteIndex => Tree?.Columns.IndexOf(this) ?? -1;

        public bool Visible { get { return visible; } set { visible = value; if (value && visibleIndex < 0) visibleIndex = 0; Tree?.RefreshTexts(); } }
        public int VisibleIndex { get { return visible ? visibleIndex : -1; } set { visibleIndex = value; visible = value >= 0; Tree?.RefreshTexts(); } }
    }

    public class TreeListColumnCollection : List<TreeListColumn>
    {
        readonly TreeList tree;
        internal TreeListColumnCollection(TreeList tree) { this.tree = tree; }

        /// <summary>The column of the given field (or name).</summary>
        public TreeListColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName) ?? this.FirstOrDefault(c => c.Name == fieldName);

        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) { c.Tree = tree; Add(c); } tree.RefreshTexts(); }
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    /// <summary>A node of the tree list: its values (one for each column, or a data row) shown by a TreeNode.</summary>
    public class TreeListNode
    {
        readonly object[] values;
        internal readonly TreeNode Shown;

        internal TreeListNode(TreeList tree, TreeListNode parent, object[] values, DataRow row)
        {
            TreeList = tree; ParentNode = parent; this.values = values ?? new object[0]; DataRow = row;
            Nodes = new TreeListNodes(tree, this);
            Shown = new TreeNode { Tag = this };
        }

        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; }
        public TreeListNodes Nodes { get; }
        public object Tag { get; set; }
        internal DataRow DataRow { get; }
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;

        public object GetValue(TreeListColumn column)
        {
            if (column == null) return null;
            if (DataRow != null && DataRow.Table.Columns.Contains(column.FieldName ?? "")) return DataRow[column.FieldName];
            int i = column.AbsoluteIndex;
            return i >= 0 && i < values.Length ? values[i] : null;
        }

        public object GetValue(string fieldName) => GetValue(TreeList.Columns[fieldName]) ?? (DataRow != null && DataRow.Table.Columns.Contains(fieldName) ? DataRow[fieldName] : null);
        public object GetValue(int columnIndex) => columnIndex >= 0 && columnIndex < TreeList.Columns.Count ? GetValue(TreeList.Columns[columnIndex]) : null;

        public void SetValue(TreeListColumn column, object value)
        {
            if (DataRow != null && DataRow.Table.Columns.Contains(column.FieldName ?? "")) DataRow[column.FieldName] = value ?? DBNull.Value;
            else if (column.AbsoluteIndex >= 0 && column.AbsoluteIndex < values.Length) values[column.AbsoluteIndex] = value;
            TreeList.ShowNode(this);
        }

        public object this[string fieldName] { get { return GetValue(fieldName); } set { SetValue(TreeList.Columns[fieldName], value); } }
        public object this[int columnIndex] { get { return GetValue(columnIndex); } set { SetValue(TreeList.Columns[columnIndex], value); } }
        public object this[TreeListColumn column] { get { return GetValue(column); } set { SetValue(column, value); } }

        public string GetDisplayText(int columnIndex) => Convert.ToString(GetValue(columnIndex));
        public string GetDisplayText(string fieldName) => Convert.ToString(GetValue(fieldName));
        public string GetDisplayText(TreeListColumn column) => Convert.ToString(GetValue(column));
    }

    public class TreeListNodes : IEnumerable<TreeListNode>
    {
        readonly List<TreeListNode> nodes = new List<TreeListNode>();
        readonly TreeList tree;
        readonly TreeListNode owner;

        internal TreeListNodes(TreeList tree, TreeListNode owner) { this.tree = tree; this.owner = owner; }

        TreeNodeCollection Shown => owner == null ? tree.View.Nodes : owner.Shown.Nodes;

        public int Count => nodes.Count;
        public TreeListNode this[int index] => nodes[index];

        internal void Add(TreeListNode node) { nodes.Add(node); Shown.Add(node.Shown); }

        public void Clear() { nodes.Clear(); Shown.Clear(); if (owner == null) tree.ForgetFocused(); }

        public IEnumerator<TreeListNode> GetEnumerator() => nodes.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace DevExpress.XtraTreeList
{
    public enum ScrollVisibility { Never, Always, Auto }
    public enum TreeListDragNodesMode { Standard, Advanced }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; }
    }

    public class FocusedNodeChangedEventArgs : NodeEventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode node) : base(node) { }
    }

    public class BeforeExpandEventArgs : NodeEventArgs
    {
        public BeforeExpandEventArgs(TreeListNode node) : base(node) { }
    }

    public class BeforeCollapseEventArgs : NodeEventArgs
    {
        public BeforeCollapseEventArgs(TreeListNode node) : base(node) { }
    }

    public class GetCustomNodeCellStyleEventArgs : NodeEventArgs
    {
        public GetCustomNodeCellStyleEventArgs(TreeListNode node, TreeListColumn column, AppearanceObject appearance) : base(node) { Column = column; Appearance = appearance; }
        public TreeListColumn Column { get; }
        public AppearanceObject Appearance { get; }
    }

    public class GetCustomNodeCellEditEventArgs : NodeEventArgs
    {
        public GetCustomNodeCellEditEventArgs(TreeListNode node, TreeListColumn column, RepositoryItem item) : base(node) { Column = column; RepositoryItem = item; }
        public TreeListColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }

    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);
    public delegate void BeforeExpandEventHandler(object sender, BeforeExpandEventArgs e);
    public delegate void BeforeCollapseEventHandler(object sender, BeforeCollapseEventArgs e);
    public delegate void GetCustomNodeCellStyleEventHandler(object sender, GetCustomNodeCellStyleEventArgs e);
    public delegate void GetCustomNodeCellEditEventHandler(object sender, GetCustomNodeCellEditEventArgs e);

    public class TreeListHitInfo
    {
        internal TreeListHitInfo(TreeListNode node, TreeListColumn column) { Node = node; Column = column; }
        public TreeListNode Node { get; }
        public TreeListColumn Column { get; }
    }

    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ImmediateEditor { get; set; } = true;
        public bool AutoNodeHeight { get; set; } = true;
    }

    public class TreeListOptionsView
    {
        internal Action Changed;
        bool showRoot = true;
        public bool ShowColumns { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowRoot { get { return showRoot; } set { showRoot = value; Changed?.Invoke(); } }
    }

    public class TreeListOptionsSelection { public bool EnableAppearanceFocusedCell { get; set; } = true; }

    public class TreeListAppearanceCollection
    {
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
    }

    /// <summary>Shows its nodes in a TreeView, each as the texts of its values in the shown columns.</summary>
    public class TreeList : UserControl, ISupportInitialize
    {
        object dataSource;
        int unboundLoad;
        TreeListNode focused;

        public TreeList()
        {
            View = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true, BorderStyle = System.Windows.Forms.BorderStyle.None };
            Controls.Add(View);
            Columns = new TreeListColumnCollection(this);
            Nodes = new TreeListNodes(this, null);
            OptionsView.Changed = () => View.ShowRootLines = View.ShowPlusMinus = OptionsView.ShowRoot;
            View.AfterSelect += (s, e) => SetFocused(e.Node?.Tag as TreeListNode);
            View.BeforeExpand += (s, e) => BeforeExpand?.Invoke(this, new BeforeExpandEventArgs(e.Node.Tag as TreeListNode));
            View.BeforeCollapse += (s, e) => BeforeCollapse?.Invoke(this, new BeforeCollapseEventArgs(e.Node.Tag as TreeListNode));
            View.NodeMouseClick += (s, e) => OnMouseClick(new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta));
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.MouseDown += (s, e) => OnMouseDown(e);
            View.MouseUp += (s, e) => OnMouseUp(e);
            View.KeyDown += (s, e) => OnKeyDown(e);
        }

        internal TreeView View { get; }

        public TreeListColumnCollection Columns { get; }
        public TreeListNodes Nodes { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public new BorderStyles BorderStyle { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; }
        public int CustomizationRowCount { get; set; }
        public int DragExpandDelay { get; set; }
        public TreeListDragNodesMode DragNodesMode { get; set; }
        /// <summary>
        /// These are fixed here; in DevExpress KeyFieldName and ParentFieldName are settable
        /// properties, with these values as their defaults.
        /// </summary>
        const string KeyFieldName = "ID", ParentFieldName = "ParentID";

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event BeforeExpandEventHandler BeforeExpand;
        public event BeforeCollapseEventHandler BeforeCollapse;
        public event GetCustomNodeCellStyleEventHandler NodeCellStyle;
        public event GetCustomNodeCellEditEventHandler CustomNodeCellEdit;

        /// <summary>The height of each node's row.</summary>
        public int RowHeight
        {
            get { return View.ItemHeight; }
            set { View.ItemHeight = value; }
        }

        /// <summary>The selected nodes: the focused node, when there is one.</summary>
        public List<TreeListNode> Selection => focused == null ? new List<TreeListNode>() : new List<TreeListNode> { focused };

        public TreeListNode FocusedNode
        {
            get { return focused; }
            set { View.SelectedNode = value?.Shown; SetFocused(value); }
        }

        internal void ForgetFocused() { focused = null; }

        void SetFocused(TreeListNode node)
        {
            if (node == focused) return;
            focused = node;
            FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(node));
        }

        /// <summary>Rows of a DataTable (or DataView) become nodes, under the row whose key is their parent value; they follow the rows' changes.</summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                if (dataSource is IListSource oldSource && oldSource.GetList() is IBindingList oldList) oldList.ListChanged -= OnListChanged;
                else if (dataSource is IBindingList oldView) oldView.ListChanged -= OnListChanged;
                dataSource = value;
                if (value is IListSource source && source.GetList() is IBindingList list) list.ListChanged += OnListChanged;
                else if (value is IBindingList view) view.ListChanged += OnListChanged;
                LoadRows();
            }
        }

        void OnListChanged(object sender, ListChangedEventArgs e) { LoadRows(); }

        void LoadRows()
        {
            Nodes.Clear();
            focused = null;
            var table = dataSource as DataTable ?? (dataSource as DataView)?.Table;
            if (table == null) return;
            bool linked = table.Columns.Contains(KeyFieldName) && table.Columns.Contains(ParentFieldName);
            var byKey = new Dictionary<object, TreeListNode>();
            var rows = table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).ToList();
            var pending = new List<DataRow>(rows);
            while (pending.Count > 0)
            {
                var placed = new List<DataRow>();
                foreach (var row in pending)
                {
                    TreeListNode parent = null;
                    // A row waits for a later pass while another row has its parent key but that
                    // row's node is not made yet; a row whose parent key matches no row becomes a
                    // root. For example, with B (ID 2, ParentID 1) listed before A (ID 1, no
                    // parent), pass one places A and skips B, and pass two puts B under A.
                    if (linked && !byKey.TryGetValue(row[ParentFieldName], out parent) && rows.Any(r => Equals(r[KeyFieldName], row[ParentFieldName]) && r != row)) continue;
                    var node = Add(parent, null, row);
                    if (linked && !byKey.ContainsKey(row[KeyFieldName])) byKey[row[KeyFieldName]] = node;
                    placed.Add(row);
                }
                // A pass that places nothing ends the loop, so rows still waiting then, such as
                // rows whose parents form a loop, get no node.
                if (placed.Count == 0) break;
                pending.RemoveAll(placed.Contains);
            }
            View.ExpandAll();
        }

        TreeListNode Add(TreeListNode parent, object[] values, DataRow row)
        {
            var node = new TreeListNode(this, parent, values, row);
            (parent == null ? Nodes : parent.Nodes).Add(node);
            if (unboundLoad == 0) ShowNode(node);
            if (focused == null) FocusedNode = node;  // as the vendor's tree list, the first node takes the focus
            return node;
        }

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) => Add(parentNode, nodeData as object[] ?? new[] { nodeData }, nodeData as DataRow);

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var node = AppendNode(nodeData, parentNode);
            node.Tag = tag;
            return node;
        }

        /// <summary>Appends under the node with the given id (its index among the root nodes); -1 appends at the root.</summary>
        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, parentNodeId >= 0 && parentNodeId < Nodes.Count ? Nodes[parentNodeId] : null);
        public TreeListNode AppendNode(object nodeData, int parentNodeId, object tag) => AppendNode(nodeData, parentNodeId >= 0 && parentNodeId < Nodes.Count ? Nodes[parentNodeId] : null, tag);

        public void BeginUnboundLoad() { unboundLoad++; View.BeginUpdate(); }

        public void EndUnboundLoad()
        {
            if (unboundLoad > 0) unboundLoad--;
            if (unboundLoad == 0) RefreshTexts();
            View.EndUpdate();
        }

        public void ExpandAll() { View.ExpandAll(); }

        /// <summary>The node and column at a point of the tree list.</summary>
        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var hit = View.HitTest(pt);
            var node = hit.Node?.Tag as TreeListNode;
            if (node == null) return new TreeListHitInfo(null, null);
            var shown = ShownColumns();
            TreeListColumn column = shown.FirstOrDefault();
            if (shown.Count > 1 && hit.Node.Bounds.Width > 0)
            {
                // The row's width is split evenly among the shown columns, since the TreeView has
                // no cells: with 3 columns, a node 300 pixels wide and a click 150 pixels from its
                // left edge, 150 * 3 / 300 = 1 picks the second column.
                int part = Math.Max(0, Math.Min(shown.Count - 1, (pt.X - hit.Node.Bounds.Left) * shown.Count / hit.Node.Bounds.Width));
                column = shown[part];
            }
            return new TreeListHitInfo(node, column);
        }

        List<TreeListColumn> ShownColumns()
        {
            var shown = Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
            // With no visible column the first column still gives the text, where DevExpress would
            // show no cells.
            return shown.Count > 0 ? shown : Columns.Take(1).ToList();
        }

        /// <summary>Sets the node's text from its shown values and its look from NodeCellStyle.</summary>
        internal void ShowNode(TreeListNode node)
        {
            var shown = ShownColumns();
            // Columns are joined with two spaces, and a column whose text is empty is left out
            // rather than leaving a gap.
            node.Shown.Text = shown.Count == 0 ? "" : string.Join("  ", shown.Select(c => node.GetDisplayText(c)).Where(t => t != ""));
            // Any RepositoryItem a handler sets on these arguments is not read back.
            foreach (var c in shown) CustomNodeCellEdit?.Invoke(this, new GetCustomNodeCellEditEventArgs(node, c, c.ColumnEdit));
            if (NodeCellStyle == null) return;
            var look = new AppearanceObject();
            // NodeCellStyle is raised once per node, for the first shown column only, and its
            // colours and font then apply to the whole row.
            NodeCellStyle(this, new GetCustomNodeCellStyleEventArgs(node, shown.FirstOrDefault(), look));
            node.Shown.BackColor = look.BackColor;
            node.Shown.ForeColor = look.ForeColor;
            node.Shown.NodeFont = look.Font;
        }

        internal void RefreshTexts()
        {
            void Walk(TreeListNodes nodes) { foreach (var n in nodes) { ShowNode(n); Walk(n.Nodes); } }
            Walk(Nodes);
        }

        public void BeginInit() { }
        /// <summary>
        /// EndInit rewrites all node texts, so columns set up during initialisation show without
        /// further calls.
        /// </summary>
        public void EndInit() { RefreshTexts(); }
    }
}
