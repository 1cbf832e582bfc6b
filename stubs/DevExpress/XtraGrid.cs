// Stand-in for DevExpress.XtraGrid (with the DevExpress.Data settings it uses): the grid control as a DataGridView that
// shows the rows of its DataSource with the columns of its MainView (a GridView); row handles are the indexes of the shown rows.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
    public enum ColumnSortOrder { None, Ascending, Descending }
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }

    /// <summary>The grids' data layer; the grid beneath makes no check on threads, so the setting is only kept.</summary>
    public class CurrencyDataController
    {
        public static bool DisableThreadingProblemsDetection { get; set; }
    }
}

namespace DevExpress.XtraGrid
{
    public enum ColumnFilterMode { Value, DisplayText }

    public class GridSummaryItem { }

    public class GridColumnSummaryItem : GridSummaryItem
    {
        /// <summary>
        /// The summary type is dropped here and no footer total is ever shown, whereas DevExpress
        /// keeps it as the item's SummaryType and computes the total.
        /// </summary>
        public GridColumnSummaryItem(Data.SummaryItemType summaryType) { }
    }

    public class GridLevelNode
    {
        public string RelationName { get; set; }
    }

    public class GridLevelNodeCollection : List<GridLevelNode>
    {
        public void AddRange(GridLevelNode[] nodes) { base.AddRange(nodes); }
    }

    public class GridLevelTree
    {
        public GridLevelNodeCollection Nodes { get; } = new GridLevelNodeCollection();
    }

    public class ViewRepositoryCollection : List<BaseView>
    {
        public void AddRange(BaseView[] views) { base.AddRange(views); }
    }

