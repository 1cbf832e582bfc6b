/*
 * Wires adornment support into text documents and their views. On start it stores a holder factory
 * for each of eight fixed names and subscribes to option and font-and-color changes; on shutdown
 * it closes the decorator manager, empties the factory lists, drops the engine and unsubscribes.
 * Stored holder and decorator factories are replayed by SetAdornmentsHost(TextDocument) for every
 * new document, while a factory registered later is applied at once to every open text document
 * and, for holders, to that document's views. Each view host receives one view holder built from
 * every document holder. The Decorate methods pass a request to event handlers and return the
 * adornments they collected, and refreshes invalidate every decorator before the shared manager
 * updates.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using DevExpress.SolriNex.Core;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;
using System.Diagnostics.CodeAnalysis;

namespace DevExpress.ZenmeRix.Adornments {
  public class AdornmentServices : Service {
    /// <summary>
    /// Static, so one engine is shared by every instance of this service; while it is null, Factory
    /// and BindingManager return null, Update does nothing and the Decorate methods return empty
    /// sets.
    /// </summary>
    static IAdornmentsEngine _Engine = null;
    const string ExtensionName = "Adornments";
    protected internal override void InitializeService(InitializeCause cause)
    {
      // Each default name goes through RegisterAdornmentHolderCreator, so the factory is both
      // stored for documents created later and applied straight away to any text document already
      // open; the field initializers have already created the lists it uses.
      RegisterDefaultDocumentAdornmentHolders();
      RegisterDefaultAdornmentDecorators();
      EventNexus.OptionsChanged += ehOptionsChanged;
      EventNexus.AfterFontAndColorPrefsChanged += ehAfterFontAndColorPrefsChanged;
    }
    protected internal override void FinalizeService(FinalizeCause cause)
    {
      // The manager is closed before its reference is dropped; once it is null, RefreshAll returns
      // at once.
      if (_DecoratorManager != null)
      {
        _DecoratorManager.Close();
      }
      _DecoratorManager = null;
      // The lists are emptied rather than set to null, so a registration call made after shutdown
      // still finds a list to add to.
      if (_AdornmentHolderHandlers != null)
        _AdornmentHolderHandlers.Clear();
      if (_DocumentAdornmentDecoratorHandlers != null)
        _DocumentAdornmentDecoratorHandlers.Clear();
      _Engine = null;
      EventNexus.OptionsChanged -= ehOptionsChanged;
      EventNexus.AfterFontAndColorPrefsChanged -= ehAfterFontAndColorPrefsChanged;
    }

    /// <summary>
    /// Returns an empty array when the document service or its collection is missing, and otherwise
    /// a new list of only those documents that are text documents, so callers can iterate without
    /// null checks.
    /// </summary>
    private IEnumerable<TextDocument> GetAllTextDocuments() {
      DevExpress.SolriNex.Core.DocumentServices documentServices = DevExpress.SolriNex.Core.SolriNex.Documents;
      if(documentServices == null) 
        return new TextDocument[0];
      
      ReadOnlyDocumentCollection allTextDocuments = documentServices.AllTextDocuments;
      if( allTextDocuments == null) 
        return new TextDocument[0];
      
      List<TextDocument> result = new List<TextDocument>();
      TextDocument textDocument;
      
      foreach (Document document in allTextDocuments) {
        textDocument = document as TextDocument;
        if (textDocument != null)
          result.Add(textDocument);
      } 

      return result;
    }

    private void RegisterDefaultAdornmentDecorators() {
    }
    private void RegisterAdornmentDecorators(TextDocument document, AdornmentDecoratorManager manager, IEnumerable<CreateAdornmentDecoratorHandler> handlers) {
      foreach (CreateAdornmentDecoratorHandler handler in handlers) {
        RegisterAdornmentDecorator(document, manager, handler);
      }
    }
    /// <summary>
    /// Asks the factory for a decorator for the document's host; a null result is ignored, and
    /// otherwise the decorator is given the shared manager before the host registers it. Any
    /// exception from the host lookup, the factory or the registration is logged and swallowed, so
    /// one failing factory does not stop the loop in RegisterAdornmentDecorators or
    /// RegisterAdornmentDecoratorCreator.
    /// </summary>
    private void RegisterAdornmentDecorator(TextDocument document, AdornmentDecoratorManager manager, CreateAdornmentDecoratorHandler handler) {
      if (document == null) return;
      try {
        DocumentAdornmentsHost host = document.GetAdornmentsHost();
        
        AdornmentDecorator decorator = handler(host);
        if (decorator != null) {
          decorator.SetManager(manager);
          host.RegisterDecorator(decorator);
        }
      }
      catch (Exception ex) {
        Log.SendException(ex);
      }
    }
    private List<CreateAdornmentDecoratorHandler> _DocumentAdornmentDecoratorHandlers = new List<CreateAdornmentDecoratorHandler>();
    /// <summary>
    /// One manager is shared by every decorator registered through this service; RefreshAll hands
    /// it the full document list after invalidating the decorators.
    /// </summary>
    private AdornmentDecoratorManager _DecoratorManager = new AdornmentDecoratorManager();
    
    /// <summary>
    /// The eight names are registered in this order, which is the order their factories sit in the
    /// list and so the order every new document receives its holders.
    /// </summary>
    private void RegisterDefaultDocumentAdornmentHolders() {
      RegisterDefaultDocumentAdornmentHolder("CR_EditorBackground");
      RegisterDefaultDocumentAdornmentHolder("CR_Editor");
      RegisterDefaultDocumentAdornmentHolder("CR_EditorForeground");
      RegisterDefaultDocumentAdornmentHolder("CR_Outlining");
      RegisterDefaultDocumentAdornmentHolder("CR_EditorIntraText");
      RegisterDefaultDocumentAdornmentHolder("CR_LeftMargin");
      RegisterDefaultDocumentAdornmentHolder("CR_RightMargin");
      RegisterDefaultDocumentAdornmentHolder("CR_BottomMargin");
    }
    private void RegisterDefaultDocumentAdornmentHolder(string name) {
      CreateDocumentAdornmentHolderHandler handler = CreateDocumentAdornmentHolderHandler(name);
      
      RegisterAdornmentHolderCreator(handler);
    }
    
    private CreateDocumentAdornmentHolderHandler CreateDocumentAdornmentHolderHandler(string name)
    {
      // The name is captured by the lambda and the host argument is not used, so every call of the
      // returned factory makes a fresh holder with that name.
      return (host) => new DocumentAdornmentsHolder(name);
    }
    private void RegisterDocumentAdornmentHolders(TextDocument document, IEnumerable<CreateDocumentAdornmentHolderHandler> handlers) {
      foreach (CreateDocumentAdornmentHolderHandler handler in handlers) {
        RegisterDocumentAdornmentHolder(document, handler);
      }
    }
    /// <summary>
    /// Returns the new holder so RegisterAdornmentHolderCreator can pass it on to the document's
    /// views; returns null when the factory yields null or when anything throws, in which case the
    /// exception is logged.
    /// </summary>
    private DocumentAdornmentsHolder RegisterDocumentAdornmentHolder(TextDocument document, CreateDocumentAdornmentHolderHandler handler) {
      try {
        DocumentAdornmentsHost host = document.GetAdornmentsHost();
        
        DocumentAdornmentsHolder holder = handler(host);
        if (holder != null) {
          host.RegisterHolder(holder);
        }
        return holder;
      }
      catch (Exception ex) {
        Log.SendException(ex);
        return null;
      }
    }
    /// <summary>
    /// Lets a view catch up with every holder its document host already has, each turned into a
    /// view holder by RegisterTextViewHolder; a document without a host gives the view nothing.
    /// </summary>
    private void RegisterTextViewHoldersFromDocument(TextView view, TextDocument document) {
      if (view == null || document == null) return;
      
      DocumentAdornmentsHost host = document.GetAdornmentsHost();
      if (host == null) return;
      
      DocumentAdornmentsHolder[] holders = host.GetHolders();
      foreach (DocumentAdornmentsHolder holder in holders) {
        RegisterTextViewHolder(view, holder);
      }
    }
    private void RegisterTextViewHolder(IEnumerable<TextView> views, DocumentAdornmentsHolder docHolder) {
      foreach (TextView view in views) {
        RegisterTextViewHolder(view, docHolder);
      }
    }
    /// <summary>
    /// Each view gets its own holder created by the document holder; views without a host are
    /// skipped, and exceptions from CreateViewHolder or from registration are logged rather than
    /// thrown.
    /// </summary>
    private void RegisterTextViewHolder(TextView view, DocumentAdornmentsHolder docHolder) {
      if (view == null || docHolder == null) return;
      
      AdornmentsHost host = view.GetAdornmentsHost();
      if (host == null) return;
      
      try {
        IAdornmentsHolder holder = docHolder.CreateViewHolder(view);
        
        if (holder != null) {
          host.RegisterHolder(holder);
        }
      }
      catch (Exception ex) {
        Log.SendException(ex);
      }
    }
    
    internal void SetAdornmentsHost(TextView view) {
      if (view == null) return;
      try
      {
        AdornmentsHost host = view.GetAdornmentsHost();
        // A host is created only when the view has none, so calling this again for the same view
        // keeps the first host.
        if (host == null)
        {
          host = new AdornmentsHost(view);
          view.SetAdornmentsHost(host);
        }
        
        TextDocument document = view.TextDocument;
        if (document == null) return;
        
        // View holders are copied from the document host before that host is told about the view
        // through AddViewAdornments.
        RegisterTextViewHoldersFromDocument(view, document);
        
        DocumentAdornmentsHost docHost = document.GetAdornmentsHost();
        if (docHost == null) return;
        
        docHost.AddViewAdornments(view);
      }
      catch (Exception ex)
      {
        Log.SendException(ex);
      }
    }
    internal void SetAdornmentsHost(TextDocument document) {
      if (document == null) return;
      
      try
      {
        // A new document host is always installed, replacing any earlier one, and then every
        // stored holder factory and decorator factory is replayed against it.
        DocumentAdornmentsHost host = new DocumentAdornmentsHost(document);
        document.SetAdornmentsHost(host);
      
        RegisterDocumentAdornmentHolders(document, _AdornmentHolderHandlers);
      
        RegisterAdornmentDecorators(document, _DecoratorManager, _DocumentAdornmentDecoratorHandlers);

        // Each current view is then set up through the view overload, so it receives view holders
        // made from the holders just registered.
        TextView[] textViews = document.GetTextViews(false);
        
        foreach (TextView textView in textViews)
        {
          SetAdornmentsHost(textView);
        }
      }
      catch (Exception ex)
      {
        Log.SendException(ex);
      }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public AdornmentSet DecorateLanguageElement(TextDocument document, LanguageElement element)
    {
      // Without an engine there is no factory or binding manager, so an empty set is returned and
      // no event is raised; otherwise event handlers fill ea.Adornments, which is returned as they
      // left it.
      if (Factory == null || BindingManager == null) return new AdornmentSet();
      
      DecorateLanguageElementEventArgs ea = new DecorateLanguageElementEventArgs(document, Factory, BindingManager, element);
      EventNexus.OnDecorateLanguageElement(this, ea);
      return ea.Adornments;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public AdornmentSet DecorateCodeIssue(TextDocument document, CodeIssue issue)
    {
      // Same pattern as DecorateLanguageElement, with the code issue carried in the event
      // arguments.
      if (Factory == null || BindingManager == null) return new AdornmentSet();
      
      DecorateCodeIssueEventArgs ea = new DecorateCodeIssueEventArgs(document, Factory, BindingManager, issue);
      EventNexus.OnDecorateCodeIssue(this, ea);
      return ea.Adornments;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public AdornmentSet DecorateEditor(TextDocument document)
    {
      // Same pattern again, with only the document carried in the event arguments.
      if (Factory == null || BindingManager == null) return new AdornmentSet();
      
      DecorateEditorEventArgs ea = new DecorateEditorEventArgs(document, Factory, BindingManager);
      EventNexus.OnDecorateEditor(this, ea);
      return ea.Adornments;
    }
    private List<CreateDocumentAdornmentHolderHandler> _AdornmentHolderHandlers = new List<CreateDocumentAdornmentHolderHandler>();

    public void RegisterAdornmentHolderCreator(CreateDocumentAdornmentHolderHandler handler)
    {
      // The list does not check for duplicates, so registering one factory twice gives every later
      // document two holders from it.
      _AdornmentHolderHandlers.Add(handler);
      
      IEnumerable<TextDocument> textDocuments = GetAllTextDocuments();
      foreach (TextDocument textDocument in textDocuments)
      {
        // Documents where the factory yields null or throws are skipped; for the rest, every
        // current view receives a view holder made from the new document holder.
        DocumentAdornmentsHolder docHolder = RegisterDocumentAdornmentHolder(textDocument, handler);
        if (docHolder == null) continue;
        
        RegisterTextViewHolder(textDocument.GetTextViews(false), docHolder);
      }
    }
    /// <summary>
    /// Works like RegisterAdornmentHolderCreator, but nothing is done per view because decorators
    /// are registered on the document host only.
    /// </summary>
    public void RegisterAdornmentDecoratorCreator(CreateAdornmentDecoratorHandler handler) {
      _DocumentAdornmentDecoratorHandlers.Add(handler);
      
      IEnumerable<TextDocument> textDocuments = GetAllTextDocuments();
      
      foreach (TextDocument textDocument in textDocuments) {
        RegisterAdornmentDecorator(textDocument, _DecoratorManager, handler);
      }
    }
    public void Update(IAdornmentsHolder holder) {
      if (Engine == null) return;
      Engine.Update(holder);
    }
    /// <summary>
    /// Every decorator of every open text document host is invalidated before one Update call on
    /// the manager with the same document list. Documents without a host are skipped, and an
    /// exception is logged and ends the rest of the refresh.
    /// </summary>
    public void RefreshAll() {
      if (_DecoratorManager == null) return;
      
      try
      {
        IEnumerable<TextDocument> textDocuments = GetAllTextDocuments();
        foreach (TextDocument textDocument in textDocuments)
        {
          DocumentAdornmentsHost host = textDocument.GetAdornmentsHost();
          if (host != null)
          {
            IEnumerable<AdornmentDecorator> decorators = host.Decorators;
            foreach (AdornmentDecorator decorator in decorators)
            {
              decorator.Invalidate();
            }
          }
        }
        
        _DecoratorManager.Update(textDocuments);
      }
      catch (Exception ex)
      {
        Log.SendException(ex);
      }
    }
    protected internal override string Name {
      get {
        return ExtensionName;
      }
    }
    /// <summary>
    /// The setter writes the shared static field, so setting it on one instance changes Factory,
    /// BindingManager and Update for all instances.
    /// </summary>
    public IAdornmentsEngine Engine
    {
      get { return _Engine; }
      set { _Engine = value; }
    }
    public AdornmentFactory Factory
    {
      get
      {
        if (Engine == null) return null;
        return Engine.AdornmentFactory;
      }
    }
    public BindingManager BindingManager
    {
      get
      {
        if (Engine == null) return null;
        return Engine.BindingManager;
      }
    }
    void ehOptionsChanged(OptionsChangedEventArgs ea)
    {
      SendOrPostCallback method = delegate { RefreshAll(); };
      
      // When a synchronization context exists, the refresh is posted to it and runs later on that
      // context instead of inside the event; with no context it runs synchronously. The
      // font-and-color handler below always refreshes synchronously.
      SynchronizationContext context = SynchronizationContext.Current;
      if (context != null)
      {
        context.Post(method, null);
      }
      else
      {
        method(null);
      }
    }
    private void ehAfterFontAndColorPrefsChanged(EventArgs ea)
    {
      RefreshAll();
    }
  }
}
