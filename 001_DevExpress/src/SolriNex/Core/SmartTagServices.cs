/*
 * Acts as the service front for smart tags. It passes show, hide and popup requests to one shared
 * ISmartTagEngine, finds providers among the plug-in extensions registered under "SmartTags", and
 * keeps two SmartTagContext objects, one general and one for code fixes. Every engine call goes
 * through the static Engine property, which may still yield null, so each forwarding method skips
 * the call in that case. InitializeService and FinalizeService attach and detach the
 * document-closing handler that clears both contexts.
 */
using System;
using System.Collections;
using System.Drawing;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
  public class SmartTagServices : Service, ISmartTagEngine
  {
    public const string ExtensionName = "SmartTags";
    /// <summary>
    /// Shared by all instances; the Engine setter lets it hold one non-null engine until it is
    /// cleared with null.
    /// </summary>
    static ISmartTagEngine _Engine;
    SmartTagManagerRegistry _Managers = new SmartTagManagerRegistry();
    SmartTagContext _Context;

    /// <summary>
    /// Kept apart from _Context so code-fix updates, which carry a caret and a selection, go to
    /// their own object.
    /// </summary>
    SmartTagContext _CodeFixContext;

    internal SmartTagServices()
    {
      _Context = new SmartTagContext();
      _CodeFixContext = new SmartTagContext();
    }
    protected internal override void InitializeService(InitializeCause cause)
    {
      SubscribeEvents();
    }
    protected internal override void FinalizeService(FinalizeCause cause)
    {
      UnsubscribeEvents();
    }
    public static ISmartTagEngine Engine
    {
      get
      {
        // The service is only demanded while no engine is set. A failed demand is logged, and
        // either way the getter returns whatever _Engine holds afterwards, which can be null.
        if (_Engine == null)
        {
          DemandResult demandResult = SolriNex.LoaderEngine.DemandService(ExtensionName);
          if ((demandResult & DemandResult.Failed) == DemandResult.Failed)
            Log.SendError("Attempt to demand SmartTagEngine has failed.");
        }
        return _Engine;
      }
      set
      {
        // Replacing one engine with another throws; assigning null is allowed and empties the
        // slot, after which a new engine may be set.
        if ((_Engine != null) && (value != null))
          throw new InvalidOperationException("SmartTagServices.Engine is already set.");
        _Engine = value;
      }
    }
    protected internal override string Name
    {
      get { return ExtensionName; }
    }
    void SubscribeEvents()
    {
      EventNexus.DocumentClosing += new DocumentEventHandler(EventNexus_DocumentClosing);
    }
    void UnsubscribeEvents()
    {
      EventNexus.DocumentClosing -= new DocumentEventHandler(EventNexus_DocumentClosing);
    }

    /// <summary>
    /// The handler does not look at which document is closing, so both contexts are cleared on
    /// every close.
    /// </summary>
    void EventNexus_DocumentClosing(DocumentEventArgs ea)
    {
      _Context.Clear();
      _CodeFixContext.Clear();
    }
    /// <summary>
    /// Wraps a single provider so the array overloads can be reused; a null provider gives an empty
    /// array rather than null.
    /// </summary>
    SmartTagProviderBase[] GetProvidersArray(SmartTagProviderBase provider)
    {
      if (provider == null)
        return new SmartTagProviderBase[] { };
      else
        return new SmartTagProviderBase[] { provider };
    }
    /// <summary>
    /// This method accepts either no argument or a single argument of SmartTagProviderBase type, and shows the SmartTag menu
    /// </summary>
    public void ShowSmartTag()
    {
      // Only providers whose IsAvailable returns true at this moment are passed on.
      ShowSmartTag(AvailableProviders);
    }
    public void ShowSmartTag(SmartTagProviderBase provider)
    {
      ShowSmartTag(GetProvidersArray(provider));
    }
    public void ShowSmartTag(SmartTagProviderBase[] providers)
    {
      if (Engine != null)
        Engine.ShowSmartTag(providers);
    }
    // Hides the SmartTag menu
    public void HideSmartTag()
    {
      if (Engine != null)
        Engine.HideSmartTag();
    }
    // returns the current location of the SmartTag popup
    public Point GetPopupMenuPoint()
    {
      // Without an engine the result is Point.Empty, the same value a popup at the origin would
      // give.
      if (Engine != null)
        return Engine.GetPopupMenuPoint();
      else
        return Point.Empty;
    }
    // Shows PopupMenu with specified location and providers
    public void ShowPopupMenu(Point location, SmartTagProviderBase provider)
    {
      ShowPopupMenu(location, provider, false);
    }
    public void ShowPopupMenu(Point location, SmartTagProviderBase provider, bool showNotification)
    {
      ShowPopupMenu(location, GetProvidersArray(provider), showNotification);
    }
    public void ShowPopupMenu(Point location, SmartTagProviderBase[] providers)
    {
      ShowPopupMenu(location, providers, false);
    }
    public void ShowPopupMenu(Point location, SmartTagProviderBase[] providers, bool showNotification)
    {
      // Every public overload ends here with key handling on; only the hidden overload below lets
      // a caller turn it off.
      ShowPopupMenu(location, providers, true, showNotification);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ShowPopupMenu(Point location, SmartTagProviderBase[] providers, bool handleKeys, bool showNotification)
    {
      if (Engine != null)
        Engine.ShowPopupMenu(location, providers, handleKeys, showNotification);
    }
    // Hides the popup menu
    public void HidePopupMenu()
    {
      if (Engine != null)
        Engine.HidePopupMenu();
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ClosePopupMenu()
    {
      if (Engine != null)
        Engine.ClosePopupMenu();
    }
    public SmartTagProviderBase Get(string name)
    {
      // A linear search over a fresh Providers copy. The first provider whose ProviderName equals
      // name by case-sensitive ordinal comparison wins, and null comes back when none matches.
      foreach(SmartTagProviderBase provider in Providers)
        if (provider.ProviderName == name)
          return provider;
      return null;
    }

    /// <summary>
    /// Returns the ISmartTagItem at the specified path.
    /// Path is of the form:
    /// ProviderName\ItemName\SubMenuItemName...
    /// </summary>
    public ISmartTagItem GetSmartTagItem(string path)
    {
      if (path == null || path.Length == 0)
          return null;
      
      // With "Refactor\Rename\Local", splits[0] picks the provider, "Rename" is looked up with
      // provider.GetItem, and "Local" with GetSubMenuItem on that item.
      string[] splits = path.Split('\\');
      if (splits == null || splits.Length == 0)
          return null;
      
      SmartTagProviderBase provider = Get(splits[0]);
      if (provider == null)
          return null;

      // A path holding only a provider name never enters the loop, so result stays null and no
      // item is returned for the provider itself.
      ISmartTagItem result = null, last = null;
      for (int i = 1; i < splits.Length; i++)
      {
          string itemName = splits[i];
          if (last == null)
          {
              last = provider.GetItem(itemName);
          }
          else
          {
              last = last.GetSubMenuItem(itemName);
          }

          if (last == null)
              return null;

          result = last;
      }

      return result;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void UpdateContext()
    {
      _Context.Update();
    }
    /// <summary>
    /// This updates the context of the code fix
    /// </summary>
    public void UpdateCodeFixContext(SourcePoint caretPosition)
    {
        // SourceRange.Empty stands for no selection; both shorter overloads end in the
        // three-argument one with a null TextView.
        UpdateCodeFixContext(caretPosition, SourceRange.Empty);
    }
    /// <summary>
    /// This updates the context of the code fix
    /// </summary>
    public void UpdateCodeFixContext(SourcePoint caretPosition, SourceRange selectionRange)
    {
        UpdateCodeFixContext(null, caretPosition, selectionRange);
    }
    /// <summary>
    /// This updates the context of the code fix
    /// </summary>
    public void UpdateCodeFixContext(TextView textView, SourcePoint caretPosition, SourceRange selectionRange)
    {
      _CodeFixContext.Update(textView, caretPosition, selectionRange);
    }
    // This allows developers to supply their own ISmartTagManager implementation
    public void RegisterManagerProvider(string type, ISmartTagManagerProvider provider)
    {
      _Managers.Register(type, provider);
    }
    public ISmartTagManager CreateManager(string type)
    {
      return _Managers.CreateManager(type);
    }
    public SmartTagContext Context
    {
      get { return _Context; }
    }
    public SmartTagContext CodeFixContext
    {
      get { return _CodeFixContext; }
    }
    public SmartTagProviderBase[] AvailableProviders
    {
      get
      {
        // Each read builds a new array; with no provider available the result is an empty array,
        // not null.
        ArrayList filteredArray = new ArrayList();
        foreach (SmartTagProviderBase provider in Providers)
          if (provider.IsAvailable())
            filteredArray.Add(provider);
        return (SmartTagProviderBase[]) filteredArray.ToArray(typeof(SmartTagProviderBase));
      }
    }
    // Indicates if SmartTag is visible
    public bool IsSmartTagVisible
    {
      get { return Engine != null && Engine.IsSmartTagVisible; }
    }
    public SmartTagProviderBase[] Providers
    {
      get
      {
        // Each call copies the extensions registered under ExtensionName into a new typed array;
        // Array.CopyTo throws InvalidCastException if any of them is not a SmartTagProviderBase.
        PlugInExtension[] extensions = SolriNex.PlugInExtensions[ExtensionName];
        SmartTagProviderBase[] tagProviders = new SmartTagProviderBase[extensions.Length];
        extensions.CopyTo(tagProviders, 0);
        return tagProviders;
      }
    }
    // Indicates if PopupMenu is visible
    public bool IsPopupMenuVisible
    {
      get { return Engine != null && Engine.IsPopupMenuVisible; }
    }
  }
}
