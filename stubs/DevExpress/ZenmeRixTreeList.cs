// Stand-in for the vendor suite's tree list under the name the tooling parts give them
// (DevExpress.ZenmeRix.Controls.XtraTreeList): a control that paints its expanded nodes one row
// each (indented by level, its state image first, the values of the visible columns side by side,
// sorted by the column given a sort order) in the client area its view info works out; a click
// on a state image raises StateImageClick, elsewhere focuses the node of its row. The option
// groups are kept as set.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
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
        readonly object[] _Values;

        internal TreeListNode(TreeList treeList, TreeListNode parentNode, object[] values)
        {
            TreeList = treeList;
            ParentNode = parentNode;
            _Values = values ?? new object[0];
            Nodes = new TreeListNodes(treeList, this);
        }

        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; }
        public TreeListNodes Nodes { get; }
        public object Tag { get; set; }
        public bool Expanded { get; set; } = true;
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

        public TreeListNode Add(object[] values)
        {
            var node = new TreeListNode(_TreeList, _ParentNode, values);
            _Nodes.Add(node);
            _TreeList.Invalidate();
            return node;
        }

        public void Clear()
        {
            _Nodes.Clear();
            _TreeList.SetFocusedNode(null);
            _TreeList.Invalidate();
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

    /// <summary>Works out the areas of its tree list from the control's size.</summary>
    public class TreeListViewInfo
    {
        public TreeListViewInfo(TreeList treeList)
        {
            TreeList = treeList;
        }

        public TreeList TreeList { get; }
        public ViewRects ViewRects { get; } = new ViewRects();

        public void Calc()
        {
            CalcViewRects();
        }

        /// <summary>No column panel or footer: the rows fill the window inside its one-pixel border.</summary>
        protected virtual void CalcViewRects()
        {
            ViewRects.Window = new Rectangle(Point.Empty, TreeList.ClientSize);
            ViewRects.Client = Rectangle.Inflate(ViewRects.Window, -1, -1);
            ViewRects.ClipRectangle = ViewRects.Client;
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

    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ImmediateEditor { get; set; } = true;
        public bool KeepSelectedOnClick { get; set; } = true;
        public bool MoveOnEdit { get; set; } = true;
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
    }

    public class TreeList : Control
    {
        const int Indent = 16;
        TreeListViewInfo _ViewInfo;

        public TreeList()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Nodes = new TreeListNodes(this, null);
            _ViewInfo = CreateViewInfo();
        }

        public TreeListColumnCollection Columns { get; } = new TreeListColumnCollection();
        public TreeListNodes Nodes { get; }
        public TreeListNode FocusedNode { get; private set; }
        public int RowHeight { get { return Font.Height + 2; } }
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public ImageList StateImageList { get; set; }

        public event EventHandler FocusedNodeChanged;
        public event NodeClickEventHandler StateImageClick;
        int _UnboundLoadCount;

        protected TreeListViewInfo ViewInfo
        {
            get { return _ViewInfo; }
        }

        protected virtual TreeListViewInfo CreateViewInfo()
        {
            return new TreeListViewInfo(this);
        }

        public TreeListNode AppendNode(object[] values, TreeListNode parentNode)
        {
            return (parentNode == null ? Nodes : parentNode.Nodes).Add(values);
        }

        /// <summary>The parent given by its index among the root nodes (-1: a root node).</summary>
        public TreeListNode AppendNode(object[] values, int parentNodeId)
        {
            return AppendNode(values, parentNodeId < 0 ? null : Nodes[parentNodeId]);
        }

        /// <summary>A load of nodes: the tree is drawn again when the outermost load ends.</summary>
        public void BeginUnboundLoad()
        {
            _UnboundLoadCount++;
        }

        public void EndUnboundLoad()
        {
            if (_UnboundLoadCount > 0 && --_UnboundLoadCount == 0)
                Invalidate();
        }

        IEnumerable<TreeListColumn> VisibleColumns
        {
            get { return Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex); }
        }

        public void SetFocusedNode(TreeListNode node)
        {
            if (FocusedNode == node) return;
            FocusedNode = node;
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
                Func<TreeListNode, string> key = n => Convert.ToString(n.GetValue(sortColumn.FieldName));
                ordered = sortColumn.SortOrder == SortOrder.Ascending ? nodes.OrderBy(key, StringComparer.CurrentCulture) : nodes.OrderByDescending(key, StringComparer.CurrentCulture);
            }
            foreach (TreeListNode node in ordered)
            {
                yield return node;
                if (node.Expanded)
                    foreach (TreeListNode child in Visible(node.Nodes))
                        yield return child;
            }
        }

        /// <summary>The node of the row at the point of the control, or null.</summary>
        public TreeListNode CalcHitNode(Point point)
        {
            ViewInfo.Calc();
            Rectangle client = ViewInfo.ViewRects.Client;
            if (!client.Contains(point)) return null;
            return GetVisibleNodes().ElementAtOrDefault((point.Y - client.Y) / RowHeight);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            TreeListNode node = CalcHitNode(e.Location);
            if (node != null && StateImageList != null && node.StateImageIndex >= 0 && StateImageClick != null)
            {
                int imageLeft = ViewInfo.ViewRects.Client.X + node.Level * Indent;
                if (e.X >= imageLeft && e.X < imageLeft + StateImageList.ImageSize.Width)
                {
                    StateImageClick(this, new NodeClickEventArgs(node));
                    return;
                }
            }
            if (node != null) SetFocusedNode(node);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            ViewInfo.Calc();
            ViewRects rects = ViewInfo.ViewRects;
            ControlPaint.DrawBorder(e.Graphics, rects.Window, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            e.Graphics.SetClip(rects.ClipRectangle);
            int y = rects.Client.Y;
            foreach (TreeListNode node in GetVisibleNodes())
            {
                var row = new Rectangle(rects.Client.X, y, rects.ColumnTotalWidth, RowHeight);
                bool focused = node == FocusedNode;
                if (focused) e.Graphics.FillRectangle(SystemBrushes.Highlight, row);
                int x = row.X + node.Level * Indent, indent = node.Level * Indent;
                if (StateImageList != null && node.StateImageIndex >= 0 && node.StateImageIndex < StateImageList.Images.Count)
                {
                    e.Graphics.DrawImage(StateImageList.Images[node.StateImageIndex], x, y + (RowHeight - StateImageList.ImageSize.Height) / 2);
                    x += StateImageList.ImageSize.Width;
                    indent += StateImageList.ImageSize.Width;
                }
                foreach (TreeListColumn column in VisibleColumns)
                {
                    // The first column gives up the indent of the node's level.
                    var cell = new Rectangle(x, y, Math.Max(0, column.Width - indent), RowHeight);
                    indent = 0;
                    TextRenderer.DrawText(e.Graphics, Convert.ToString(node.GetValue(column.FieldName)), Font, cell,
                        focused ? SystemColors.HighlightText : ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                    x = cell.Right;
                }
                y += RowHeight;
            }
        }
    }
}
