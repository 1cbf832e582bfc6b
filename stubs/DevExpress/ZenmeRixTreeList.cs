// Stand-in for the vendor suite's tree list under the name the tooling parts give them
// (DevExpress.ZenmeRix.Controls.XtraTreeList): a control that paints its expanded nodes one row
// each (indented by level, the values of the columns side by side) in the client area its view
// info works out; a click focuses the node of its row.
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
        public int Width { get; set; } = 100;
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

        public event EventHandler FocusedNodeChanged;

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

        static IEnumerable<TreeListNode> Visible(TreeListNodes nodes)
        {
            foreach (TreeListNode node in nodes)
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
                foreach (TreeListColumn column in Columns)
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