    public class ControlNavigator
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public System.Windows.Forms.Padding Margin { get; set; }
    }

    /// <summary>Shows the rows of DataSource in a DataGridView with the columns of MainView.</summary>
    public class GridControl : DataGridView, ISupportInitialize
    {
        internal const int InvalidRowHandle = int.MinValue;

        BaseView mainView;
        int initializing, updating;

        public GridControl()
        {
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            MultiSelect = false;
            BackgroundColor = SystemColors.Window;
            DataError += (s, e) => e.ThrowException = false;
        }

        public BaseView MainView
        {
            get { return mainView; }
            set { mainView = value; if (value != null) value.GridControl = this; }
        }

        public new object DataSource
        {
            get { return base.DataSource; }
            set
            {
                AutoGenerateColumns = !(mainView is GridView view && view.Columns.Count > 0);
                SyncColumns(value);
                base.DataSource = value;
                (mainView as GridView)?.OnDataSourceChanged();
            }
        }

        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        /// <summary>
        /// The nodes are only kept, so this stub shows no detail views for the named relations,
        /// whereas DevExpress uses the level tree to open a detail view under a master row.
        /// </summary>
        public GridLevelTree LevelTree { get; } = new GridLevelTree();
        public ControlNavigator EmbeddedNavigator { get; } = new ControlNavigator();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool FormsUseDefaultLookAndFeel { get; set; }

        public event EventHandler Load;

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Load?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>A double-click handler may close and dispose the grid's form; the grid then does no more with the click.</summary>
        protected override void OnDoubleClick(EventArgs e)
        {
            try { base.OnDoubleClick(e); }
            catch (ObjectDisposedException) when (IsDisposed) { }
        }

        /// <summary>A click handler may delete the clicked row (a 삭제 link); the grid then does no more with the click.</summary>
        protected override void OnMouseClick(MouseEventArgs e)
        {
            int rows = RowCount;
            try { base.OnMouseClick(e); }
            catch (ArgumentOutOfRangeException) when (RowCount < rows) { }
        }

        public void BeginUpdate() { updating++; SuspendLayout(); }

        public void EndUpdate()
        {
            if (updating > 0) updating--;
            ResumeLayout();
            SyncColumns();
        }

        public void BeginInit() { initializing++; }

        public void EndInit()
        {
            if (initializing > 0) initializing--;
            SyncColumns();
        }

        /// <summary>Builds the shown columns from the view's visible columns, in their VisibleIndex order.</summary>
        internal void SyncColumns() { SyncColumns(base.DataSource); }

        void SyncColumns(object source)
        {
            var view = mainView as GridView;
            if (view == null || initializing > 0 || updating > 0) return;
            view.ApplyOptions();
            if (view.Columns.Count == 0) return;
            AutoGenerateColumns = false;
            var table = source as DataTable ?? (source as DataView)?.Table;
            var wanted = view.Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex < 0 ? int.MaxValue : c.VisibleIndex).ToList();
            Func<GridColumn, Type> kind = c => c.ColumnEdit is RepositoryItemCheckEdit || (table != null && table.Columns.Contains(c.FieldName) && table.Columns[c.FieldName].DataType == typeof(bool))
                ? typeof(DataGridViewCheckBoxColumn) : c.ColumnEdit is RepositoryItemHyperLinkEdit ? typeof(DataGridViewLinkColumn) : typeof(DataGridViewTextBoxColumn);
            if (Columns.Count == wanted.Count && wanted.Select((c, i) => Columns[i].Tag == c && Columns[i].GetType() == kind(c)).All(b => b))
            {
                foreach (var c in wanted) c.Apply();
                return;
            }
            Columns.Clear();
            foreach (var c in wanted)
            {
                var shown = (DataGridViewColumn)Activator.CreateInstance(kind(c));
                shown.Tag = c;
                shown.Name = c.Name;
                shown.DataPropertyName = c.FieldName;
                c.Shown = shown;
                c.Apply();
                Columns.Add(shown);
                // Mono's link column sets its text on the grid's rows: only once it is in the grid.
                if (shown is DataGridViewLinkColumn link && c.ColumnEdit is RepositoryItemHyperLinkEdit edit && !string.IsNullOrEmpty(edit.Caption))
                {
                    link.Text = edit.Caption;
                    link.UseColumnTextForLinkValue = true;
                }
            }
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumn
    {
        internal Action Changed;
        bool allowEdit = true, readOnly, allowSize = true, allowSort = true, allowMove = true;
        public bool AllowEdit { get { return allowEdit; } set { allowEdit = value; Changed?.Invoke(); } }
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; Changed?.Invoke(); } }
        public bool AllowSize { get { return allowSize; } set { allowSize = value; Changed?.Invoke(); } }
        public bool AllowSort { get { return allowSort; } set { allowSort = value; Changed?.Invoke(); } }
        /// <summary>
        /// AllowMove is stored and raises Changed, but Apply never reads it, so a user may still
        /// drag the column whenever the grid allows column moving; in DevExpress false keeps the
        /// column in place.
        /// </summary>
        public bool AllowMove { get { return allowMove; } set { allowMove = value; Changed?.Invoke(); } }
        public bool AllowFocus { get; set; } = true;
        public bool AllowGroup { get; set; }
        public bool AllowIncrementalSearch { get; set; }
        public bool AllowMerge { get; set; }
        public bool AllowShowHide { get; set; }
        public bool AllowMoveToCustomizationForm { get; set; }
        public bool FixedWidth { get; set; }
        public bool TabStop { get; set; } = true;
    }

    public class OptionsColumnFilter
    {
        public bool AllowAutoFilter { get; set; }
        public bool AllowFilter { get; set; }
    }

    public class GridColumnSummaryItemCollection : List<GridSummaryItem>
    {
        public void AddRange(GridSummaryItem[] items) { base.AddRange(items); }
    }

    /// <summary>A column of a GridView: the field it shows, its caption, width and place among the shown columns.</summary>
    public class GridColumn : Component
    {
        string caption = "", fieldName = "";
        bool visible;
        int visibleIndex = -1, width = 75;
        internal DataGridViewColumn Shown;

        public GridColumn() { OptionsColumn.Changed = Apply; }

        internal GridView View { get; set; }

        public string Name { get; set; }
        public object Tag { get; set; }
        public string Caption { get { return caption; } set { caption = value; Apply(); } }
        public string FieldName { get { return fieldName; } set { fieldName = value; if (Shown != null) Shown.DataPropertyName = value; } }
        public string FieldNameSortGroup { get; set; }
        public int Width { get { return width; } set { width = value; Apply(); } }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public string ColumnEditName { get; set; }
        /// <summary>
        /// This is only kept: no values are computed for a column that is not Bound, unlike
        /// DevExpress, which fills it through CustomUnboundColumnData or an expression; such a
        /// column shows just what its DataGridView cells hold.
        /// </summary>
        public Data.UnboundColumnType UnboundType { get; set; }
        /// <summary>
        /// This is only kept: setting it does not sort the rows here, while in DevExpress it sorts
        /// the view by the column; rows are sorted only by the DataGridView's own header clicks,
        /// when AllowSort lets them.
        /// </summary>
        public Data.ColumnSortOrder SortOrder { get; set; }
        public ColumnFilterMode FilterMode { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public ContentAlignment ImageAlignment { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo GroupFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public GridColumnSummaryItemCollection Summary { get; } = new GridColumnSummaryItemCollection();

        /// <summary>The column's place in the view's Columns.</summary>
        public int AbsoluteIndex => View?.Columns.IndexOf(this) ?? -1;
        public int ColumnHandle => AbsoluteIndex;

        public bool Visible
        {
            get { return visible; }
            set { visible = value; if (value && visibleIndex < 0) visibleIndex = View?.Columns.Count(c => c.visible && c != this) ?? 0; View?.GridControl?.SyncColumns(); }
        }

        /// <summary>The place among the shown columns; a negative value hides the column.</summary>
        public int VisibleIndex
        {
            get { return visible ? visibleIndex : -1; }
            set { visibleIndex = value; visible = value >= 0; View?.GridControl?.SyncColumns(); }
        }

        /// <summary>Puts the column's settings on the DataGridView column that shows it.</summary>
        internal void Apply()
        {
            if (Shown == null) return;
            Shown.HeaderText = caption;
            Shown.MinimumWidth = Math.Max(2, MinWidth);
            Shown.Width = Math.Max(Shown.MinimumWidth, MaxWidth > 0 ? Math.Min(width, MaxWidth) : width);
            Shown.ReadOnly = !OptionsColumn.AllowEdit || OptionsColumn.ReadOnly;
            Shown.Resizable = OptionsColumn.AllowSize ? DataGridViewTriState.True : DataGridViewTriState.False;
            Shown.SortMode = OptionsColumn.AllowSort ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
            if (AppearanceCell.Font != null) Shown.DefaultCellStyle.Font = AppearanceCell.Font;
            if (!AppearanceCell.ForeColor.IsEmpty) Shown.DefaultCellStyle.ForeColor = AppearanceCell.ForeColor;
            Shown.DefaultCellStyle.Alignment = Align(AppearanceCell.TextOptions.HAlignment);
            Shown.HeaderCell.Style.Alignment = Align(AppearanceHeader.TextOptions.HAlignment);
            if (!string.IsNullOrEmpty(DisplayFormat.FormatString)) Shown.DefaultCellStyle.Format = DisplayFormat.FormatString;
        }

        static DataGridViewContentAlignment Align(HorzAlignment h)
        {
            switch (h.ToString())
            {
                case "Center": return DataGridViewContentAlignment.MiddleCenter;
                case "Far": return DataGridViewContentAlignment.MiddleRight;
                default: return DataGridViewContentAlignment.MiddleLeft;
            }
        }
    }

    public class GridColumnCollection : List<GridColumn>
    {
        readonly GridView view;
        internal GridColumnCollection(GridView view) { this.view = view; }

        /// <summary>The column that shows the given field.</summary>
        public GridColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName) ?? this.FirstOrDefault(c => c.Name == fieldName);

        public new void Add(GridColumn column) { column.View = view; base.Add(column); view.GridControl?.SyncColumns(); }

        public void AddRange(GridColumn[] columns)
        {
            foreach (var c in columns) { c.View = view; base.Add(c); }
            view.GridControl?.SyncColumns();
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow, ShowForFocusedCell, ShowOnlyInEditor }
    public enum ScrollVisibility { Never, Always, Auto }

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int focusedRowHandle) { FocusedRowHandle = focusedRowHandle; }
        public int FocusedRowHandle { get; }
    }

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }

    /// <summary>A view of a grid's rows.</summary>
    public abstract class BaseView : Component, ISupportInitialize
    {
        GridControl grid;

        public string Name { get; set; }

        public GridControl GridControl
        {
            get { return grid; }
            set { if (grid == value) return; grid = value; OnGridControlChanged(); }
        }

        protected virtual void OnGridControlChanged() { }

        public void BeginInit() { }
        public void EndInit() { grid?.SyncColumns(); }
    }

    public abstract class ColumnView : BaseView { }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }
    [Flags] public enum ScrollStyleFlags { None = 0, LiveVertScroll = 1, LiveHorzScroll = 2 }

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
    }

    public class RowCellStyleEventArgs : RowStyleEventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, object cellValue, AppearanceObject appearance) : base(rowHandle, appearance)
        {
            Column = column; CellValue = cellValue;
        }
        public GridColumn Column { get; }
        public object CellValue { get; }
    }

    public class RowHeightEventArgs : EventArgs
    {
        public RowHeightEventArgs(int rowHandle, int rowHeight) { RowHandle = rowHandle; RowHeight = rowHeight; }
        public int RowHandle { get; }
        public int RowHeight { get; set; }
    }

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        /// <summary>
        /// Handlers may set this, but nothing in this stub reads it, whereas in DevExpress a
        /// handled click skips the view's default processing.
        /// </summary>
        public bool Handled { get; set; }
    }

    public class RowCellClickEventArgs : RowClickEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column, object cellValue) : base(e, rowHandle)
        {
            Column = column; CellValue = cellValue;
        }
        public GridColumn Column { get; }
        public object CellValue { get; }
    }

    public class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }

    public class GridOptions
    {
        internal Action Changed;
        protected void Set<T>(ref T field, T value) { field = value; Changed?.Invoke(); }
    }

    public class GridOptionsView : GridOptions
    {
        bool showIndicator = true, showColumnHeaders = true, rowAutoHeight, showVertLines = true;
        public bool ShowIndicator { get { return showIndicator; } set { Set(ref showIndicator, value); } }
        public bool ShowColumnHeaders { get { return showColumnHeaders; } set { Set(ref showColumnHeaders, value); } }
        public bool RowAutoHeight { get { return rowAutoHeight; } set { Set(ref rowAutoHeight, value); } }
        public bool ShowVertLines { get { return showVertLines; } set { Set(ref showVertLines, value); } }
        /// <summary>
        /// This is only kept, and false by default here, whereas DevExpress shows the group panel
        /// by default; this stub does no grouping.
        /// </summary>
        public bool ShowGroupPanel { get; set; }
        public bool ShowGroupExpandCollapseButtons { get; set; }
        public bool EnableAppearanceEvenRow { get; set; }
    }

    public class GridOptionsBehavior : GridOptions
    {
        bool editable = true, readOnly;
        public bool Editable { get { return editable; } set { Set(ref editable, value); } }
        public bool ReadOnly { get { return readOnly; } set { Set(ref readOnly, value); } }
    }

    public class GridOptionsSelection : GridOptions
    {
        bool multiSelect;
        public bool MultiSelect { get { return multiSelect; } set { Set(ref multiSelect, value); } }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
    }

    public class GridOptionsCustomization : GridOptions
    {
        bool allowColumnMoving = true;
        public bool AllowColumnMoving { get { return allowColumnMoving; } set { Set(ref allowColumnMoving, value); } }
        public bool AllowFilter { get; set; }
    }

    public class GridOptionsFilter
    {
        public bool AllowFilterEditor { get; set; }
    }

    public class GridViewPrintAppearances
    {
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject FilterPanel { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Lines { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
    }

    /// <summary>The appearances of a grid view: those it prints with and those of its other parts.</summary>
    public class GridViewAppearances : GridViewPrintAppearances
    {
        public AppearanceObject ColumnFilterButton { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButtonActive { get; } = new AppearanceObject();
        public AppearanceObject CustomizationFormHint { get; } = new AppearanceObject();
        public AppearanceObject DetailTip { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject FilterCloseButton { get; } = new AppearanceObject();
        public AppearanceObject FixedLine { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject GroupButton { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject RowSeparator { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject TopNewRow { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
    }

    /// <summary>Shows the rows of its GridControl as a table with its Columns, and raises the row events the grid beneath gives occasion to.</summary>
    public class GridView : ColumnView
    {
        int lastFocused = GridControl.InvalidRowHandle, lastTop;
        RichTextBox rtfReader;
        int rowHeight = -1, columnPanelRowHeight = -1;
        ScrollVisibility horzScroll = ScrollVisibility.Auto, vertScroll = ScrollVisibility.Auto;

        public GridView()
        {
            Columns = new GridColumnCollection(this);
            Action apply = ApplyOptions;
            OptionsView.Changed = OptionsBehavior.Changed = OptionsSelection.Changed = OptionsCustomization.Changed = apply;
        }

        public GridColumnCollection Columns { get; }
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        /// <summary>
        /// These print appearances are only kept; nothing in this stub prints the grid.
        /// </summary>
        public GridViewPrintAppearances AppearancePrint { get; } = new GridViewPrintAppearances();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsFilter OptionsFilter { get; } = new GridOptionsFilter();
        public BorderStyles BorderStyle { get; set; }
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public ScrollStyleFlags ScrollStyle { get; set; }
        public string GroupPanelText { get; set; }
        public string PaintStyleName { get; set; }

        public int RowHeight { get { return rowHeight; } set { rowHeight = value; ApplyOptions(); } }
        public int ColumnPanelRowHeight { get { return columnPanelRowHeight; } set { columnPanelRowHeight = value; ApplyOptions(); } }
        public ScrollVisibility HorzScrollVisibility { get { return horzScroll; } set { horzScroll = value; ApplyOptions(); } }
        public ScrollVisibility VertScrollVisibility { get { return vertScroll; } set { vertScroll = value; ApplyOptions(); } }

        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event RowClickEventHandler RowClick;
        public event RowCellClickEventHandler RowCellClick;
        public event RowStyleEventHandler RowStyle;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowHeightEventHandler CalcRowHeight;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event CustomRowCellEditEventHandler CustomRowCellEdit;
        public event EventHandler DataSourceChanged;
        public event EventHandler DoubleClick;
        public event EventHandler EndSorting;
        public event EventHandler ShownEditor;
        public event EventHandler TopRowChanged;
        public event MouseEventHandler MouseDown;

        DataGridView Grid => GridControl;

        protected override void OnGridControlChanged()
        {
            var g = Grid;
            if (g == null) return;
            g.CurrentCellChanged += (s, e) => RaiseFocusedRowChanged();
            g.CellMouseClick += OnCellMouseClick;
            g.CellFormatting += OnCellFormatting;
            g.DataBindingComplete += (s, e) => { CalcRowHeights(); RaiseFocusedRowChanged(); };
            g.CurrentCellDirtyStateChanged += OnDirtyStateChanged;
            g.CellContentClick += OnContentClick;
            g.CellValueChanged += (s, e) => { if (e.RowIndex >= 0) CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex, ColumnAt(e.ColumnIndex), g[e.ColumnIndex, e.RowIndex].Value)); };
            // A handler's change to e.RepositoryItem is ignored here, whereas in DevExpress it
            // swaps the editor used for that cell.
            g.CellBeginEdit += (s, e) => CustomRowCellEdit?.Invoke(this, new CustomRowCellEditEventArgs(e.RowIndex, ColumnAt(e.ColumnIndex), ColumnAt(e.ColumnIndex)?.ColumnEdit));
            g.EditingControlShowing += (s, e) => ShownEditor?.Invoke(this, EventArgs.Empty);
            g.DoubleClick += (s, e) => { try { DoubleClick?.Invoke(this, e); } catch (HideException) { } };
            g.MouseDown += (s, e) => MouseDown?.Invoke(this, e);
            g.Sorted += (s, e) => EndSorting?.Invoke(this, EventArgs.Empty);
            g.Scroll += (s, e) =>
            {
                if (e.ScrollOrientation != ScrollOrientation.VerticalScroll || TopRowIndex == lastTop) return;
                lastTop = TopRowIndex;
                TopRowChanged?.Invoke(this, EventArgs.Empty);
            };
            GridControl.SyncColumns();
        }

        /// <summary>Puts the view's options on the DataGridView beneath.</summary>
        internal void ApplyOptions()
        {
            var g = Grid;
            if (g == null) return;
            g.RowHeadersVisible = OptionsView.ShowIndicator;
            g.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
            g.AutoSizeRowsMode = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.AllCells : DataGridViewAutoSizeRowsMode.None;
            if (OptionsView.RowAutoHeight) g.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            g.CellBorderStyle = OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.Single : DataGridViewCellBorderStyle.SingleHorizontal;
            g.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
            g.MultiSelect = OptionsSelection.MultiSelect;
            g.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving;
            if (rowHeight > 0) { g.RowTemplate.Height = rowHeight; foreach (DataGridViewRow r in g.Rows) r.Height = rowHeight; }
            if (columnPanelRowHeight > 0) { g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; g.ColumnHeadersHeight = columnPanelRowHeight; }
            bool h = horzScroll != ScrollVisibility.Never, v = vertScroll != ScrollVisibility.Never;
            g.ScrollBars = h && v ? ScrollBars.Both : h ? ScrollBars.Horizontal : v ? ScrollBars.Vertical : ScrollBars.None;
            // Only these three appearance settings reach the grid; the rest, such as FocusedRow,
            // SelectedRow and EvenRow with EnableAppearanceEvenRow, are kept but never drawn, as
            // DevExpress would draw them.
            if (Appearance.HeaderPanel.Font != null) g.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font;
            if (Appearance.Row.Font != null) g.DefaultCellStyle.Font = Appearance.Row.Font;
            if (!Appearance.Empty.BackColor.IsEmpty) g.BackgroundColor = Appearance.Empty.BackColor;
        }

        internal void OnDataSourceChanged() { DataSourceChanged?.Invoke(this, EventArgs.Empty); }

        GridColumn ColumnAt(int index) => index >= 0 && index < Grid.Columns.Count ? Grid.Columns[index].Tag as GridColumn : null;

        void RaiseFocusedRowChanged()
        {
            int now = FocusedRowHandle;
            if (now == lastFocused) return;
            lastFocused = now;
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(now));
        }

        void OnCellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex < 0) return;
            var loc = Grid.GetCellDisplayRectangle(Math.Max(0, e.ColumnIndex), e.RowIndex, false).Location;
            var me = new MouseEventArgs(e.Button, e.Clicks, loc.X + e.X, loc.Y + e.Y, e.Delta);
            RowClick?.Invoke(this, new RowClickEventArgs(me, e.RowIndex));
            if (e.ColumnIndex < 0) return;
            RowCellClick?.Invoke(this, new RowCellClickEventArgs(me, e.RowIndex, ColumnAt(e.ColumnIndex), Grid[e.ColumnIndex, e.RowIndex].Value));
            (ColumnAt(e.ColumnIndex)?.ColumnEdit as RepositoryItemHyperLinkEdit)?.OnClick(this);
            (ColumnAt(e.ColumnIndex)?.ColumnEdit as RepositoryItemRadioGroup)?.OnClick(this);
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // A rich-text repository item shows the text of its RTF value.
            if (e.RowIndex >= 0 && ColumnAt(e.ColumnIndex)?.ColumnEdit is RepositoryItemRichTextEdit && e.Value is string rtf && rtf.StartsWith("{\\rtf", StringComparison.Ordinal))
            {
                // Characters beyond ASCII go in as \uN escapes, which the WinForms RTF reader takes whatever its code page.
                (rtfReader ??= new RichTextBox()).Rtf = System.Text.RegularExpressions.Regex.Replace(rtf, "[^\\x00-\\x7F]", m => "\\u" + (short)m.Value[0] + "?");
                e.Value = rtfReader.Text.TrimEnd();
                e.FormattingApplied = true;
            }
            if (e.RowIndex < 0 || (RowStyle == null && RowCellStyle == null)) return;
            var look = new AppearanceObject();
            // RowStyle and RowCellStyle share one AppearanceObject, and RowStyle fires for every
            // formatted cell, not once per row as in DevExpress, so the colours a handler sets for
            // a row reach each of its cells.
            RowStyle?.Invoke(this, new RowStyleEventArgs(e.RowIndex, look));
            if (e.ColumnIndex >= 0)
                RowCellStyle?.Invoke(this, new RowCellStyleEventArgs(e.RowIndex, ColumnAt(e.ColumnIndex), Grid[e.ColumnIndex, e.RowIndex].Value, look));
            if (!look.BackColor.IsEmpty) e.CellStyle.BackColor = look.BackColor;
            if (!look.ForeColor.IsEmpty) e.CellStyle.ForeColor = look.ForeColor;
            if (look.Font != null) e.CellStyle.Font = look.Font;
        }

        void OnDirtyStateChanged(object sender, EventArgs e)
        {
            var cell = Grid.CurrentCell;
            if (cell == null || !Grid.IsCurrentCellDirty) return;
            CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(cell.RowIndex, ColumnAt(cell.ColumnIndex), cell.EditedFormattedValue));
            if (cell is DataGridViewCheckBoxCell) CommitCheck(cell);
        }

        /// <summary>Mono's check box cell toggles its edited value on a click without marking the cell dirty.</summary>
        void OnContentClick(object sender, DataGridViewCellEventArgs e)
        {
            var cell = Grid.CurrentCell;
            if (cell is DataGridViewCheckBoxCell && Grid.IsCurrentCellInEditMode && !Grid.IsCurrentCellDirty && !Equals(cell.EditedFormattedValue, cell.FormattedValue)) CommitCheck(cell);
        }

        void CommitCheck(DataGridViewCell cell)
        {
            Grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
            (ColumnAt(cell.ColumnIndex)?.ColumnEdit as RepositoryItemCheckEdit)?.OnCheckedChanged(this);
        }

        void CalcRowHeights()
        {
            if (CalcRowHeight == null) return;
            foreach (DataGridViewRow r in Grid.Rows)
            {
                var e = new RowHeightEventArgs(r.Index, r.Height);
                CalcRowHeight(this, e);
                if (e.RowHeight > 0) r.Height = e.RowHeight;
            }
        }

        DataGridViewRow RowAt(int rowHandle) => Grid != null && rowHandle >= 0 && rowHandle < Grid.Rows.Count ? Grid.Rows[rowHandle] : null;

        DataGridViewCell CellAt(int rowHandle, string fieldName)
        {
            var row = RowAt(rowHandle);
            if (row == null) return null;
            foreach (DataGridViewColumn c in Grid.Columns)
                if (c.DataPropertyName == fieldName || c.Name == fieldName) return row.Cells[c.Index];
            return null;
        }

        public int RowCount => Grid?.Rows.Count ?? 0;

        public int FocusedRowHandle
        {
            // Rows loaded with no row made current: the first row has the focus, as the grid gives it on loading its data.
            get { return Grid?.CurrentCell != null ? Grid.CurrentCell.RowIndex : Grid != null && Grid.CurrentRow != null ? Grid.CurrentRow.Index : Grid != null && Grid.Rows.Count > 0 ? 0 : GridControl.InvalidRowHandle; }
            set
            {
                var row = RowAt(value);
                if (row == null) return;
                var cell = row.Cells.Cast<DataGridViewCell>().FirstOrDefault(c => c.Visible);
                if (cell != null) Grid.CurrentCell = cell;
                if (!Grid.MultiSelect) Grid.ClearSelection();
                row.Selected = true;
            }
        }

        public int TopRowIndex
        {
            get { return Grid == null ? 0 : Math.Max(0, Grid.FirstDisplayedScrollingRowIndex); }
            set { if (RowAt(value) != null) Grid.FirstDisplayedScrollingRowIndex = value; }
        }

        /// <summary>The row's data item: a DataRowView for a DataTable, else the list's item.</summary>
        public object GetRow(int rowHandle) => RowAt(rowHandle)?.DataBoundItem;
        public object GetFocusedRow() => GetRow(FocusedRowHandle);
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row;
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);

        /// <summary>The value of the field in the row, from the data item, else from the shown cell (unbound columns).</summary>
        public object GetRowCellValue(int rowHandle, string fieldName)
        {
            var item = GetRow(rowHandle);
            if (item is DataRowView drv && drv.Row.Table.Columns.Contains(fieldName)) return drv[fieldName];
            if (item != null && !(item is DataRowView))
            {
                var p = TypeDescriptor.GetProperties(item).Find(fieldName, true);
                if (p != null) return p.GetValue(item);
            }
            return CellAt(rowHandle, fieldName)?.Value;
        }

        public object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : GetRowCellValue(rowHandle, column.FieldName);
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(FocusedRowHandle, fieldName);

        /// <summary>
        /// The text is only Convert.ToString of the value; the column's DisplayFormat and
        /// repository item are not applied, as they would be in DevExpress.
        /// </summary>
        public string GetRowCellDisplayText(int rowHandle, GridColumn column) => Convert.ToString(GetRowCellValue(rowHandle, column));

        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            var item = GetRow(rowHandle);
            if (item is DataRowView drv && drv.Row.Table.Columns.Contains(fieldName)) drv.Row[fieldName] = value ?? DBNull.Value;
            else { var cell = CellAt(rowHandle, fieldName); if (cell != null) cell.Value = value; }
            Grid?.InvalidateRow(rowHandle);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, Columns[fieldName], value));
        }

        public void SetFocusedRowCellValue(string fieldName, object value) => SetRowCellValue(FocusedRowHandle, fieldName, value);

        /// <summary>The index in the data source of the shown row.</summary>
        int GetDataSourceRowIndex(int rowHandle)
        {
            var item = GetRow(rowHandle);
            if (item is DataRowView drv) return drv.Row.Table.Rows.IndexOf(drv.Row);
            return item != null && GridControl.DataSource is System.Collections.IList list ? list.IndexOf(item) : -1;
        }

        public int GetFocusedDataSourceRowIndex() => GetDataSourceRowIndex(FocusedRowHandle);

        /// <summary>The shown row of the data source's row at the given index.</summary>
        public int GetRowHandle(int dataSourceIndex)
        {
            for (int i = 0; i < RowCount; i++) if (GetDataSourceRowIndex(i) == dataSourceIndex) return i;
            return GridControl.InvalidRowHandle;
        }

        public int SelectedRowsCount => Grid == null ? 0 : GetSelectedRows().Length;

        public int[] GetSelectedRows()
        {
            if (Grid == null) return new int[0];
            var rows = new SortedSet<int>(Grid.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index));
            foreach (DataGridViewCell c in Grid.SelectedCells) rows.Add(c.RowIndex);
            if (rows.Count == 0 && RowAt(FocusedRowHandle) != null) rows.Add(FocusedRowHandle);
            return rows.ToArray();
        }

        public bool IsRowSelected(int rowHandle) => GetSelectedRows().Contains(rowHandle);
        public void SelectRow(int rowHandle) { var row = RowAt(rowHandle); if (row != null) row.Selected = true; }

        public void MoveNext() { if (FocusedRowHandle + 1 < RowCount) FocusedRowHandle = FocusedRowHandle + 1; }
        public void MovePrev() { if (FocusedRowHandle > 0) FocusedRowHandle = FocusedRowHandle - 1; }

        /// <summary>The value of the cell being edited.</summary>
        public object EditValue => Grid?.CurrentCell?.EditedFormattedValue;

        public List<GridColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();

        public void RefreshData() { (Grid?.BindingContext?[GridControl.DataSource] as CurrencyManager)?.Refresh(); Grid?.Invalidate(); }
        public void RefreshRow(int rowHandle) { if (RowAt(rowHandle) != null) Grid.InvalidateRow(rowHandle); }
        public void BestFitColumns() { Grid?.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells); }
        /// <summary>
        /// The body is empty, so sorting is not held back until EndSort as in DevExpress, and
        /// EndSort raises EndSorting whether or not any sorting happened.
        /// </summary>
        public void BeginSort() { }
        public void EndSort() { EndSorting?.Invoke(this, EventArgs.Empty); }

        /// <summary>Drops the sorting, showing the rows in the data source's order.</summary>
        public void ClearSorting()
        {
            // Only a DataTable or DataView source is unsorted here; other sources keep their
            // current order, and each column's SortOrder is left as it is, whereas DevExpress
            // clears the sort of every column.
            if (GridControl?.DataSource is DataTable t) t.DefaultView.Sort = "";
            else if (GridControl?.DataSource is DataView v) v.Sort = "";
        }

        public bool Focus() => Grid?.Focus() ?? false;

        public GridHitInfo CalcHitInfo(Point pt)
        {
            var hit = Grid.HitTest(pt.X, pt.Y);
            // Outside a row, HitTest gives a row index of -1, which is passed on as the handle;
            // DevExpress gives InvalidRowHandle there, because -1 is a group row handle.
            return new GridHitInfo(hit.RowIndex, ColumnAt(hit.ColumnIndex), hit.Type == DataGridViewHitTestType.Cell || hit.Type == DataGridViewHitTestType.RowHeader);
        }

        public GridViewInfo GetViewInfo() => new GridViewInfo(Grid?.DisplayedRowCount(false) ?? 0);
    }

    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);
    public delegate void RowCellClickEventHandler(object sender, RowCellClickEventArgs e);
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);
    public delegate void RowHeightEventHandler(object sender, RowHeightEventArgs e);
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public delegate void CustomRowCellEditEventHandler(object sender, CustomRowCellEditEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridHitInfo
    {
        public GridHitInfo(int rowHandle, GridColumn column, bool inRow) { RowHandle = rowHandle; Column = column; InRow = inRow; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public bool InRow { get; }
    }

    public class GridViewInfo
    {
        /// <summary>
        /// Every entry is null, since only the count of shown rows is kept, whereas DevExpress
        /// fills the list with row info objects that carry each row's bounds.
        /// </summary>
        public GridViewInfo(int shownRows) { RowsInfo = new List<object>(new object[shownRows]); }
        /// <summary>One entry for each row shown.</summary>
        public List<object> RowsInfo { get; }
    }
}
