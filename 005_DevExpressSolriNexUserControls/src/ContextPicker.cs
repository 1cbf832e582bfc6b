/*
 * Presents a tree of context paths in which each node carries a three- or four-state check mark,
 * with a painted legend docked underneath. The check mark is kept as the node's state image index
 * and drawn from imgsCheckState4. Add builds nodes from IContextProvider paths. A click on a
 * node's state image cycles its state, pushes it down to every descendant and recomputes every
 * ancestor. GetData and SetData turn the Selected and Excluded nodes into lists of data paths,
 * each with an optional "(parameters)" suffix, and back again. A static ContextPickerData shared
 * by every instance backs the Copy Context and Paste Context menu items, and hover events feed
 * node descriptions to a DescriptionHintController.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Columns;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.UserControls
{
  /// <summary>
  /// Nodes created by Add hold a ContextPickerNodeData in Tag, and the sorting, parameter and
  /// path-gathering code casts or tests Tag for that type.
  /// </summary>
  public class ContextPicker : UserControl, IContextPicker
  {
    #region Sub Types

    /// <summary>
    /// Per-node payload. NodeName is the path segment used for lookup and sorting, and DisplayName
    /// is the shown text. DataPath is the full provider path and stays empty on intermediate nodes.
    /// Parameters is an optional argument string appended to both the caption and the exported
    /// path.
    /// </summary>
    public class ContextPickerNodeData
    {
      string _NodeName;
      string _DisplayName;
      string _Description;
      string _DataPath;
      string _Params;

      public ContextPickerNodeData(string nodeName, string displayName)
      {
        _DisplayName = displayName;
        _NodeName = nodeName;
        _DataPath = "";
        _Params = "";
      }

      public string NodeName { get { return _NodeName; } set { _NodeName = value; } }
      /// <summary>
      /// Example: DisplayName "Scope" with Parameters "a,b" gives "Scope(a,b)", and empty
      /// Parameters gives just "Scope".
      /// </summary>
      public string NodeDisplayName
      {
        get
        {
          if (Parameters != "")
            return string.Format("{0}({1})", DisplayName, Parameters);
          else
            return DisplayName;
        }
      }
      public string DataPath { get { return _DataPath; } set { _DataPath = value; } }
      public string Parameters { get { return _Params; } set { _Params = value; } }
      public string Description
      {
        get { return _Description; }
        set
        {
          if (_Description == value)
            return;
          _Description = value;
        }
      }
      public string DisplayName { get { return _DisplayName; } set { _DisplayName = value; } }
    }

    #endregion
    #region CheckState enum

    /// <summary>
    /// These values are stored straight into TreeListNode.StateImageIndex and cast back. They must
    /// therefore stay 0 to 3, in the same order as the images in imgsCheckState4 and as the literal
    /// indices used by GetSelected, GetExcluded and the legend painter.
    /// </summary>
    public enum CheckState
    {
      Ignored = 0,
      Mixed = 1,
      Selected = 2,
      Excluded = 3
    }

    #endregion

    /// <summary>
    /// When ParseCSV is asked to look for commands, a field that starts with this character keeps
    /// any commas up to TextCommandEnd inside the field.
    /// </summary>
    private const char TextCommandBegin = '«';
    private const char TextCommandEnd = '»';
    private ImageList imgsCheckState4;
    private ImageList imgsContext;
    private TreeList contextTree;
    private TreeListColumn _Column;
    private LegendPanel _Legend;
    private IContainer components;
    private ContextMenu cmContext;
    private MenuItem miContextCopyContext;
    private MenuItem miContextParameters;
    private MenuItem miPasteContext;
    private MenuItem menuItem1;

    private bool _FourState = true;
    private bool _ShowLegend = true;
    private string _IgnoredLegend = "Ignored";
    private string _MixedLegend = "Mixed";
    private string _SelectedLegend = "Selected";
    private string _ExcludedLegend = "Excluded";
    /// <summary>
    /// Holds root paths with one trailing directory separator removed; while it is non-empty, Add
    /// keeps only provider paths below one of them.
    /// </summary>
    private StringCollection _RootContexts = new StringCollection();
    /// <summary>
    /// Static, so one copied selection is shared by every ContextPicker in the process; it stays
    /// null until some instance calls CopyContext.
    /// </summary>
    private static ContextPickerData _Clipboard;
    private DescriptionHintController _HintController;
    public event EventHandler CheckStateChanged;

    public ContextPicker()
    {
      InitializeComponent();
      // The hint properties and the mouse handlers dereference _HintController, so it has to exist
      // before those properties are set or any mouse event arrives.
      InitializeVariables();
    }

    protected override void Dispose(bool aDisposing)
    {
      // components owns both image lists, so disposing it releases them as well.
      if (aDisposing && components != null)
        components.Dispose();
      base.Dispose(aDisposing);
    }

    #region Component Designer generated code
    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ContextPicker));
      this.imgsCheckState4 = new System.Windows.Forms.ImageList(this.components);
      this.imgsContext = new System.Windows.Forms.ImageList(this.components);
      this.contextTree = new DevExpress.ZenmeRix.Controls.XtraTreeList.TreeList();
      this._Column = new DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn();
      this.cmContext = new System.Windows.Forms.ContextMenu();
      this.miContextCopyContext = new System.Windows.Forms.MenuItem();
      this.miPasteContext = new System.Windows.Forms.MenuItem();
      this.menuItem1 = new System.Windows.Forms.MenuItem();
      this.miContextParameters = new System.Windows.Forms.MenuItem();
      this._Legend = new DevExpress.SolriNex.UserControls.ContextPicker.LegendPanel();
      ((System.ComponentModel.ISupportInitialize)(this.contextTree)).BeginInit();
      this.SuspendLayout();
      // 
      // imgsCheckState4
      // 
      this.imgsCheckState4.ImageSize = new System.Drawing.Size(16, 16);
      this.imgsCheckState4.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgsCheckState4.ImageStream")));
      this.imgsCheckState4.TransparentColor = System.Drawing.Color.Magenta;
      // 
      // imgsContext
      // 
      this.imgsContext.ImageSize = new System.Drawing.Size(16, 16);
      this.imgsContext.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgsContext.ImageStream")));
      this.imgsContext.TransparentColor = System.Drawing.Color.Magenta;
      // 
      // contextTree
      // 
      this.contextTree.Columns.AddRange(new DevExpress.ZenmeRix.Controls.XtraTreeList.Columns.TreeListColumn[] {
            this._Column});
      this.contextTree.ContextMenu = this.cmContext;
      this.contextTree.Dock = System.Windows.Forms.DockStyle.Fill;
      this.contextTree.Location = new System.Drawing.Point(0, 0);
      this.contextTree.LookAndFeel.Style = DevExpress.ZenmeRix.Controls.LookAndFeel.LookAndFeelStyle.UltraFlat;
      this.contextTree.Name = "contextTree";
      this.contextTree.OptionsBehavior.Editable = false;
      this.contextTree.OptionsBehavior.ShowToolTips = false;
      this.contextTree.OptionsView.ShowColumns = false;
      this.contextTree.OptionsView.ShowHorzLines = false;
      this.contextTree.OptionsView.ShowIndicator = false;
      this.contextTree.OptionsView.ShowVertLines = false;
      this.contextTree.Size = new System.Drawing.Size(164, 120);
      this.contextTree.StateImageList = this.imgsCheckState4;
      this.contextTree.TabIndex = 0;
      this.contextTree.MouseLeave += new System.EventHandler(this.contextTree_MouseLeave);
      this.contextTree.MouseHover += new System.EventHandler(this.contextTree_MouseHover);
      this.contextTree.CompareNodeValues += new DevExpress.ZenmeRix.Controls.XtraTreeList.CompareNodeValuesEventHandler(this.contextTree_CompareNodeValues);
      this.contextTree.MouseDown += new System.Windows.Forms.MouseEventHandler(this.contextTree_MouseDown);
      this.contextTree.MouseMove += new MouseEventHandler(contextTree_MouseMove);
      this.contextTree.CustomDrawNodeButton += new DevExpress.ZenmeRix.Controls.XtraTreeList.CustomDrawNodeButtonEventHandler(this.contextTree_CustomDrawNodeButton);
      // 
      // _Column
      // 
      this._Column.MinWidth = 27;
      this._Column.Name = "_Column";
      this._Column.OptionsColumn.AllowFocus = false;
      this._Column.OptionsColumn.AllowMove = false;
      this._Column.OptionsColumn.AllowMoveToCustomizationForm = false;
      this._Column.SortOrder = System.Windows.Forms.SortOrder.Ascending;
      this._Column.VisibleIndex = 0;
      // 
      // cmContext
      // 
      this.cmContext.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.miContextCopyContext,
            this.miPasteContext,
            this.menuItem1,
            this.miContextParameters});
      // 
      // miContextCopyContext
      // 
      this.miContextCopyContext.Index = 0;
      this.miContextCopyContext.Text = "Copy Context";
      this.miContextCopyContext.Click += new System.EventHandler(this.miContextCopyContext_Click);
      // 
      // miPasteContext
      // 
      this.miPasteContext.Index = 1;
      this.miPasteContext.Text = "Paste Context";
      this.miPasteContext.Click += new System.EventHandler(this.miPasteContext_Click);
      // 
      // menuItem1
      // 
      this.menuItem1.Index = 2;
      this.menuItem1.Text = "-";
      // 
      // miContextParameters
      // 
      this.miContextParameters.Index = 3;
      this.miContextParameters.Text = "Parameters...";
      this.miContextParameters.Click += new System.EventHandler(this.miContextParameters_Click);
      // 
      // _Legend
      // 
      this._Legend.BackColor = System.Drawing.SystemColors.Window;
      this._Legend.Dock = System.Windows.Forms.DockStyle.Bottom;
      this._Legend.Location = new System.Drawing.Point(0, 120);
      this._Legend.Name = "_Legend";
      this._Legend.Size = new System.Drawing.Size(164, 24);
      this._Legend.TabIndex = 2;
      this._Legend.Resize += new System.EventHandler(this._Legend_Resize);
      this._Legend.Paint += new System.Windows.Forms.PaintEventHandler(this._Legend_Paint);
      // 
      // ContextPicker
      // 
      this.Controls.Add(this.contextTree);
      this.Controls.Add(this._Legend);
      this.Name = "ContextPicker";
      this.Size = new System.Drawing.Size(164, 144);
      ((System.ComponentModel.ISupportInitialize)(this.contextTree)).EndInit();
      this.ResumeLayout(false);

    }
    #endregion


    private void InitializeVariables()
    {
      _HintController = new DescriptionHintController();
    }

    /// <summary>
    /// Replaces the expand/collapse box with a flat square holding a minus sign, plus a vertical
    /// bar when collapsed. DrawRectangle on the 8x8 rectangle covers one extra pixel on each side.
    /// With XP themes active the handler returns without setting Handled, so the themed button is
    /// drawn instead.
    /// </summary>
    private void contextTree_CustomDrawNodeButton(object sender, CustomDrawNodeButtonEventArgs e)
    {
      TreeList list = (TreeList)sender;
      if (list.LookAndFeel.UseWindowsXPTheme && WXPaint.Painter.ThemesEnabled)
        return;

      Rectangle rect = e.Bounds;
      rect.X += 1;
      rect.Y += 1;
      rect.Height = 8;
      rect.Width = 8;

      Pen borderPen = SystemPens.ControlDark;
      Pen buttonPen = SystemPens.WindowFrame;
      Brush buttonBrush = SystemBrushes.Window;

      Graphics gr = e.Graphics;
      gr.FillRectangle(buttonBrush, rect);
      gr.DrawRectangle(borderPen, rect);
      // The horizontal bar runs from x+2 to x+6 at the box's middle row, y+4; the vertical bar
      // below uses the same span on x+4.
      gr.DrawLine(buttonPen, rect.X + 2, rect.Y + 4, rect.X + 6, rect.Y + 4);
      // middle vertical line when collapsed
      if (!e.Expanded)
        gr.DrawLine(buttonPen, rect.X + 4, rect.Y + 2, rect.X + 4, rect.Y + 6);

      // Handled keeps the tree from drawing its own button over this one.
      e.Handled = true;
    }

    /// <summary>
    /// Joins the parts with commas and no spaces, and an empty array gives an empty string.
    /// RootContext's getter passes quoteCommas false, so stored roots come back as plain
    /// comma-joined text.
    /// </summary>
    private string ConvertToCSV(string[] parts, bool quoteCommas)
    {
      if (parts == null)
        throw new ArgumentNullException("parts");

      if (parts.Length == 0)
        return String.Empty;

      StringBuilder sb = new StringBuilder();
      for (int I = 0; I < parts.Length; I++)
      {
        if (I > 0)
          sb.Append(',');
        if (quoteCommas && (parts[I].IndexOf(',') < 0))
          sb.Append('"' + parts[I] + '"');
        else
          sb.Append(parts[I]);
      }
      return sb.ToString();
    }

    /// <summary>
    /// Splits on commas that are outside a quoted field and, when lookForCmdQuote is true, outside
    /// a «…» command field. A field only counts as quoted or as a command when its first character
    /// is the opening mark, and the marks are kept in the output. Example: a,"b,c",«d,e» with
    /// lookForCmdQuote true gives a | "b,c" | «d,e», while with it false the last field splits into
    /// «d and e». An empty string yields one empty element, and a trailing comma yields a trailing
    /// empty element.
    /// </summary>
    private string[] ParseCSV(string commaSeparatedString, bool lookForCmdQuote)
    {
      StringCollection parts = new StringCollection();

      StringBuilder sb = new StringBuilder();
      bool inQuotes = false;
      bool inCommand = false;
      int index;
      for (index = 0; index < commaSeparatedString.Length; index++)
      {
        if (sb.Length == 0 && commaSeparatedString[index] == '\"')
        {
          sb.Append(commaSeparatedString[index]);
          inQuotes = true;
        }
        else if (sb.Length == 0 && commaSeparatedString[index] == TextCommandBegin && lookForCmdQuote == true)
        {
          sb.Append(commaSeparatedString[index]);
          inCommand = true;
        }
        else if (inQuotes)
        {
          // A quote preceded by a backslash doesn't close the field. index-1 is always in range
          // here, because the opening quote was consumed at a lower index.
          if (commaSeparatedString[index] == '\"' && commaSeparatedString[index - 1] != '\\')
            inQuotes = false;
          sb.Append(commaSeparatedString[index]);
        }
        else if (inCommand)
        {
          if (commaSeparatedString[index] == TextCommandEnd)
            inCommand = false;
          sb.Append(commaSeparatedString[index]);
        }
        else if (commaSeparatedString[index] == ',')
        {
          parts.Add(sb.ToString()); sb.Length = 0;
        }
        else
          sb.Append(commaSeparatedString[index]);
      }
      // The last field has no comma after it, so it is added once the loop ends.
      parts.Add(sb.ToString());

      string[] stringArray = new string[parts.Count];
      parts.CopyTo(stringArray, 0);
      return stringArray;
    }

    private string[] ParseCSV(string commaSeparatedString)
    {
      return this.ParseCSV(commaSeparatedString, false);
    }

    /// <summary>
    /// Example: "Find(x,«a,b»)" leaves text as "Find" and gives parameters x | «a,b». When there
    /// are no parameters, the array holds one empty string.
    /// </summary>
    private bool SeparateParams(ref string text, out string[] parameters)
    {
      string strParameters;
      bool blnResult = this.SeparateParams(ref text, out strParameters);
      parameters = this.ParseCSV(strParameters, true);
      return blnResult;
    }

    /// <summary>
    /// Splits at the first '(' but only when the text also ends with ')'. "Calc(1,2)" becomes text
    /// "Calc" with parameters "1,2" and returns true, and "a(b)(c)" gives text "a" with parameters
    /// "b)(c". Otherwise, as with "Calc(1)x", text is left as is, parameters is empty and the
    /// result is false.
    /// </summary>
    private bool SeparateParams(ref string text, out string parameters)
    {
      // Separate Function and parameters
      int iParam = text.IndexOf("(");
      if (iParam > -1 && text.EndsWith(")"))
      {
        parameters = text.Substring(iParam + 1);
        parameters = parameters.Substring(0, parameters.Length - 1);
        text = text.Substring(0, iParam);
        return true;
      }
      else
      {
        parameters = string.Empty;
        return false;
      }
    }

    /// <summary>
    /// Switches the tree's row, focus and empty-area colours between the normal system colours and
    /// a flat Control grey while disabled. The legend checks Enabled on its own each time it
    /// paints.
    /// </summary>
    protected override void OnEnabledChanged(EventArgs ea)
    {
      base.OnEnabledChanged(ea);

      Color backColor, focusBackColor, hideSelectionRowBackColor, foreColor, focusForeColor, hideSelectionRowForeColor;
      if (Enabled)
      {
        backColor = SystemColors.Window;
        focusBackColor = SystemColors.Highlight;
        hideSelectionRowBackColor = SystemColors.InactiveCaption;
        foreColor = SystemColors.WindowText;
        focusForeColor = SystemColors.HighlightText;
        hideSelectionRowForeColor = SystemColors.InactiveCaptionText;
      }
      else
      {
        backColor = SystemColors.Control;
        focusBackColor = SystemColors.Control;
        hideSelectionRowBackColor = SystemColors.Control;
        foreColor = SystemColors.WindowText;
        focusForeColor = SystemColors.WindowText;
        hideSelectionRowForeColor = SystemColors.WindowText;
      }

      contextTree.Appearance.Empty.BackColor = backColor;
      contextTree.Appearance.Row.BackColor = backColor;
      contextTree.Appearance.FocusedRow.BackColor = focusBackColor;
      contextTree.Appearance.FocusedCell.BackColor = backColor;
      contextTree.Appearance.HideSelectionRow.BackColor = hideSelectionRowBackColor;

      contextTree.Appearance.Empty.ForeColor = foreColor;
      contextTree.Appearance.Row.ForeColor = foreColor;
      contextTree.Appearance.FocusedRow.ForeColor = focusForeColor;
      contextTree.Appearance.FocusedCell.ForeColor = foreColor;
      contextTree.Appearance.HideSelectionRow.ForeColor = hideSelectionRowForeColor;
    }

    #region Properties

    [Description("If true, there will be 4 checkbox states (ignored, mixed, selected, and excluded), otherwise there will be only the first 3.")]
    [DefaultValue(true)]
    public bool FourState
    {
      // Only the legend is recomputed here. Nodes already Excluded stay Excluded, and with this
      // false ToggleNodeCheckStateOption moves Selected straight to Ignored.
      get { return _FourState; }
      set
      {
        _FourState = value;
        LegendChanged();
      }
    }

    public bool ShowLegend
    {
      // Hiding the bottom-docked legend lets the fill-docked tree take over its space.
      get { return _ShowLegend; }
      set
      {
        _ShowLegend = value;
        _Legend.Visible = _ShowLegend;
      }
    }

    [Description("Legend text for the Ignored state")]
    [DefaultValue("Ignored")]
    public string IgnoredLegend
    {
      // Each legend text setter reruns LegendChanged, which resizes and repaints the panel.
      get { return _IgnoredLegend; }
      set
      {
        _IgnoredLegend = value;
        LegendChanged();
      }
    }

    [Description("Legend text for the Mixed state.")]
    [DefaultValue("Mixed")]
    public string MixedLegend
    {
      get { return _MixedLegend; }
      set
      {
        _MixedLegend = value;
        LegendChanged();
      }
    }

    [Description("Legend text for the Selected state.")]
    [DefaultValue("Selected")]
    public string SelectedLegend
    {
      get { return _SelectedLegend; }
      set
      {
        _SelectedLegend = value;
        LegendChanged();
      }
    }

    [Description("Legend text for the Excluded state.")]
    [DefaultValue("Excluded")]
    public string ExcludedLegend
    {
      get { return _ExcludedLegend; }
      set
      {
        _ExcludedLegend = value;
        LegendChanged();
      }
    }

    // this is going to be used to indicate a Contextpicker that is specifically for subfolders of particular one
    // display path, for example, could be named ".Structural Parser" instead of "Active Environment.Structural Parser"
    public string RootContext
    {
      get
      {
        // Returns the stored roots joined by commas, so a trailing separator given on input is
        // gone on output.
        string[] parts = new string[_RootContexts.Count];
        _RootContexts.CopyTo(parts, 0);
        return this.ConvertToCSV(parts, false);
      }
      set
      {
        // An empty value leaves no roots, which makes Add accept every path.
        _RootContexts.Clear();
        if (value != String.Empty)
        {
          string[] parts = this.ParseCSV(value);
          _RootContexts.AddRange(parts);
        }

        // Only one trailing '\\' or '/' is removed: "Env\\" becomes "Env", which Add then matches
        // as the prefix "Env\\".
        for (int I = 0; I < _RootContexts.Count; I++)
        {
          string context = _RootContexts[I];
          if (context.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) ||
             context.EndsWith(System.IO.Path.AltDirectorySeparatorChar.ToString()))
            _RootContexts[I] = _RootContexts[I].Substring(0, _RootContexts[I].Length - 1);
        }
      }
    }

    public Color LegendBackground
    {
      // While the control is disabled, the legend paints with the Control colour whatever this
      // value is.
      get { return _Legend.BackColor; }
      set
      {
        _Legend.BackColor = value;
        LegendChanged();
      }
    }

    public Font LegendFont
    {
      get { return _Legend.Font; }
      set
      {
        _Legend.Font = value;
        LegendChanged();
      }
    }
    #endregion

    /// <summary>
    /// Raised only by toggling, pasting and editing parameters; SetData and Clear change states
    /// without raising it.
    /// </summary>
    private void TriggerCheckStateChanged()
    {
      if (CheckStateChanged != null)
        CheckStateChanged(this, EventArgs.Empty);
    }

    private void LegendChanged()
    {
      // Reading _Legend.Handle creates the panel's window if it doesn't exist yet.
      using (Graphics graphics = Graphics.FromHwnd(_Legend.Handle))
      {
        // "Aj" measures the height of a tall letter plus a descender. Adding 5 with a floor of 20
        // means a measured 13 gives 18, raised to 20, while a measured 22 gives 27.
        SizeF size = graphics.MeasureString("Aj", _Legend.Font);
        _Legend.Height = size.ToSize().Height + 5;
        if (_Legend.Height < 20)
          _Legend.Height = 20;
        _Legend.Refresh();
      }
    }

    /// <summary>
    /// Searches only the given level, not its descendants, and skips nodes without
    /// ContextPickerNodeData. With duplicate names the last match wins, and no match returns null.
    /// </summary>
    public TreeListNode FindNode(TreeListNodes nodes, string nodeName)
    {
      TreeListNode found = null;
      foreach (TreeListNode node in nodes)
      {
        if (node.Tag is ContextPickerNodeData)
        {
          if (((ContextPickerNodeData)node.Tag).NodeName == nodeName)
            found = node;
        }
      }
      return found;
    }

    /// <summary>
    /// Walks the path one segment at a time and creates only the missing tail. DataPath and
    /// Description go on the deepest new node only, so intermediate nodes can't take parameters and
    /// aren't listed by WalkTreePaths. A path whose nodes all exist only gives its last node a
    /// DataPath and Description when that node has none yet.
    /// </summary>
    public void Add(IContextProvider iContextProvider)
    {
      string startsWithDisplayPath = "";

      // get the full path
      string aDataPath = iContextProvider.ContextPath;

      // if there are root contexts, only add those that are at the same root level as one of them
      if (_RootContexts.Count > 0)
      {
        foreach (string rootContext in _RootContexts)
        {
          // The backslash in the prefix means neither a path equal to the root itself nor
          // "Envx\\A" under root "Env" matches.
          if (aDataPath.StartsWith(rootContext + "\\"))
          {
            // With a single root its prefix is stripped, so "Env\\A\\B" under root "Env" builds
            // nodes A and B. With several roots the full path is kept, so the roots stay distinct
            // at the top level.
            if (_RootContexts.Count == 1)
            {
              // remove the root context from the path
              startsWithDisplayPath = aDataPath.Substring(rootContext.Length + 1);
            }
            else
              startsWithDisplayPath = aDataPath;
            break;
          }
        }
        // A path under none of the roots adds nothing.
        if (startsWithDisplayPath == "")
          return;
      }
      else
        startsWithDisplayPath = aDataPath;

      string[] dataPath = startsWithDisplayPath.Split(new Char[] { '\\' });
      string[] displayPath = iContextProvider.DisplayPath.Split(new Char[] { '\\' });
      // When the display path has a different number of segments, the data segments serve as
      // captions too.
      if (displayPath.Length != dataPath.Length)
        displayPath = dataPath;

      TreeListNode treeListNode = null;
      TreeListNodes treeListNodes = contextTree.Nodes;
      for (int iIndex = 0; iIndex < dataPath.Length; iIndex++)
      {
        treeListNode = FindNode(treeListNodes, dataPath[iIndex]);

        if (treeListNode == null)
        {
          // The collection's ParentNode is null at the top level, which selects the root-level
          // AppendNode call.
          TreeListNode aTreeListNode = treeListNodes.ParentNode;
          for (int i = iIndex; i < dataPath.Length; i++)
          {
            if (aTreeListNode == null)
              aTreeListNode = contextTree.AppendNode(new object[] { displayPath[i] }, -1, 0, -1, 0);
            else
              aTreeListNode = contextTree.AppendNode(new object[] { displayPath[i] }, aTreeListNode.Id, 0, -1, 0);
            aTreeListNode.Tag = new ContextPickerNodeData(dataPath[i], displayPath[i]);
          }
          // aTreeListNode now refers to the deepest node just created. It stores the full provider
          // path, including any root prefix stripped from the segments.
          ContextPickerNodeData aContextPickerNodeData = (ContextPickerNodeData)aTreeListNode.Tag;
          aContextPickerNodeData.DataPath = aDataPath;
          aContextPickerNodeData.Description = iContextProvider.Description;
          aTreeListNode.Tag = aContextPickerNodeData;

          return;
        }
        else
        {
          treeListNodes = treeListNode.Nodes;
        }
      }
      ContextPickerNodeData existingData = GetNodeData(treeListNode);
      if (existingData != null && existingData.DataPath == "")
      {
        existingData.DataPath = aDataPath;
        existingData.Description = iContextProvider.Description;
      }
    }

    /// <summary>
    /// Collects the NodeNames of nodes whose state index equals aStateIndex and doesn't descend
    /// into a match. A Selected parent whose children are all Selected therefore adds only the
    /// parent's name. lResult is appended to, and aSeparator goes only between names.
    /// </summary>
    public void WalkTree(TreeListNodes aNodes, int aStateIndex, ref string lResult, string aSeparator)
    {
      foreach (TreeListNode treeListNode in aNodes)
      {
        if (treeListNode.Tag is ContextPickerNodeData && treeListNode.StateImageIndex == aStateIndex)
        {
          ContextPickerNodeData tag = (ContextPickerNodeData)treeListNode.Tag;
          if (lResult != "")
            lResult += aSeparator;
          lResult += tag.NodeName;
        }
        else if (treeListNode.Nodes != null)
          WalkTree(treeListNode.Nodes, aStateIndex, ref lResult, aSeparator);
      }
    }

    public string GetSelected()
    {
      // 2 and 3 in these callers are CheckState.Selected and Excluded; Selected nodes A and B give
      // "A, B".
      string lResult = "";
      string lSep = ", ";
      WalkTree(contextTree.Nodes, 2, ref lResult, lSep);
      return lResult;
    }

    public string GetExcluded()
    {
      string lResult = "";
      string lSep = ", ";
      WalkTree(contextTree.Nodes, 3, ref lResult, lSep);
      return lResult;
    }

    public string GetDescription()
    {
      return GetDescription(contextTree.Nodes);
    }

    private string GetDescription(TreeListNodes aNodes)
    {
      return "";
    }

    /// <summary>
    /// Unlike WalkTree, this keeps descending below a matching node, so a Selected parent and its
    /// Selected children each contribute a path. Nodes with an empty DataPath add nothing, but
    /// their subtrees are still walked. DataPath "Env\\A" with Parameters "x" adds "Env\\A(x)", the
    /// form SetData splits back with SeparateParams.
    /// </summary>
    public void WalkTreePaths(TreeListNodes nodes, int stateIndex, StringCollection paths)
    {
      foreach (TreeListNode treeListNode in nodes)
      {
        if (treeListNode.Tag is ContextPickerNodeData && treeListNode.StateImageIndex == stateIndex)
        {
          ContextPickerNodeData tag = (ContextPickerNodeData)treeListNode.Tag;
          if (tag.DataPath != "")
          {
            string path = tag.DataPath;
            string parm = tag.Parameters;
            if (parm != "")
              path = path + "(" + parm + ")";
            paths.Add(path);
          }
        }
        if (treeListNode.Nodes != null)
          WalkTreePaths(treeListNode.Nodes, stateIndex, paths);
      }
    }

    public StringCollection GetSelectedPaths()
    {
      StringCollection poResult = new StringCollection();
      this.WalkTreePaths(contextTree.Nodes, 2, poResult);
      return poResult;
    }

    public StringCollection GetExcludedPaths()
    {
      StringCollection poResult = new StringCollection();
      this.WalkTreePaths(contextTree.Nodes, 3, poResult);
      return poResult;
    }

    private void UpdateNodeText(TreeListNode node)
    {
      // The node must carry ContextPickerNodeData, and column 0 is the tree's only column.
      ContextPickerNodeData tag = (ContextPickerNodeData)node.Tag;
      node.SetValue(0, tag.NodeDisplayName);
    }

    /// <summary>
    /// Depth-first search by full DataPath. The first match gets the parameters and caption, then
    /// the state is applied to it, its descendants and its ancestors, and returning true ends the
    /// search. A path with no matching node returns false and changes nothing.
    /// </summary>
    private bool SetNodeState(TreeListNodes nodes, string dataPath, string parameters, CheckState checkState)
    {
      foreach (TreeListNode treeListNode in nodes)
      {
        if (treeListNode.Tag is ContextPickerNodeData)
        {
          ContextPickerNodeData tag = (ContextPickerNodeData)treeListNode.Tag;
          if (tag.DataPath == dataPath)
          {
            this.contextTree.BeginUpdate();
            tag.Parameters = parameters;
            UpdateNodeText(treeListNode);
            try
            {
              SetNodeCheckState(treeListNode, checkState);
              SetChildNodeCheckState(treeListNode, checkState);
              SetParentNodeCheckState(treeListNode, checkState);
            }
            finally
            {
              contextTree.EndUpdate();
            }
            return true;
          }
        }
        if (treeListNode.Nodes != null)
          if (SetNodeState(treeListNode.Nodes, dataPath, parameters, checkState))
            return true;
      }
      return false;
    }

    public ContextPickerData GetData()
    {
      // Both collections are built fresh on each call, so the result doesn't follow later changes
      // to the tree.
      ContextPickerData data = new ContextPickerData();
      data.Selected = this.GetSelectedPaths();
      data.Excluded = this.GetExcludedPaths();
      return data;
    }

    private ContextPickerNodeData GetNodeData()
    {
      return GetNodeData(contextTree.FocusedNode);
    }

    private ContextPickerNodeData GetNodeData(TreeListNode treeListNode)
    {
      if (treeListNode != null && treeListNode.Tag != null && treeListNode.Tag is ContextPickerNodeData)
        return (ContextPickerNodeData)treeListNode.Tag;
      return null;
    }

    private ContextPickerNodeData GetNodeDataUnderCursor(TreeList list, out TreeListNode node)
    {
      node = null;
      if (list == null)
        return null;

      // Cursor.Position is in screen coordinates, so it is converted to the tree's client area
      // before hit-testing. node is null when no row is under the cursor.
      Point lPoint = list.PointToClient(Cursor.Position);
      TreeListHitInfo lHitInfo = list.CalcHitInfo(lPoint);
      if (lHitInfo == null)
        return null;

      node = lHitInfo.Node;
      return GetNodeData(lHitInfo.Node);
    }

    /// <summary>
    /// Traverses the passed in node, setting both node and children nodes' parameters to "" and calling UpdateNodeText.
    /// </summary>
    /// <param name="aNode">One node origin.</param>
    private void ClearParams(TreeListNode aNode)
    {
      // Every node in the subtree is expected to carry ContextPickerNodeData, as nodes made by Add
      // do.
      GetNodeData(aNode).Parameters = "";
      UpdateNodeText(aNode);

      foreach (TreeListNode node in aNode.Nodes)
      {
        ClearParams(node);
      }
    }

    public bool CurrentNodeCanHaveParams()
    {
      // Requires a focused node with ContextPickerNodeData; otherwise false.
      ContextPickerNodeData data = GetNodeData();
      return data != null && data.DataPath != "";
    }

    /// <summary>
    /// Resets every node to Ignored and drops all parameters, but keeps the nodes themselves. Root
    /// nodes have no parent, so SetFamilyCheckState only pushes the state downward.
    /// </summary>
    public void Clear()
    {
      contextTree.BeginUnboundLoad();
      try
      {
        foreach (TreeListNode node in contextTree.Nodes)
        {
          SetFamilyCheckState(node, CheckState.Ignored);
          ClearParams(node);
        }

      }
      finally
      {
        contextTree.EndUnboundLoad();
      }
    }

    /// <summary>
    /// Excluded paths are applied after Selected ones, so a path listed in both ends up Excluded,
    /// and its ancestors are recomputed. Paths with no matching node are ignored. No
    /// CheckStateChanged is raised here; PasteContext raises it itself.
    /// </summary>
    public void SetData(ContextPickerData data)
    {
      if (data == null)
        throw new ArgumentNullException("data");

      this.Clear();

      string parameters;
      for (int I = 0; I < data.Selected.Count; I++)
      {
        string dataPath = data.Selected[I];
        // The return value is ignored, because a path without parameters gets an empty string and
        // SetNodeState stores that as no parameters.
        this.SeparateParams(ref dataPath, out parameters);
        SetNodeState(contextTree.Nodes, dataPath, parameters, CheckState.Selected);
      }

      for (int I = 0; I < data.Excluded.Count; I++)
      {
        string dataPath = data.Excluded[I];
        this.SeparateParams(ref dataPath, out parameters);
        SetNodeState(contextTree.Nodes, dataPath, parameters, CheckState.Excluded);
      }

      // With nothing checked the whole tree is expanded. Otherwise only the branches leading to
      // Selected or Mixed nodes are opened.
      if (data.Selected.Count == 0 && data.Excluded.Count == 0)
        contextTree.ExpandAll();
      else
        ExpandMinimum(contextTree.Nodes);

      // select the first row (this also removes the highlight on the ignored contexts)
      if (contextTree.Nodes.Count > 0)
      {
        contextTree.SetFocusedNode(contextTree.Nodes[0]);
        contextTree.TopVisibleNodeIndex = 0;
      }
    }

    /// <summary>
    /// Excluded and Ignored nodes are collapsed, and their subtrees aren't visited, so deeper nodes
    /// keep their current expansion.
    /// </summary>
    private void ExpandMinimum(TreeListNodes aNodes)
    {
      CheckState checkState;
      foreach (TreeListNode node in aNodes)
      {
        checkState = GetNodeCheckState(node);
        if (checkState == CheckState.Mixed || checkState == CheckState.Selected)
        {
          node.Expanded = true;
          ExpandMinimum(node.Nodes);
        }
        else
          node.Expanded = false;
      }
    }

    /// <summary>
    /// The only caller, MouseDown, passes the event's coordinates, which are relative to the tree.
    /// </summary>
    TreeListNode GetNodeAtPosition(TreeList aTreeList, Point aScreenPos)
    {
      TreeListNode result = null;
      if (aTreeList != null)
      {
        TreeListHitInfo lHitInfo = aTreeList.CalcHitInfo(aScreenPos);
        if (lHitInfo != null)
          result = lHitInfo.Node;
      }
      return result;
    }

    #region ToolTip handling
    /// <summary>
    /// A right click first focuses the row under the pointer, so the context menu's Parameters item
    /// acts on that row. A left click changes the state only when it lands on the state image, not
    /// on the caption.
    /// </summary>
    private void contextTree_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      if (e.Button == MouseButtons.Right)
      {
        TreeListNode hitNode = GetNodeAtPosition(contextTree, new Point(e.X, e.Y));
        if (hitNode != null)
        {
          contextTree.Focus();
          contextTree.SetFocusedNode(hitNode);
        }
      }

      if (e.Button == MouseButtons.Left)
      {
        TreeListHitInfo info = contextTree.CalcHitInfo(new Point(e.X, e.Y));
        if (info.HitInfoType == HitInfoType.StateImage)
        {
          ToggleNodeCheckStateOption(contextTree, info.Node);
        }
      }
    }

    /// <summary>
    /// A Description is shown only when hints are on, the tree has rows, no hint is already up and
    /// a tagged node lies under the cursor.
    /// </summary>
    private void contextTree_MouseHover(object sender, System.EventArgs e)
    {
      if (!_HintController.ShowHint)
        return;

      TreeList list = sender as TreeList;
      if (list == null || list.Nodes.Count == 0 || _HintController.HintIsShown)
        return;

      TreeListNode node;
      ContextPickerNodeData data = GetNodeDataUnderCursor(list, out node);

      if (data == null)
        return;

      _HintController.InitiateHint(data.Description);
    }

    private void contextTree_MouseLeave(object sender, System.EventArgs e)
    {
      if (!_HintController.ShowHint)
        return;
      _HintController.HideHint();
    }

    private void contextTree_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      if (!_HintController.ShowHint)
        return;
      _HintController.HandleMouseMove(contextTree, e);
    }
    #endregion

    CheckState GetNodeCheckState(TreeListNode aTreeListNode)
    {
      // StateImageIndex is cast without a check; it holds 0 to 3 as long as states are set through
      // SetNodeCheckState.
      return (CheckState)aTreeListNode.StateImageIndex;
    }

    /// <summary>
    /// Cycles Ignored or Mixed to Selected, Selected to Excluded and Excluded to Ignored. With
    /// FourState off, Selected goes straight to Ignored. The new state covers the whole family, and
    /// CheckStateChanged fires after EndUpdate.
    /// </summary>
    void ToggleNodeCheckStateOption(TreeList aTreeList, TreeListNode aTreeListNode)
    {
      CheckState newState;
      CheckState oldState = GetNodeCheckState(aTreeListNode);
      if (oldState == CheckState.Mixed || oldState == CheckState.Ignored)
        newState = CheckState.Selected;
      else if (oldState == CheckState.Selected && _FourState)
        newState = CheckState.Excluded;
      else
        newState = CheckState.Ignored;

      aTreeList.BeginUpdate();
      try
      {
        SetFamilyCheckState(aTreeListNode, newState);
      }
      finally
      {
        aTreeList.EndUpdate();
      }
      TriggerCheckStateChanged();
    }

    /// <summary>
    /// The node has to hold the new state before the ancestor step runs, because that step compares
    /// all siblings, this node included.
    /// </summary>
    private void SetFamilyCheckState(TreeListNode aTreeListNode, CheckState aCheckState)
    {
      SetNodeCheckState(aTreeListNode, aCheckState);
      SetChildNodeCheckState(aTreeListNode, aCheckState);
      SetParentNodeCheckState(aTreeListNode, aCheckState);
    }

    private void SetNodeCheckState(TreeListNode aTreeListNode, CheckState aCheckStateOption)
    {
      aTreeListNode.StateImageIndex = (int)aCheckStateOption;
    }

    private void SetChildNodeCheckState(TreeListNode aTreeListNode, CheckState aCheckStateOption)
    {
      for (int I = 0; I < aTreeListNode.Nodes.Count; I++)
      {
        SetNodeCheckState(aTreeListNode.Nodes[I], aCheckStateOption);
        SetChildNodeCheckState(aTreeListNode.Nodes[I], aCheckStateOption);
      }
    }

    /// <summary>
    /// A parent takes aCheckStateOption when all its children hold it and becomes Mixed otherwise,
    /// then the same test runs one level up with the original option. Example: setting child A to
    /// Selected while sibling B is Ignored makes the parent Mixed. The grandparent then sees a
    /// Mixed child, which isn't Selected, so it turns Mixed too.
    /// </summary>
    private void SetParentNodeCheckState(TreeListNode aTreeListNode, CheckState aCheckStateOption)
    {
      TreeListNode parent = aTreeListNode.ParentNode;
      if (parent == null)
        return;

      bool sameLevelNodesAreInSameState = true;
      for (int I = 0, count = parent.Nodes.Count; I < count; I++)
      {
        if (!GetNodeCheckState(parent.Nodes[I]).Equals(aCheckStateOption))
        {
          sameLevelNodesAreInSameState = false;
          break;
        }
      }
      if (sameLevelNodesAreInSameState)
        SetNodeCheckState(parent, aCheckStateOption);
      else
        SetNodeCheckState(parent, CheckState.Mixed);

      SetParentNodeCheckState(parent, aCheckStateOption);
    }

    /// <summary>
    /// Draws a 16x16 state image centred vertically at aXpos and the caption 20 pixels to its
    /// right, then moves aXpos past the caption plus 5 pixels. Starting at 5 with a 40-pixel
    /// caption, the image sits at 5, the text at 25 and the next item begins at 70.
    /// </summary>
    private void DrawLegendItem(Graphics aGraphics, string aText, int aIndex, ref int aXpos)
    {
      imgsCheckState4.Draw(aGraphics, aXpos, (this._Legend.Height - 16) / 2,
                           16, 16, aIndex);
      aXpos += 20;
      SizeF textBounds = aGraphics.MeasureString(aText, this._Legend.Font);
      RectangleF textRect = new RectangleF(aXpos,
                                           (this._Legend.Height - textBounds.Height) / 2,
                                           textBounds.Width, textBounds.Height);
      aGraphics.DrawString(aText, _Legend.Font, SystemBrushes.ControlDarkDark,
        textRect, StringFormat.GenericTypographic);
      aXpos = (aXpos + textBounds.ToSize().Width + 5);
    }

    private void _Legend_Paint(object aSender, System.Windows.Forms.PaintEventArgs ea)
    {
      // An empty clip area needs no painting.
      if (ea.ClipRectangle.Height == 0 || ea.ClipRectangle.Width == 0)
        return;

      Color legendBackColor;
      if (this.Enabled)
        legendBackColor = this._Legend.BackColor;
      else
        legendBackColor = SystemColors.Control;

      ea.Graphics.Clear(legendBackColor);
      // The outline covers the left, bottom and right edges only, leaving the top open against the
      // tree above.
      ea.Graphics.DrawLines(SystemPens.ControlDark, new Point[] { Point.Empty, 
        new Point(0, this._Legend.Height - 1), 
        new Point(this._Legend.Width - 1, this._Legend.Height - 1),
        new Point(this._Legend.Width - 1, 0)});

      int xPos = 5;
      // Items run Selected, Excluded (four-state only), Mixed, Ignored, each with the image index
      // equal to its CheckState value.
      DrawLegendItem(ea.Graphics, _SelectedLegend, 2, ref xPos);
      if (_FourState)
        DrawLegendItem(ea.Graphics, _ExcludedLegend, 3, ref xPos);
      DrawLegendItem(ea.Graphics, _MixedLegend, 1, ref xPos);
      DrawLegendItem(ea.Graphics, _IgnoredLegend, 0, ref xPos);
    }

    private void _Legend_Resize(object aSender, System.EventArgs ea)
    {
      // Item positions depend on the panel's height, so a resize repaints everything.
      _Legend.Invalidate();
    }

    /// <summary>
    /// The column sorts ascending by NodeName, the data segment, not by the caption. Both Tags must
    /// therefore be ContextPickerNodeData.
    /// </summary>
    private void contextTree_CompareNodeValues(object sender, CompareNodeValuesEventArgs e)
    {
      ContextPickerNodeData c1 = (ContextPickerNodeData)e.Node1.Tag;
      ContextPickerNodeData c2 = (ContextPickerNodeData)e.Node2.Tag;
      e.Result = c1.NodeName.CompareTo(c2.NodeName);
    }

    /// <summary>
    /// Exists only to switch on the protected style flags a plain Panel doesn't expose.
    /// </summary>
    private class LegendPanel : Panel
    {
      public LegendPanel()
      {
        this.SetStyle(ControlStyles.UserPaint, true);   //for custom drawing of Legend to 
        this.SetStyle(ControlStyles.AllPaintingInWmPaint, true); //buffer so it doesn't flicker
        this.SetStyle(ControlStyles.DoubleBuffer, true);
      }
    }

    /// <summary>
    /// Read-only view of the shared copied data; it is null before the first CopyContext.
    /// </summary>
    public static ContextPickerData Clipboard { get { return _Clipboard; } }
    private void miContextCopyContext_Click(object sender, EventArgs e) { this.CopyContext(); }
    private void miPasteContext_Click(object sender, EventArgs e) { this.PasteContext(); }
    public void PasteContext()
    {
      // Nothing happens until some instance has copied. Several pickers can paste the same shared
      // object, since SetData only reads it.
      if (_Clipboard != null)
      {
        this.SetData(_Clipboard);
        TriggerCheckStateChanged();
      }
    }
    public void CopyContext()
    {
      _Clipboard = this.GetData();
    }

    private void miContextParameters_Click(object sender, EventArgs e)
    {
      // Only nodes with a DataPath open the editor. GetParamValueForm.GetValues receives the
      // current string by ref, and when it returns true the edited string becomes the node's
      // Parameters and caption suffix. CheckStateChanged is raised although no check state
      // changed, since the paths GetData returns now carry the new parameters.
      if (CurrentNodeCanHaveParams())
      {
        ContextPicker.ContextPickerNodeData data = GetNodeData();
        string parameters = data.Parameters;
        if (parameters == null)
          parameters = "";
        if (GetParamValueForm.GetValues(data.NodeName, null, ref parameters))
        {
          data.Parameters = parameters;
          this.UpdateNodeText(contextTree.FocusedNode);
          TriggerCheckStateChanged();
        }
      }
    }

    [Browsable(true)]
    [Description("Determinies if ContextPicker should display the hint for the context Descriptions.")]
    [Category("Hint")]
    public bool ShowHint
    {
      // The hint properties pass straight through to _HintController, which the constructor
      // creates.
      get { return _HintController.ShowHint; }
      set
      {
        _HintController.ShowHint = value;
      }
    }

    [Browsable(true)]
    [Category("Hint")]
    [Description("Defines display time for the hint")]
    public int HintDisplayTime
    {
      get { return _HintController.HintDisplayTime; }
      set { _HintController.HintDisplayTime = value; }
    }

    [Browsable(true)]
    [Category("Hint")]
    [Description("Defines the width of the hint window")]
    public int HintWindowWidth
    {
      get { return _HintController.HintWindowWidth; }
      set { _HintController.HintWindowWidth = value; }
    }
  }
}
