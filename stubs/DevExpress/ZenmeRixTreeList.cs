// Stand-in for the vendor suite's tree list under the name the tooling parts give them
// (DevExpress.ZenmeRix.Controls.XtraTreeList): a control that paints its expanded nodes one row
// each from its top visible node (indented by level, an expand button where a node has children,
// its state image, the values of the visible columns side by side, sorted by the column given a
// sort order) in the client area its view info works out, each row as high as CalcNodeHeight
// says; every part of a row is first offered to its CustomDraw event. A click on a button expands
// or collapses its node, on a state image raises StateImageClick, elsewhere focuses the node of
// its row; the wheel scrolls. The option groups are kept as set.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Columns;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.ZenmeRix.Controls.XtraTreeList.ViewInfo;

namespace DevExpress.ZenmeRix.Controls.XtraTreeList.Columns
{
    public class TreeListColumn
    {
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public string Name { get; set; }
        public int Width { get; set; } = 100;
        /// <summary>
        /// MinWidth is only stored in this stub: CalcRow never reads it, so a cell can be narrower
        /// than it, or even zero wide. The DevExpress TreeList does not let a column be made
        /// narrower than its MinWidth.
        /// </summary>
        public int MinWidth { get; set; }
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public SortOrder SortOrder { get; set; }
        public Data.UnboundColumnType UnboundType { get; set; }
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
    }

    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
    }

    public class TreeListColumnCollection : List<TreeListColumn>
    {
        public TreeListColumn AddField(string fieldName)
        {
            var column = new TreeListColumn { FieldName = fieldName, Caption = fieldName };
            Add(column);
            return column;
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraTreeList.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes
{
    /// <summary>A node: a value for each column of its tree, and its child nodes.</summary>
    public class TreeListNode
    {
        object[] _Values;
        /// <summary>
        /// A new node starts out expanded here, so its children show at once. A node of the
        /// DevExpress TreeList starts out collapsed until it or its tree is expanded.
        /// </summary>
        bool _Expanded = true;

        internal TreeListNode(TreeList treeList, TreeListNode parentNode, object[] values)
        {
            TreeList = treeList;
            ParentNode = parentNode;
            _Values = values ?? new object[0];
            Nodes = new TreeListNodes(treeList, this);
            Id = treeList.NextNodeId();
        }

        /// <summary>The number the tree gave the node when it was added, unique in its tree.</summary>
        public int Id { get; }

        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; }
        public TreeListNodes Nodes { get; }
        public object Tag { get; set; }
        /// <summary>Expanding or collapsing a node redraws its tree and raises AfterExpand or AfterCollapse.</summary>
        public bool Expanded
        {
            get { return _Expanded; }
            set
            {
                if (_Expanded == value) return;
                _Expanded = value;
                TreeList.OnNodeExpandedChanged(this);
            }
        }
        public bool Focused
        {
            get { return TreeList.FocusedNode == this; }
            set { if (value) TreeList.SetFocusedNode(this); else if (Focused) TreeList.SetFocusedNode(null); }
        }
        public int Level { get { return ParentNode == null ? 0 : ParentNode.Level + 1; } }
        public TreeListNode FirstNode { get { return Nodes.Count > 0 ? Nodes[0] : null; } }
        /// <summary>The image of the tree's state image list drawn before the node (-1: none).</summary>
        public int StateImageIndex
        {
            get { return _StateImageIndex; }
            set { _StateImageIndex = value; TreeList.Invalidate(); }
        }
        int _StateImageIndex = -1;
        /// <summary>A selected node is the tree's focused one.</summary>
        public bool Selected
        {
            get { return TreeList.FocusedNode == this; }
            set { if (value) TreeList.SetFocusedNode(this); else if (Selected) TreeList.SetFocusedNode(null); }
        }

        /// <summary>The value in the column of the field name (null when there is none).</summary>
        public object GetValue(string fieldName)
        {
            int index = TreeList.Columns.FindIndex(c => c.FieldName == fieldName);
            return index >= 0 && index < _Values.Length ? _Values[index] : null;
        }

        /// <summary>The value of the column at the index among the tree's columns.</summary>
        public object GetValue(int columnIndex)
        {
            return columnIndex >= 0 && columnIndex < _Values.Length ? _Values[columnIndex] : null;
        }

        public void SetValue(int columnIndex, object value)
        {
            if (columnIndex >= _Values.Length)
                Array.Resize(ref _Values, columnIndex + 1);
            _Values[columnIndex] = value;
            TreeList.LayoutChanged();
        }
    }

    public class TreeListNodes : IEnumerable<TreeListNode>
    {
        readonly List<TreeListNode> _Nodes = new List<TreeListNode>();
        readonly TreeList _TreeList;
        readonly TreeListNode _ParentNode;

        internal TreeListNodes(TreeList treeList, TreeListNode parentNode)
        {
            _TreeList = treeList;
            _ParentNode = parentNode;
        }

        public int Count { get { return _Nodes.Count; } }
        public TreeListNode this[int index] { get { return _Nodes[index]; } }
        /// <summary>The node these are the children of (null for the root nodes).</summary>
        public TreeListNode ParentNode { get { return _ParentNode; } }

        public TreeListNode Add(object[] values)
        {
            var node = new TreeListNode(_TreeList, _ParentNode, values);
            _Nodes.Add(node);
            _TreeList.LayoutChanged();
            return node;
        }

        /// <summary>Takes the node and its children out; a focused node among them loses the focus.</summary>
        public void Remove(TreeListNode node)
        {
            if (!_Nodes.Remove(node)) return;
            for (TreeListNode focused = _TreeList.FocusedNode; focused != null; focused = focused.ParentNode)
                if (focused == node) { _TreeList.SetFocusedNode(null); break; }
            _TreeList.LayoutChanged();
        }

        public void Clear()
        {
            _Nodes.Clear();
            _TreeList.SetFocusedNode(null);
            _TreeList.LayoutChanged();
        }

        public IEnumerator<TreeListNode> GetEnumerator() { return _Nodes.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraTreeList.ViewInfo
{
    /// <summary>The areas of a tree list. Fields, so a view info can move their edges.</summary>
    public class ViewRects
    {
        public Rectangle Window;
        public Rectangle Client;
        public Rectangle ClipRectangle;
        public Rectangle ColumnPanel;
        public Rectangle Footer;
        public int ColumnTotalWidth;
    }

    /// <summary>A cell of a row: its column, its value and where it is drawn.</summary>
    public class CellInfo
    {
        public TreeListColumn Column;
        public object Value;
        public Rectangle Bounds;
    }

    /// <summary>A row laid out: its node and where its indicator, button, image and cells are drawn.</summary>
    public class RowInfo
    {
        public TreeListNode Node;
        public Rectangle Bounds;
        public Rectangle IndicatorBounds;
        public Rectangle ButtonBounds;
        public Rectangle ImageBounds;
        public ArrayList Cells = new ArrayList();
    }

    /// <summary>The rows laid out, from the top visible node to the last one that fits.</summary>
    public class RowsInfo
    {
        public ArrayList Rows = new ArrayList();
    }

    /// <summary>Works out the areas of its tree list from the control's size, and lays out its rows.</summary>
    public class TreeListViewInfo
    {
        public TreeListViewInfo(TreeList treeList)
        {
            TreeList = treeList;
        }

        public TreeList TreeList { get; }
        public ViewRects ViewRects { get; } = new ViewRects();
        public RowsInfo RowsInfo { get; } = new RowsInfo();
        /// <summary>The client area below the last row.</summary>
        public Rectangle EmptyArea { get; private set; }
        /// <summary>False once the nodes, the size or the scrolling changed since the rows were laid out.</summary>
        public bool IsValid { get; set; }

        public void Calc()
        {
            CalcViewRects();
            CalcRowsInfo();
        }

        public void CalcRowsInfo()
        {
            RowsInfo.Rows.Clear();
            Rectangle client = ViewRects.Client;
            int y = client.Y;
            foreach (TreeListNode node in TreeList.GetVisibleNodes().Skip(TreeList.TopVisibleNodeIndex))
            {
                if (y >= client.Bottom) break;
                int height = TreeList.GetNodeHeight(node);
                RowsInfo.Rows.Add(TreeList.CalcRow(node, new Rectangle(client.X, y, ViewRects.ColumnTotalWidth, height)));
                y += height;
            }
            EmptyArea = Rectangle.FromLTRB(client.X, Math.Min(y, client.Bottom), client.Right, client.Bottom);
            IsValid = true;
        }

        /// <summary>No column panel or footer: the rows fill the window inside its one-pixel border.</summary>
        protected virtual void CalcViewRects()
        {
            ViewRects.Window = new Rectangle(Point.Empty, TreeList.ClientSize);
            ViewRects.Client = Rectangle.Inflate(ViewRects.Window, -1, -1);
            ViewRects.ClipRectangle = ViewRects.Client;
            // The column panel and footer get no height in this stub, so column headers are never
            // drawn, even though OptionsView.ShowColumns defaults to true. The DevExpress TreeList
            // shows a header row above the nodes while that option is set.
            ViewRects.ColumnPanel = new Rectangle(ViewRects.Client.X, ViewRects.Client.Y, ViewRects.Client.Width, 0);
            ViewRects.Footer = new Rectangle(ViewRects.Client.X, ViewRects.Client.Bottom, ViewRects.Client.Width, 0);
            ViewRects.ColumnTotalWidth = ViewRects.Client.Width;
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraTreeList
{
    /// <summary>The node a click was on.</summary>
    public class NodeClickEventArgs : EventArgs
    {
        public NodeClickEventArgs(TreeListNode node) { Node = node; }

        public TreeListNode Node { get; }
    }

    public delegate void NodeClickEventHandler(object sender, NodeClickEventArgs e);

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }

        public TreeListNode Node { get; }
    }

    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    /// <summary>A part of the tree about to be drawn: set Handled when the handler drew it.</summary>
    public class CustomDrawEventArgs : EventArgs
    {
        public CustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance)
        {
            Cache = cache;
            Bounds = bounds;
            Appearance = appearance;
        }

        public GraphicsCache Cache { get; }
        public Graphics Graphics { get { return Cache.Graphics; } }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public bool Handled { get; set; }
    }

    public class CustomDrawNodeEventArgs : CustomDrawEventArgs
    {
        public CustomDrawNodeEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, TreeListNode node)
            : base(cache, bounds, appearance)
        {
            Node = node;
        }

        public TreeListNode Node { get; }
    }

    public class CustomDrawNodeCellEventArgs : CustomDrawNodeEventArgs
    {
        public CustomDrawNodeCellEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, TreeListNode node, TreeListColumn column, object cellValue)
            : base(cache, bounds, appearance, node)
        {
            Column = column;
            CellValue = cellValue;
        }

        public TreeListColumn Column { get; }
        public object CellValue { get; }
        public string CellText { get { return Convert.ToString(CellValue); } }
    }

    public class CustomDrawNodeButtonEventArgs : CustomDrawNodeEventArgs
    {
        public CustomDrawNodeButtonEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, TreeListNode node)
            : base(cache, bounds, appearance, node)
        {
        }

        public bool Expanded { get { return Node.Expanded; } }
    }

    public class CustomDrawNodeIndicatorEventArgs : CustomDrawNodeEventArgs
    {
        public CustomDrawNodeIndicatorEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, TreeListNode node)
            : base(cache, bounds, appearance, node)
        {
        }
    }

    public class CustomDrawNodeImagesEventArgs : CustomDrawNodeEventArgs
    {
        public CustomDrawNodeImagesEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, TreeListNode node)
            : base(cache, bounds, appearance, node)
        {
        }
    }

    public class CustomDrawEmptyAreaEventArgs : CustomDrawEventArgs
    {
        public CustomDrawEmptyAreaEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance)
            : base(cache, bounds, appearance)
        {
        }
    }

    public delegate void CustomDrawNodeCellEventHandler(object sender, CustomDrawNodeCellEventArgs e);
    public delegate void CustomDrawNodeButtonEventHandler(object sender, CustomDrawNodeButtonEventArgs e);
    public delegate void CustomDrawNodeIndicatorEventHandler(object sender, CustomDrawNodeIndicatorEventArgs e);
    public delegate void CustomDrawNodeImagesEventHandler(object sender, CustomDrawNodeImagesEventArgs e);
    public delegate void CustomDrawEmptyAreaEventHandler(object sender, CustomDrawEmptyAreaEventArgs e);

    /// <summary>How high a node's row is; starts at the tree's row height.</summary>
    public class CalcNodeHeightEventArgs : EventArgs
    {
        public CalcNodeHeightEventArgs(TreeListNode node, int nodeHeight)
        {
            Node = node;
            NodeHeight = nodeHeight;
        }

        public TreeListNode Node { get; }
        public int NodeHeight { get; set; }
    }

    public delegate void CalcNodeHeightEventHandler(object sender, CalcNodeHeightEventArgs e);

    /// <summary>The order of two nodes under the sort column: Result below, at or above zero.</summary>
    public class CompareNodeValuesEventArgs : EventArgs
    {
        public CompareNodeValuesEventArgs(TreeListNode node1, TreeListNode node2, TreeListColumn column, int result)
        {
            Node1 = node1;
            Node2 = node2;
            Column = column;
            Result = result;
        }

        public TreeListNode Node1 { get; }
        public TreeListNode Node2 { get; }
        public TreeListColumn Column { get; }
        public int Result { get; set; }
    }

    public delegate void CompareNodeValuesEventHandler(object sender, CompareNodeValuesEventArgs e);

    public enum HitInfoType { None, Empty, Indicator, Button, StateImage, Cell }

    /// <summary>What is at a point of a tree: the node of the row and the part of it.</summary>
    public class TreeListHitInfo
    {
        public TreeListHitInfo(TreeListNode node, HitInfoType hitInfoType)
        {
            Node = node;
            HitInfoType = hitInfoType;
        }

        public TreeListNode Node { get; }
        public HitInfoType HitInfoType { get; }
    }

    public class TreeListAppearanceCollection
    {
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject TreeLine { get; } = new AppearanceObject();
    }

    /// <summary>
    /// These option groups are only stored in this stub, and neither editing, tooltips, menus, grid
    /// lines, the focus frame, column headers nor the focused cell's appearance follows from them.
    /// Of all the options, the painting here reads only ShowButtons and ShowIndicator. The
    /// DevExpress TreeList acts on each of these options.
    /// </summary>
    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ImmediateEditor { get; set; } = true;
        public bool KeepSelectedOnClick { get; set; } = true;
        public bool MoveOnEdit { get; set; } = true;
        public bool ShowToolTips { get; set; } = true;
    }

    public class TreeListOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
    }

    public class TreeListOptionsSelection
    {
        public bool EnableAppearanceFocusedCell { get; set; } = true;
    }

    public class TreeListOptionsView
    {
        public bool ShowButtons { get; set; } = true;
        public bool ShowFocusedFrame { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowColumns { get; set; } = true;
    }

    public class TreeList : Control, System.ComponentModel.ISupportInitialize
    {
        const int Indent = 16;
        const int IndicatorWidth = 12;
        const int ButtonSize = 9;
        TreeListViewInfo _ViewInfo;
        TreeListNode _FocusedNode;
        int _TopVisibleNodeIndex;
        int _LastNodeId = -1;
        int _UpdateCount;

        public TreeList()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Nodes = new TreeListNodes(this, null);
            _ViewInfo = CreateViewInfo();
        }

        public TreeListColumnCollection Columns { get; } = new TreeListColumnCollection();
        public TreeListNodes Nodes { get; }
        public TreeListNode FocusedNode
        {
            get { return _FocusedNode; }
            set { SetFocusedNode(value); }
        }
        /// <summary>
        /// RowHeight is read-only in this stub and always follows the font, so only a
        /// CalcNodeHeight handler can change a row's height. In the DevExpress TreeList, RowHeight
        /// can also be set.
        /// </summary>
        public int RowHeight { get { return Font.Height + 2; } }
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public DevExpress.ZenmeRix.Controls.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.ZenmeRix.Controls.LookAndFeel.UserLookAndFeel();
        public ImageList StateImageList { get; set; }

        public event EventHandler FocusedNodeChanged;
        public event NodeClickEventHandler StateImageClick;
        public event EventHandler TopVisibleNodeIndexChanged;
        public event NodeEventHandler AfterExpand;
        public event NodeEventHandler AfterCollapse;
        public event CalcNodeHeightEventHandler CalcNodeHeight;
        public event CompareNodeValuesEventHandler CompareNodeValues;
        public event CustomDrawNodeCellEventHandler CustomDrawNodeCell;
        public event CustomDrawNodeButtonEventHandler CustomDrawNodeButton;
        public event CustomDrawNodeIndicatorEventHandler CustomDrawNodeIndicator;
        public event CustomDrawNodeImagesEventHandler CustomDrawNodeImages;
        public event CustomDrawEmptyAreaEventHandler CustomDrawEmptyArea;

        public TreeListViewInfo ViewInfo
        {
            get { return _ViewInfo; }
        }

        protected virtual TreeListViewInfo CreateViewInfo()
        {
            return new TreeListViewInfo(this);
        }

        internal int NextNodeId()
        {
            return ++_LastNodeId;
        }

        /// <summary>The rows are laid out again and drawn again, once no update or load is open.</summary>
        internal void LayoutChanged()
        {
            ViewInfo.IsValid = false;
            if (_UpdateCount == 0)
                Invalidate();
        }

        internal void OnNodeExpandedChanged(TreeListNode node)
        {
            LayoutChanged();
            NodeEventHandler handler = node.Expanded ? AfterExpand : AfterCollapse;
            handler?.Invoke(this, new NodeEventArgs(node));
        }

        public TreeListNode AppendNode(object[] values, TreeListNode parentNode)
        {
            return (parentNode == null ? Nodes : parentNode.Nodes).Add(values);
        }

        /// <summary>The parent given by its Id (-1: a root node).</summary>
        public TreeListNode AppendNode(object[] values, int parentNodeId)
        {
            return AppendNode(values, parentNodeId < 0 ? null : FindNodeByID(parentNodeId));
        }

        /// <summary>The parent given by its Id (-1: a root node), with the index of its state image.</summary>
        public TreeListNode AppendNode(object[] values, int parentNodeId, int imageIndex, int selectImageIndex, int stateImageIndex)
        {
            // This stub ignores imageIndex and selectImageIndex and keeps only the state image.
            // The DevExpress TreeList stores them on the node as its ImageIndex and
            // SelectImageIndex.
            TreeListNode node = AppendNode(values, parentNodeId);
            node.StateImageIndex = stateImageIndex;
            return node;
        }

        public TreeListNode FindNodeByID(int id)
        {
            return AllNodes(Nodes).FirstOrDefault(n => n.Id == id);
        }

        static IEnumerable<TreeListNode> AllNodes(TreeListNodes nodes)
        {
            foreach (TreeListNode node in nodes)
            {
                yield return node;
                foreach (TreeListNode child in AllNodes(node.Nodes))
                    yield return child;
            }
        }

        public void ClearNodes()
        {
            Nodes.Clear();
        }

        public void ExpandAll()
        {
            BeginUpdate();
            foreach (TreeListNode node in AllNodes(Nodes))
                node.Expanded = true;
            EndUpdate();
        }

        /// <summary>Changes between BeginUpdate and the matching EndUpdate are drawn once, at the end.</summary>
        public void BeginUpdate()
        {
            _UpdateCount++;
        }

        public void EndUpdate()
        {
            if (_UpdateCount > 0 && --_UpdateCount == 0)
                LayoutChanged();
        }

        /// <summary>Set-up by a designer: drawn once it ends.</summary>
        public void BeginInit()
        {
            BeginUpdate();
        }

        public void EndInit()
        {
            EndUpdate();
        }

        /// <summary>A load of nodes: the tree is drawn again when the outermost load ends.</summary>
        public void BeginUnboundLoad()
        {
            BeginUpdate();
        }

        public void EndUnboundLoad()
        {
            EndUpdate();
        }

        /// <summary>The index, among the nodes shown, of the node in the first row.</summary>
        public int TopVisibleNodeIndex
        {
            get { return _TopVisibleNodeIndex; }
            set
            {
                value = Math.Max(0, Math.Min(value, GetVisibleNodes().Count() - 1));
                if (_TopVisibleNodeIndex == value) return;
                _TopVisibleNodeIndex = value;
                LayoutChanged();
                TopVisibleNodeIndexChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        IEnumerable<TreeListColumn> VisibleColumns
        {
            get { return Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex); }
        }

        public void SetFocusedNode(TreeListNode node)
        {
            if (_FocusedNode == node) return;
            _FocusedNode = node;
            Invalidate();
            FocusedNodeChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The nodes shown one row each: every root node and the children of expanded nodes.</summary>
        public IEnumerable<TreeListNode> GetVisibleNodes()
        {
            return Visible(Nodes);
        }

        IEnumerable<TreeListNode> Visible(TreeListNodes nodes)
        {
            TreeListColumn sortColumn = Columns.FirstOrDefault(c => c.SortOrder != SortOrder.None);
            IEnumerable<TreeListNode> ordered = nodes;
            if (sortColumn != null)
            {
                int sign = sortColumn.SortOrder == SortOrder.Ascending ? 1 : -1;
                // OrderBy is stable: nodes the comparison finds equal keep the order they were added in.
                ordered = nodes.OrderBy(n => n, Comparer<TreeListNode>.Create((a, b) => sign * CompareNodes(a, b, sortColumn)));
            }
            foreach (TreeListNode node in ordered)
            {
                yield return node;
                if (node.Expanded)
                    foreach (TreeListNode child in Visible(node.Nodes))
                        yield return child;
            }
        }

        /// <summary>The text of the two values, unless CompareNodeValues gives another order.</summary>
        int CompareNodes(TreeListNode node1, TreeListNode node2, TreeListColumn column)
        {
            // This stub compares values as text in the current culture, so a column holding 9 and
            // 10 sorts 10 first in ascending order, because "1" comes before "9". The DevExpress
            // TreeList compares the cell values themselves, so numbers sort by size. A
            // CompareNodeValues handler can still replace the result either way.
            int result = StringComparer.CurrentCulture.Compare(Convert.ToString(node1.GetValue(column.FieldName)), Convert.ToString(node2.GetValue(column.FieldName)));
            if (CompareNodeValues == null) return result;
            var e = new CompareNodeValuesEventArgs(node1, node2, column, result);
            CompareNodeValues(this, e);
            return e.Result;
        }

        public int GetNodeHeight(TreeListNode node)
        {
            if (CalcNodeHeight == null) return RowHeight;
            var e = new CalcNodeHeightEventArgs(node, RowHeight);
            CalcNodeHeight(this, e);
            return Math.Max(1, e.NodeHeight);
        }

        bool ShowsButtons
        {
            get { return OptionsView.ShowButtons && AllNodes(Nodes).Any(n => n.Nodes.Count > 0); }
        }

        /// <summary>Where the parts of a node's row go: indicator (when drawn by a handler), indent, button, image, cells.</summary>
        internal RowInfo CalcRow(TreeListNode node, Rectangle bounds)
        {
            RowInfo row = new RowInfo { Node = node, Bounds = bounds };
            int x = bounds.X;
            // The indicator column takes room only while a CustomDrawNodeIndicator handler is
            // attached, and only that handler draws it. The DevExpress TreeList draws its own
            // indicator column whenever ShowIndicator is true.
            if (OptionsView.ShowIndicator && CustomDrawNodeIndicator != null)
            {
                row.IndicatorBounds = new Rectangle(x, bounds.Y, IndicatorWidth, bounds.Height);
                x += IndicatorWidth;
            }
            x += node.Level * Indent;
            if (ShowsButtons)
            {
                if (node.Nodes.Count > 0)
                    row.ButtonBounds = new Rectangle(x + (Indent - ButtonSize) / 2, bounds.Y + (bounds.Height - ButtonSize) / 2, ButtonSize, ButtonSize);
                x += Indent;
            }
            int imageWidth = StateImageList != null ? StateImageList.ImageSize.Width : CustomDrawNodeImages != null ? Indent : 0;
            if (imageWidth > 0)
            {
                row.ImageBounds = new Rectangle(x, bounds.Y, imageWidth, bounds.Height);
                x += imageWidth;
            }
            int indent = x - bounds.X;
            foreach (TreeListColumn column in VisibleColumns)
            {
                // The first column gives up the room the row's parts before it take.
                var cell = new Rectangle(x, bounds.Y, Math.Max(0, column.Width - indent), bounds.Height);
                indent = 0;
                row.Cells.Add(new CellInfo { Column = column, Value = node.GetValue(column.FieldName), Bounds = cell });
                x = cell.Right;
            }
            return row;
        }

        RowInfo RowAt(Point point)
        {
            if (!ViewInfo.IsValid) ViewInfo.Calc();
            if (!ViewInfo.ViewRects.Client.Contains(point)) return null;
            return ViewInfo.RowsInfo.Rows.Cast<RowInfo>().FirstOrDefault(r => point.Y >= r.Bounds.Top && point.Y < r.Bounds.Bottom);
        }

        /// <summary>The node of the row at the point of the control, or null.</summary>
        public TreeListNode CalcHitNode(Point point)
        {
            ViewInfo.Calc();
            RowInfo row = RowAt(point);
            return row == null ? null : row.Node;
        }

        /// <summary>The node and the part of its row at the point of the control.</summary>
        public TreeListHitInfo CalcHitInfo(Point point)
        {
            ViewInfo.Calc();
            RowInfo row = RowAt(point);
            if (row == null)
                return new TreeListHitInfo(null, ViewInfo.ViewRects.Client.Contains(point) ? HitInfoType.Empty : HitInfoType.None);
            if (row.IndicatorBounds.Contains(point)) return new TreeListHitInfo(row.Node, HitInfoType.Indicator);
            if (row.ButtonBounds.Contains(point)) return new TreeListHitInfo(row.Node, HitInfoType.Button);
            if (row.ImageBounds.Contains(point) && StateImageList != null && row.Node.StateImageIndex >= 0) return new TreeListHitInfo(row.Node, HitInfoType.StateImage);
            return new TreeListHitInfo(row.Node, HitInfoType.Cell);
        }

        protected override void OnResize(EventArgs e)
        {
            ViewInfo.IsValid = false;
            base.OnResize(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            // In this stub the wheel is the only way to scroll: there are no scroll bars and no
            // key handling. The DevExpress TreeList shows scroll bars and moves the focus with the
            // arrow keys.
            TopVisibleNodeIndex -= e.Delta / 120 * SystemInformation.MouseWheelScrollLines;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            TreeListHitInfo hit = CalcHitInfo(e.Location);
            if (hit.HitInfoType == HitInfoType.Button)
            {
                hit.Node.Expanded = !hit.Node.Expanded;
                return;
            }
            if (hit.HitInfoType == HitInfoType.StateImage && StateImageClick != null)
            {
                StateImageClick(this, new NodeClickEventArgs(hit.Node));
                return;
            }
            if (hit.Node != null) SetFocusedNode(hit.Node);
        }

        static Color Or(Color color, Color otherwise)
        {
            return color.IsEmpty ? otherwise : color;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            ViewInfo.Calc();
            ViewRects rects = ViewInfo.ViewRects;
            ControlPaint.DrawBorder(e.Graphics, rects.Window, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            e.Graphics.SetClip(rects.ClipRectangle);
            using (GraphicsCache cache = new GraphicsCache(e.Graphics))
            {
                foreach (RowInfo row in ViewInfo.RowsInfo.Rows)
                    PaintRow(cache, row);
                var empty = new CustomDrawEmptyAreaEventArgs(cache, ViewInfo.EmptyArea, Appearance.Empty);
                CustomDrawEmptyArea?.Invoke(this, empty);
                if (!empty.Handled)
                    e.Graphics.FillRectangle(cache.GetSolidBrush(Or(Appearance.Empty.BackColor, BackColor)), ViewInfo.EmptyArea);
            }
        }

        void PaintRow(GraphicsCache cache, RowInfo row)
        {
            TreeListNode node = row.Node;
            bool focused = node == FocusedNode;
            // Appearance.SelectedRow, FocusedCell and TreeLine are never read here, so rows draw
            // no tree lines and no cell stands out from its row. The DevExpress TreeList uses
            // these appearances when it paints.
            AppearanceObject appearance = focused ? (Focused ? Appearance.FocusedRow : Appearance.HideSelectionRow) : Appearance.Row;
            Color back = Or(appearance.BackColor, focused ? SystemColors.Highlight : BackColor);
            Color fore = Or(appearance.ForeColor, focused ? SystemColors.HighlightText : ForeColor);
            Graphics g = cache.Graphics;
            if (!row.IndicatorBounds.IsEmpty)
                CustomDrawNodeIndicator(this, new CustomDrawNodeIndicatorEventArgs(cache, row.IndicatorBounds, Appearance.Row, node));
            if (!row.ButtonBounds.IsEmpty)
            {
                var button = new CustomDrawNodeButtonEventArgs(cache, row.ButtonBounds, Appearance.Row, node);
                CustomDrawNodeButton?.Invoke(this, button);
                if (!button.Handled)
                {
                    Rectangle r = row.ButtonBounds;
                    g.FillRectangle(SystemBrushes.Window, r);
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                    int middleX = r.X + r.Width / 2, middleY = r.Y + r.Height / 2;
                    g.DrawLine(SystemPens.WindowText, r.X + 2, middleY, r.Right - 3, middleY);
                    if (!node.Expanded)
                        g.DrawLine(SystemPens.WindowText, middleX, r.Y + 2, middleX, r.Bottom - 3);
                }
            }
            if (!row.ImageBounds.IsEmpty)
            {
                var images = new CustomDrawNodeImagesEventArgs(cache, row.ImageBounds, appearance, node);
                CustomDrawNodeImages?.Invoke(this, images);
                if (!images.Handled && StateImageList != null && node.StateImageIndex >= 0 && node.StateImageIndex < StateImageList.Images.Count)
                    g.DrawImage(StateImageList.Images[node.StateImageIndex], row.ImageBounds.X, row.ImageBounds.Y + (row.ImageBounds.Height - StateImageList.ImageSize.Height) / 2);
            }
            foreach (CellInfo cell in row.Cells)
            {
                var draw = new CustomDrawNodeCellEventArgs(cache, cell.Bounds, appearance, node, cell.Column, cell.Value);
                CustomDrawNodeCell?.Invoke(this, draw);
                if (draw.Handled) continue;
                g.FillRectangle(cache.GetSolidBrush(back), cell.Bounds);
                TextRenderer.DrawText(g, Convert.ToString(cell.Value), Font, cell.Bounds, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, WindowsXP, Skin }

    /// <summary>The style a control is asked to draw in: kept, the control draws plainly.</summary>
    public class UserLookAndFeel
    {
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Flat;
        public bool UseWindowsXPTheme { get; set; }
    }
}

namespace DevExpress.ZenmeRix.Controls.Utils
{
    /// <summary>The system's visual styles: whether controls are drawn with the theme of the desktop.</summary>
    public class WXPaint
    {
        public static readonly WXPaint Painter = new WXPaint();

        public bool ThemesEnabled
        {
            get { return Application.RenderWithVisualStyles; }
        }
    }
}
