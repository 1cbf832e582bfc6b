using System;
using System.Collections;
using System.ComponentModel;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
	/// <summary>Provides access to inserted view panes.</summary>
	public class ViewPaneServices : Service
	{
    /// <summary>
    /// Maps pane IDs to ViewPaneType. It is filled by Register and created lazily by the
    /// ViewPaneTypesByID property.
    /// </summary>
    private Hashtable _ViewPaneTypesByID;
    private Hashtable _ViewPanesByID;
    private ViewPaneCollection _AllPanes;

    #region Internal
    protected internal override void InitializeService(InitializeCause cause)
    {
    }

    /// <summary>
    /// Dropping every table means the next access rebuilds the type table empty and recreates pane
    /// instances.
    /// </summary>
    protected internal override void FinalizeService(FinalizeCause cause)
    {
      _ViewPaneTypesByID = null;
      _ViewPanesByID = null;
      _AllPanes = null;
    }

    protected internal override string Name { get { return "ViewPane"; } }
    #endregion

    #region Private
    private void AddViewPaneType(string paneID)
    {
      AddViewPaneType(new ViewPaneType(paneID));
    }
    private void AddViewPaneType(ViewPaneType paneType)
    {
      if (paneType == null)
        throw new ArgumentNullException("paneType");
      // Hashtable.Add throws on a duplicate ID. Both Register overloads check for an existing
      // entry first to avoid this.
      ViewPaneTypesByID.Add(paneType.PaneID, paneType);
    }
    private bool ContainsPane(string paneID)
    {
      if (paneID == null)
        throw new ArgumentNullException("paneID");
      return ViewPaneTypesByID.ContainsKey(paneID);
    }
    /// <summary>
    /// Creates exactly one instance per registered type, in Hashtable order, which is not
    /// registration order. Types registered after the first call to All or ByID get no instance
    /// until the caches are rebuilt.
    /// </summary>
    private void CreateViewPanes()
    {
      Hashtable viewPanesByID = new Hashtable();
      ViewPaneCollection allPanes = new ViewPaneCollection();
      ViewPaneBase viewPaneBase;
      foreach (ViewPaneType paneType in ViewPaneTypesByID.Values)
      {
        // A proxy whose real type has not been set, or a constructor failure, throws here and
        // aborts building the remaining panes.
        viewPaneBase = (ViewPaneBase)Activator.CreateInstance(paneType.RealType);
        allPanes.Add(viewPaneBase);
        viewPanesByID.Add(paneType.PaneID, viewPaneBase);
      }
      _ViewPanesByID = viewPanesByID;
      _AllPanes = allPanes;
    }
    private string GetID(Type paneType)
    {
      return new ViewPaneType(paneType).PaneID;
    }
    #endregion

    #region Public
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Register(Type paneType)
    {
      // GetID constructs a ViewPaneType, so a type without ViewPaneIDAttribute or not derived from
      // ViewPaneBase throws here.
      ViewPaneType existingType = (ViewPaneType)ViewPaneTypesByID[GetID(paneType)];
      if (existingType == null)
      {
        ViewPaneType newType = new ViewPaneType(paneType);
        AddViewPaneType(newType);
        SolriNex.LoaderEngine.RegisterViewPane(newType);
        return;
      }
      
      // An entry added by ID alone is a placeholder. A later registration of the real type
      // completes it in place instead of replacing it.
      if (existingType.IsProxy())
      {
        existingType.SetRealType(paneType);
        return;
      }
      Log.SendWarning("ViewPane \"{0}\" already registered.", GetID(paneType));
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Register(string paneID)
    {
      // Registering by ID only creates a proxy entry and does not notify the loader engine, unlike
      // registration by type.
      ViewPaneType existing = (ViewPaneType)ViewPaneTypesByID[paneID];
      if (existing == null)
      {
        AddViewPaneType(paneID);
        return;
      }
      Log.SendWarning("ViewPane \"{0}\" already registered.", paneID);
    }
    #endregion

    #region Properties

    private Hashtable ViewPaneTypesByID
    {
      get
      {
        if (_ViewPaneTypesByID == null)
          _ViewPaneTypesByID = new Hashtable();
      	return _ViewPaneTypesByID;
      }
    }

    /// <summary>Gets a collection that represents all the inserted ViewPanes.</summary>
    /// <example language="CSharp">
    /// The following code segment contains an example of the use of the ViewPaneServices capability methods and member. The example first finds the ViewPane, then it selects it.
    /// <code>
    /// private void SelectViewPane(string viewName)
    /// {
    ///  if (viewName == null)
    ///    return;
    ///  ViewPaneServices service = SolriNex.ViewPane as ViewPaneServices;
    ///  if (service == null)
    ///    return;
    ///  ViewPaneBase viewPaneBase = (ViewPaneBase)service.ByID[viewName];
    ///  if (viewPaneBase == null)
    ///    return;
    ///  viewPaneBase.FindForm().Visible = true;
    ///  viewPaneBase.Focus();
    /// }
    /// </code>
    /// </example>
		public ViewPaneCollection All
		{
			// The first access builds the panes. Both All and ByID are filled together by
			// CreateViewPanes.
			get
			{   
				if (_AllPanes == null)
          CreateViewPanes();
				return _AllPanes; 
			}
		}

    /// <summary>Gets a collection that represents all the inserted ViewPanes, indexed by their ViewPane ID.</summary>
    /// <example language="CSharp">
    /// The following code segment contains an example of the use of the ViewPaneServices capability methods and member. The example then selects the ViewPane that is hidden by default (in this example, the viewPaneID is System.String "CSViewPanesAddIn.Search").
    /// <code>
    /// public const string viewPaneID = "CSViewPanesAddIn.Search";
    /// ViewPaneBase viewPaneBase = SolriNex.ViewPane.ByID[viewPaneID] as ViewPaneBase;
    /// if (viewPaneBase == null)
    ///  return;
    /// Form viewPaneForm = viewPaneBase.FindForm();
    /// viewPaneForm.Visible = true;
    /// viewPaneBase.Focus();
    /// </code>
    /// </example>
		public Hashtable ByID
		{
			get
			{
        if (_ViewPanesByID == null)
          CreateViewPanes();
				return _ViewPanesByID; 
			}
		}
    #endregion
	}
}
