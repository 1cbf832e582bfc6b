using System;
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>Use this base class to create ViewPanes. </summary> 
	/// <seealso cref="ViewPaneAttribute"/>
	/// <seealso cref="ViewPaneIDAttribute"/>
	public class ViewPaneBase : UserControl
	{
		/// <summary>
		/// The title is only stored here. Setting it raises no event, and nothing in this class
		/// reads it.
		/// </summary>
		string _Title;
		string _ViewName;
    string _SubViewName;
    /// <summary>
    /// This field is written directly by the out argument in OnGetAvailability, so availability
    /// changes made there bypass the IsAvailable setter.
    /// </summary>
    bool _IsAvailable;

		/// <summary>Gets a detailed perspective on this ViewPane (which is its name combined with the SubViewName value).</summary>
		/// <returns>Returns a detailed perspective on this ViewPane (which is its name combined with the SubViewName value).</returns>
		public string GetSerializationID()
		{
			// For example, ViewName "A.Pane" with SubViewName "Code" gives "A.Pane.Code". A null
			// or empty SubViewName gives just ViewName.
			string serializationID = ViewName;
			if (_SubViewName != null && _SubViewName != "")
				serializationID = serializationID + "." + _SubViewName;
			return serializationID;
		}
    /// <summary>Allows you to handle the event that occurs when the ViewPane is no longer available.</summary>
    protected virtual void OnHiding()
    {
      if (Hiding == null)
        return;
      ViewPaneEventArgs ea = new ViewPaneEventArgs(this);
      Hiding(ea);
    }
		/// <summary>
		/// With no GetAvailability handler the pane always reports itself unavailable. Handlers
		/// start from false and must opt in.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void OnGetAvailability(IElement activeElement, IElement declaration, IElementCollection references, out bool isAvailable)
    {
      if (GetAvailability == null)
      {
      	isAvailable = false;
        return;
      }
      ViewPaneAvailabilityEventArgs ea = new ViewPaneAvailabilityEventArgs(this, activeElement, declaration, references);
      ea.IsAvailable = false;
      GetAvailability(ea);
      isAvailable = ea.IsAvailable;
    }

    /// <summary>
    /// Hiding fires only on a transition from available to unavailable. A pane that was already
    /// unavailable does not raise Hiding again.
    /// </summary>
    public virtual void OnGetAvailability(IElement activeElement, IElement declaration, IElementCollection references)
    {
      // The previous state must be captured before the call below overwrites _IsAvailable.
      bool hiding = this._IsAvailable;
      OnGetAvailability(activeElement, declaration, references, out this._IsAvailable);
      if (!this._IsAvailable)
      {
        if (hiding)
          OnHiding();
      }
      
    }

    /// <summary>
    /// The caller's sizes pass through unchanged when no handler is attached. Otherwise the
    /// handler's values replace them.
    /// </summary>
    public virtual void OnGetBestSize(ref int idealWidth, ref int idealHeight)
    {
    	if (GetBestSize == null) 
    		return;

			ViewPaneBestSizeEventArgs ea = new ViewPaneBestSizeEventArgs(this, idealWidth, idealHeight);
			GetBestSize(ea);
			idealWidth = ea.IdealWidth;
			idealHeight = ea.IdealHeight;
    }
    /// <summary>Allows you to handle the event that occurs when the ViewPane is shown.</summary>
    /// <param name="activeElement"> </param>
    /// <param name="declaration"> </param>
    /// <param name="references"> </param>
    public virtual void OnShowing(IElement activeElement, IElement declaration, IElementCollection references)
    {
      if (Showing == null)
        return;
      ViewPaneShowingEventArgs ea = new ViewPaneShowingEventArgs(this, activeElement, declaration, references);
      Showing(ea);
    }

    /// <summary>Allows you to handle the event that occurs when the SubViewName is changed.</summary>
    protected virtual void OnSubViewChanged()
    {
      if (SubViewChanged == null)
        return;
      ViewPaneEventArgs ea = new ViewPaneEventArgs(this);
      SubViewChanged(ea);        
    }

		/// <summary>Occurs when the caret moves and context changes. You must handle this event and set ea.IsAvailable to true if your ViewPane is to be displayed.</summary>
		/// <event cref="ViewPaneAvailabilityEventArgs">ViewPaneAvailabilityEventArgs</event>
    [Description("Occurs when the caret moves and context changes. You must handle this event and set ea.IsAvailable to true if your ViewPane is to be displayed.")]
    [Category("ZenmeRix")]
		public event ViewPaneAvailabilityEventHandler GetAvailability;

    /// <summary>Occurs when the view needs to size itself to the current layout. Called after the Showing event.</summary>
    /// <event cref="ViewPaneBestSizeEventArgs">ViewPaneBestSizeEventArgs</event>
    [Description("Occurs when the view needs to size itself to the current layout. Called after the Showing event.")]
    [Category("ZenmeRix")]
		public event ViewPaneBestSizeEventHandler GetBestSize;

    ///<summary>Occurs when the view pane is no longer available, or there is nothing to view. Handle this event to null-out any references allocated/saved in previous GetAvailability or Showing event handlers.</summary>
    /// <event cref="ViewPaneEventArgs">ViewPaneEventArgs</event>
    [Description("Occurs when the view pane is no longer available, or there is nothing to view. Handle this event to null-out any references allocated/saved in previous GetAvailability or Showing event handlers.")]
    [Category("ZenmeRix")]
    public event ViewPaneEventHandler Hiding;

    ///<summary>Occurs when the view is shown.</summary>
    /// <event cref="ViewPaneShowingEventArgs">ViewPaneShowingEventArgs</event>
    [Description("Occurs when the view is shown.")]
    [Category("ZenmeRix")]
    public event ViewPaneShowingEventHandler Showing;

    /// <summary>Occurs when the SubViewName property changes, typically due to context-sensitive layout changes.</summary>
    /// <event cref="ViewPaneEventArgs">ViewPaneEventArgs</event>
    [Description("Occurs when the SubViewName property changes, typically due to context-sensitive layout changes.")]
		[Category("ZenmeRix")]
    public event ViewPaneEventHandler SubViewChanged;

    /// <summary>Gets or sets whether this ViewPane is available for the current context.</summary>
    /// <property>Returns/sets whether this ViewPane is available for the current context.</property>
    [Description("Gets or sets whether this ViewPane is available for the current context.")]
    [Category("ZenmeRix")]
    [Browsable(false)]
    public bool IsAvailable
    {
      get { return _IsAvailable; }
      set
      {
        // Assigning the same value is a no-op. No event is raised on change in either case.
        if (_IsAvailable == value)
          return;
        _IsAvailable = value;
      }
    }

    /// <summary>If your ViewPane supports more than one user-selectable sub-views (e.g., a ViewPane that can show code or a class diagram), then specify a unique name for the active view (e.g., "Code" or "Diagram"). You can also use this string to specify additional user-selectable data that should be stored with a particular (context-sensitive) layout.</summary>
    /// <property>Gets or sets whether this ViewPane supports more than one user-selectable sub-views</property>
    [Description("If your ViewPane supports more than one user-selectable sub-views (e.g., a ViewPane that can show code or a class diagram), then specify a unique name for the active view (e.g., \"Code\" or \"Diagram\"). You can also use this string to specify additional user-selectable data that should be stored with a particular (context-sensitive) layout.")]
    [Category("ZenmeRix")]
    public string SubViewName
    {
      get { return _SubViewName; }
      set 
      {
        // Only a real change raises SubViewChanged. A null-to-empty change still counts as a
        // change.
        if ( (_SubViewName == value) )
          return;     
        _SubViewName = value;
        OnSubViewChanged();
      }
    }

		/// <summary>The title of this ViewPane.</summary>
		[Description("The title of this ViewPane.")]
    [Category("ZenmeRix")]
		public string Title
		{
			get { return _Title; }
			set 
			{
				if (_Title == value)
					return;
				_Title = value;
			}
		}

		/// <summary>The unique ID given this ViewPane that distinguishes it from other ViewPanes.</summary>
		/// <seealso cref="ViewPaneIDAttribute"/>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string ViewName
		{
			get
			{	
				// The ID is looked up lazily from ViewPaneIDAttribute on the concrete type only,
				// because inherit is false. A missing attribute is cached as "", so the attribute
				// is searched again on every read.
				if (_ViewName == null || _ViewName == "")
				{ 
					Type paneType = this.GetType();
					object[] attributes = paneType.GetCustomAttributes(typeof(ViewPaneIDAttribute), false);
					if (attributes.Length > 0) 
						_ViewName = ((ViewPaneIDAttribute)attributes[0]).ID;
					else 
						_ViewName = "";
				}
				return _ViewName;
			}
		}
	}
}
