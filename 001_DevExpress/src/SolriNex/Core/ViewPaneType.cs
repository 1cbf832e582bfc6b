/*
 * Describes one view pane type for load-on-demand registration, keyed by the ID from its
 * ViewPaneIDAttribute. A pane is built either from a real type that must derive from ViewPaneBase,
 * or from a bare ID as a proxy whose real type ViewPaneServices.Register later fills in through
 * SetRealType.
 */
using System;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
  public class ViewPaneType : LoadOnDemandType
  {
    private string _PaneID;
    public ViewPaneType(Type type) : base(type)
    {
      if (type == null)
        throw new ArgumentNullException("type");
      if (!type.IsSubclassOf(typeof(ViewPaneBase)))
        throw new ArgumentException(string.Format("parameter, \"type\" must descend from \"{0}\"", typeof(ViewPaneBase).FullName), "type");
      // Inherited attributes count, so a subclass without its own attribute takes its base's ID;
      // with no attribute at all the constructor throws.
      object[] attributes = type.GetCustomAttributes(typeof(ViewPaneIDAttribute), true);
      if (attributes.Length > 0)
        _PaneID = ((ViewPaneIDAttribute)attributes[0]).ID;
      else
        throw new Exception(string.Format("ViewPaneID attribute not found for {0}. Please add this attribute and specify a unique ID to identify this ViewPane.", type.FullName));
    }
    public ViewPaneType(string paneID)
    {
      _PaneID = paneID;
    }
  	/// <summary>
  	/// Returns null after logging when construction fails.
  	/// </summary>
  	public ViewPaneBase CreateInstance()
  	{
  		try
  		{
  			return (ViewPaneBase)Activator.CreateInstance(RealType);
  		}
  		catch (Exception ex)
  		{
  			Log.SendException("Exception occurred creating ViewPaneBase.", ex);
  		}
  		return null;
  	}

  	public string PaneID { get { return _PaneID; } }

    protected override string UniqueID { get { return PaneID; } }

		protected override DemandType DemandType
		{
			get { return DemandType.ViewPane; }
		}
    protected override string ClassName { get { return "ViewPane"; } }
  }

}
