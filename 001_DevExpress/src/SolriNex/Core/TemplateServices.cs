/*
 * Gives the editor one entry point for templates, forwarding nearly all template work to an
 * ITemplateEngine held in a static field. On first use the Engine getter asks the loader to demand
 * the "Templates" service; it never assigns the engine itself, so _Engine is filled only through
 * the setter. When no engine is present, forwarding members return null, false or empty defaults
 * instead of throwing. Alongside this sit helpers that sort text commands, string providers and
 * RegEx aliases, let the user pick one from a dialog or menu, and register syntax-highlighting
 * blocks. The _CheckingAvailability and _AlreadySearched flags are set only for the length of an
 * engine call or search and are cleared in finally blocks.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Windows.Forms;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.Core {
  public sealed class TemplateServices : Service, ITemplateEngine {
    #region ICommandComparer
    /// <summary>
    /// Orders items by their ToString text, ignoring case. Example: "alpha" sorts before "Beta",
    /// because case is ignored. The array and list sorts in this class all use it.
    /// </summary>
    public class CommandComparer : IComparer {
      public int Compare(object x, object y) {
        string strX = x.ToString();
        string strY = y.ToString();
        return String.Compare(strX, strY, true);
      }
    }
    #endregion
    /// <summary>
    /// Holds only what is assigned through ForEachElement; this class never reads it for its own
    /// logic.
    /// </summary>
    private StructuralParser.IElement _ForEachElement;
    /// <summary>
    /// True only while GetTemplateAtCursor or GetExpansion is inside an engine call, and reset in
    /// finally even if the engine throws. The public setter can also change it.
    /// </summary>
    private bool _CheckingAvailability = false;
    /// <summary>
    /// Static, so every TemplateServices instance shares one engine.
    /// </summary>
    private static ITemplateEngine _Engine;
    /// <summary>
    /// Callers test this getter for null and then use _Engine directly, so the demand runs at most
    /// once per call. The result may still be null after the demand.
    /// </summary>
    internal static ITemplateEngine Engine {
      get {
        if(_Engine == null) {
          Common.DemandResult result = SolriNex.LoaderEngine.DemandService("Templates");
          // DemandResult is tested as a bit mask, so any result that carries the Failed flag is
          // logged, even when other flags are set with it.
          if((result & Common.DemandResult.Failed) == Common.DemandResult.Failed)
            Diagnostics.Templates.Log.SendErrorWithStackTrace("Attempt to demand TemplateServices has failed.");
        }
        return _Engine;
      }
      set {
        // Only replacing one non-null engine with another is refused. Assigning null always works
        // and clears the way for a new engine. Example: set A, then set B, throws; set A, null,
        // then B succeeds.
        if ((_Engine != null) && (value != null))
          throw new InvalidOperationException("TemplateServices.Engine is already set.");
        _Engine = value;
      }
    }

    #region Service Members (Not Public)
    internal TemplateServices(): base() {
    }
    protected internal override void 
      InitializeService(InitializeCause cause) {
    }
    protected internal override void 
      FinalizeService(FinalizeCause cause) {
    }
    /// <summary>
    /// This is the same string the Engine getter passes to DemandService.
    /// </summary>
    protected internal override string
      Name {
      get { return "Templates"; }
    }
    #endregion

    /// <summary>
    /// Returns true when the node is a method, property or event, or lies inside one. A null node
    /// gives false.
    /// </summary>
    bool IsMember(StructuralParser.LanguageElement node) {
      return node != null && 
             (node is StructuralParser.Method || node is StructuralParser.Property || 
             node is StructuralParser.Event || node.GetParentMethodOrPropertyOrEvent() != null);
    }

    #region Methods
    /// <summary>
    /// Sorts the provider array in place with CommandComparer before returning it, so dialogs and
    /// menus list providers alphabetically.
    /// </summary>
    public StringProviderBase[] GetStringProviders(string languageID) {
      StringProviderBase[] providers = SolriNex.Strings.ProvidersByLanguage(languageID);
      Array.Sort(providers, new CommandComparer());
      return providers;
    }

    public TextCommand[] GetTextCommands() {
      TextCommand[] commands = SolriNex.TextCommands.GetAll();
      Array.Sort(commands, new CommandComparer());
      return commands;
    }

    /// <summary>
    /// Uses the primary trigger, with isSecondaryTrigger set to false.
    /// </summary>
    public string GetExpansion(TemplateData templateData, string templateName) {
      return GetExpansion(templateData, templateName, false);
    }

    #region Templates, Categories & Persistence
    #region Templates
    /// <summary>
    /// All template and category members follow one pattern: reading Engine may trigger the demand,
    /// then the call is forwarded. With no engine, queries return null and commands do nothing.
    /// </summary>
    public Template AddTemplate(string name, string category) {
      return (Engine != null) ? _Engine.AddTemplate(name, category) : null;
    }

    public Template AddTemplate(string name, string category, string language) {
      return (Engine != null) ? _Engine.AddTemplate(name, category, language) : null;
    }

    public void RemoveTemplate(string name, string category) {
      if (Engine != null) _Engine.RemoveTemplate(name, category);
    }

    public void RemoveTemplate(string name, string category, string language) {
      if (Engine != null) _Engine.RemoveTemplate(name, category, language);
    }

    public void RenameTemplate(string name, string newName, string category) {
      if (Engine != null) _Engine.RenameTemplate(name, newName, category);
    }

    public void RenameTemplate(string name, string newName, string category, string language) {
      if (Engine != null) _Engine.RenameTemplate(name, newName, category, language);
    }

    public Template FindTemplate(string name, string category) {
      return (Engine != null) ? _Engine.FindTemplate(name, category) : null;
    }

    public Template FindTemplate(string name, string category, string language) {
      return (Engine != null) ? _Engine.FindTemplate(name, category, language) : null;
    }
    #endregion

    #region Categories
    public TemplateCategory AddCategory(string name, string parent) {
      return (Engine != null) ? _Engine.AddCategory(name, parent) : null;
    }

    public TemplateCategory AddCategory(string name, string parent, string language) {
      return (Engine != null) ? _Engine.AddCategory(name, parent, language) : null;
    }

    public void RemoveCategory(string name, string parent) {
      if (Engine != null) _Engine.RemoveCategory(name, parent);
    }

    public void RemoveCategory(string name, string parent, string language) {
      if (Engine != null) _Engine.RemoveCategory(name, parent, language);
    }

    public void RenameCategory(string name, string newName, string parent) {
      if (Engine != null) _Engine.RenameCategory(name, newName, parent);
    }

    public void RenameCategory(string name, string newName, string parent, string language) {
      if (Engine != null) _Engine.RenameCategory(name, newName, parent, language);
    }

    public TemplateCategoryCollection GetCategories() {
      return (Engine != null) ? _Engine.GetCategories() : null;
    }

    public TemplateCategoryCollection GetCategories(string language) {
      return (Engine != null) ? _Engine.GetCategories(language) : null;
    }

    public TemplateCategory FindCategory(string name) {
      return (Engine != null) ? _Engine.FindCategory(name) : null;
    }

    public TemplateCategory FindCategory(string name, string language) {
      return (Engine != null) ? _Engine.FindCategory(name, language) : null;
    }
    #endregion    

    #region Persistence
    /// <summary>
    /// Does nothing when no engine can be obtained.
    /// </summary>
    public void Save() {
      if (Engine != null) _Engine.Save();
    }
    #endregion
    #endregion

    /// <summary>
    /// Source updates are bracketed so the finally block always calls EndUpdate. When the engine
    /// throws, the exception is logged and false is returned, and EndUpdate still runs with
    /// text_expanded false.
    /// </summary>
    public bool ExpandAtCursor(bool isSecondaryTrigger) {
      if(Engine == null) return false;
      bool text_expanded = false;
      SolriNex.Source.BeginUpdate();
      try {
        try {
          text_expanded = _Engine.ExpandAtCursor(isSecondaryTrigger);
        } catch( Exception exception ) {
          Diagnostics.Templates.Log.SendException( "Exception thrown in call to ExpandAtCursor.", exception );
          return false;
        }
      } finally {
        SolriNex.Source.EndUpdate(text_expanded);
      }
      return text_expanded;
    }

    public void ExpandTemplate(string name)
    {
      ExpandTemplate(name, false);
    }

    /// <summary>
    /// Engine exceptions are logged and swallowed, so callers never see them and get no signal of
    /// failure.
    /// </summary>
    public void ExpandTemplate(string name, bool isSeconaryTrigger)
    {
      if(Engine == null) return;
      try
      {
        _Engine.ExpandTemplate(name, isSeconaryTrigger);
      } catch(Exception exception)
      {
        Diagnostics.Templates.Log.SendException( "Exception thrown in call to ExpandTemplate.", exception );
      }
    }

    public void FilterTemplates(string language) {
      if (Engine != null) _Engine.FilterTemplates(language);
    }

    public TemplateList Find(string name, bool isSecondaryTrigger) {
      return (Engine != null) ? _Engine.Find(name, isSecondaryTrigger) : null;
    }

    public StringCollection GetPossibleTemplateNames(string text) {
      // Returns an empty collection, not null, when no engine exists, so callers can enumerate the
      // result directly.
      return (Engine != null) ? _Engine.GetPossibleTemplateNames(text) : new StringCollection();
    }

    /// <summary>
    /// Both out parameters are set to null when there is no engine, because C# requires every out
    /// parameter to be assigned.
    /// </summary>
    public void GetTemplateAtCursor(bool isSecondaryTrigger, out Template template, out TemplateData item) {
      if (Engine != null) {
        _CheckingAvailability = true;
        try {
          _Engine.GetTemplateAtCursor(isSecondaryTrigger, out template, out item);
        } finally {
          _CheckingAvailability = false;
        }
      } else {
        item = null;
        template = null;
      }
    }

    /// <summary>
    /// Returns String.Empty without an engine. CheckingAvailability reads true during the engine
    /// call.
    /// </summary>
    public string GetExpansion(TemplateData templateData, string templateName, bool isSecondaryTrigger) {
      if (Engine != null) {
        _CheckingAvailability = true;
        try {
          return _Engine.GetExpansion(templateData, templateName, isSecondaryTrigger);
        } finally {
          _CheckingAvailability = false;
        }
      }
      else return String.Empty;
    }

    public void Reload() {
      if (Engine != null) _Engine.Reload();
    }

    public bool ExpandingOnEmptyLine {
      // Reads _Engine, not Engine, so it never triggers a demand. Without an engine it falls back
      // to whether the caret is on an empty line.
      get { return (_Engine != null) ? _Engine.ExpandingOnEmptyLine : SolriNex.Caret.OnEmptyLine; }
    }

    public bool PossibleTemplateAtCursor {
      get { return (Engine != null) ? _Engine.PossibleTemplateAtCursor : false; }
    }

    public string LeftText {
      // Reads _Engine directly, so no demand is made. It gives an empty string until an engine is
      // set. RightText works the same way.
      get { return (_Engine != null) ? _Engine.LeftText : String.Empty; }
    }

    public TemplateList Primary {
      get { return (Engine != null) ? _Engine.Primary : null; }
    }

    public string RightText {
      get { return (_Engine != null) ? _Engine.RightText : String.Empty; }
    }

    public TemplateList Secondary {
      get { return (Engine != null) ? _Engine.Secondary : null; }
    }

    /// <summary>
    /// Its setter is hidden from IntelliSense, but it still overwrites the flag used during engine
    /// calls.
    /// </summary>
    public bool CheckingAvailability {
      get { return _CheckingAvailability; }
      [EditorBrowsable(EditorBrowsableState.Never)]
      set { _CheckingAvailability = value; }
    }

    public string TemplateStoragePath {
      get { return (Engine != null) ? _Engine.TemplateStoragePath : String.Empty; }
    }

    /// <summary>
    /// Returns false with no engine or no active document. It returns true when re-entered while a
    /// search is in progress. Otherwise it returns true only when the current node is outside every
    /// method, property or event and a template matches the text left of the caret.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool SuppressParsingForTemplateExpansion {
      get {
        if(_Engine == null)
          return false;
        if(_AlreadySearched)
          return true;
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if (document == null)
          return false;
        StructuralParser.LanguageElement current = document.SourceModelCache.CurrentNode;
        try {
          // The flag is set before IsTemplateAtCursor runs, so any nested read of this property
          // during the search returns true at once instead of searching again. It is cleared in
          // finally.
          _AlreadySearched = true;
          return !IsMember(current) && IsTemplateAtCursor();
        }
        finally {
          _AlreadySearched = false;
        }
      }
    }
    /// <summary>
    /// Only stored and returned; nothing in this class reads it.
    /// </summary>
    private bool _SuppressFormatting = false;
    private bool _AlreadySearched;
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool SuppressFormattingForTemplateExpansion {
      get { return _SuppressFormatting; }
      set { _SuppressFormatting = value; }
    }

    /// <summary>
    /// Picks the formatter by runtime type. Any other object, including null, yields an empty
    /// string.
    /// </summary>
    [Obsolete("Use SolriNex.TextComands.Format or SolriNex.StringProvider.Format depending on the type of the object to be passed to this method.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string GetCommandEditorText(object command) {
      TextCommand tmpTextCommand = command as TextCommand;
      if(tmpTextCommand != null) 
        return SolriNex.TextCommands.Format(tmpTextCommand);
      StringProviderBase tmpStringProvider = command as StringProviderBase;
      if(tmpStringProvider != null) 
        return SolriNex.Strings.Format(tmpStringProvider);
      return String.Empty;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Don't use. This is a special format style used exclusively by templates.")]
    public string GetCommandEditorText(string text, string prefix) {
      // Builds begin marker, prefix, text and end marker in that order. Example: prefix "?" and
      // text "X" give the begin marker, then "?X", then the end marker, which is the
      // string-provider form that AddSyntaxExtensionsForCommands colours.
      return SolriNex.Constants.TextCommandBegin + prefix + text + SolriNex.Constants.TextCommandEnd;
    }

    [Obsolete("Don't use. This is a special format style used exclusively by templates.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string GetCommandEditorText(string text) {
      return GetCommandEditorText(text, String.Empty);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete( "Use SolriNex.StrUtil.GetUniqueName" )]
    public string GetUniqueName(string baseName, System.Collections.IList list) {
      return SolriNex.StrUtil.GetUniqueName( baseName, list );
    }
    [Obsolete("Do not use")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void InsertSyntaxBoxText(DevExpress.ZenmeRix.Controls.Compona.Windows.Forms.SyntaxBoxControl aCtl, string aText) {
      // The selection is deleted first, so the caret column read next is where the text goes in.
      aCtl.Selection.Delete();
      int column = aCtl.Caret.Position.Column;
      aCtl.Document.InsertText( aText, column, aCtl.Caret.Position.Line, true);
      // The caret column is set to the old column plus the text's length, so the caret lands
      // just after the inserted text.
      aCtl.Caret.Position = new DevExpress.ZenmeRix.Controls.Compona.SourceCode.TextPoint(aCtl.Caret.Position.Line, column + aText.Length);
    }

    /// <summary>
    /// Kept only as a forwarder to SolriNex.TextExpansions.
    /// </summary>
    [Obsolete("Use SolriNex.TextExpansions.Insert")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public StructuralParser.SourceRange InsertExpansion(string expansion) {
      return SolriNex.TextExpansions.Insert(expansion);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use SolriNex.TextExpansions.Insert")]
    public StructuralParser.SourceRange InsertExpansion(string expansion, bool format) {
      return SolriNex.TextExpansions.Insert(expansion, format);
    }

    [Obsolete("Use SolriNex.TextExpansions.Insert")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public StructuralParser.SourceRange InsertExpansion(TextDocument textDoc,
                                                        StructuralParser.SourcePoint insertionPos,
                                                        string expansion) {
      return SolriNex.TextExpansions.Insert(textDoc, insertionPos, expansion);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use SolriNex.TextExpansions.IsExpanding")]
    public bool Expanding
    {
      get { return SolriNex.TextExpansions.IsExpanding; }
    }
    [Obsolete("Use SolriNex.TextExpansions.IsExpanding")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool IsExpanding
    {
      get { return SolriNex.TextExpansions.IsExpanding; }
    }    
    #endregion

    #region SolriNex.TemplateEngine Helpers

    /// <summary>
    /// Gathers four alias collections: general and system aliases for "", then for the given
    /// language. All are sorted together, so the final order comes from CommandComparer, not from
    /// the order they were added. Duplicates are kept.
    /// </summary>
    public ArrayList GetRegExAliasArray(string aLanguageID) {
      ArrayList list = new ArrayList();

      RegExCollectionToArray(SolriNex.RegEx.GetAliases(""), list);
      RegExCollectionToArray(SolriNex.RegEx.GetSystemAliases(""), list);

      RegExCollectionToArray(SolriNex.RegEx.GetAliases(aLanguageID), list);
      RegExCollectionToArray(SolriNex.RegEx.GetSystemAliases(aLanguageID), list);

      list.Sort(new CommandComparer());
      return list;
    }

    #region Show Dialog To Select From Array
    /// <summary>
    /// Prompts the user to select a TextCommand object from a modal dialog.
    /// </summary>
    /// <returns>
    /// A TextCommand object selected by the user.
    /// </returns>
    public TextCommand SelectTextCommand()
    {
      // The "as" casts return null when the dialog yields nothing or an object of another type.
      // SelectStringProvider and SelectRegExAlias work the same way.
      ArrayList list = new ArrayList(GetTextCommands());
      object selected_item = SolriNex.Dialogs.SelectFromList(list, "Select a TextCommand to insert:", "Select TextCommand");
      return selected_item as TextCommand;
    }

    /// <summary>
    /// Prompts the user to select a StringProviderBase object from a modal dialog.
    /// </summary>
    /// <returns>
    /// A StringProviderBase object selected by the user.
    /// </returns>
    public StringProviderBase SelectStringProvider(string aLanguageID) {
      ArrayList list = new ArrayList(GetStringProviders(aLanguageID));
      object selected_item = SolriNex.Dialogs.SelectFromList(list, "Select a string provider to insert:", "Select String Provider");
      return selected_item as StringProviderBase;
    }

    /// <summary>
    /// Prompts the user to select an Alias object from a modal dialog.
    /// </summary>
    /// <returns>
    /// An Alias object selected by the user.
    /// </returns>
    public Alias SelectRegExAlias(string aLanguageID) {
      ArrayList list = GetRegExAliasArray(aLanguageID);
      object selected_item = SolriNex.Dialogs.SelectFromList(list, "Select a RegEx Alias to insert:", "Select Alias");
      return selected_item as Alias;
    }
    #endregion

    #region Create UI Menu System Elements
    /// <summary>
    /// Replaces a menu item in the collection with a new one at the same index.
    /// </summary>
    /// <param name="aMenu">The Menu object (or derivative) containing the item to change.</param>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ExchangeMenus(Menu.MenuItemCollection aMenu, ref MenuItem aDesignedMenu, MenuItem aNewMenu) {
      // The index is captured before Remove, because removal shifts later items. Add appends the
      // new item, and setting Index moves it back. Example: the item at index 2 of 5 is removed,
      // the new one is appended at 4, then it is moved to 2. The ref parameter then points at the
      // new item.
      int index = aDesignedMenu.Index;
      aMenu.Remove(aDesignedMenu);
      aDesignedMenu = aNewMenu;
      aMenu.Add(aDesignedMenu);
      aDesignedMenu.Index = index;
    }

    /// <summary>
    /// Creates MenuItem that allows user to select from History or prompt for items.
    /// </summary>
    /// <param name="aHistoryEvent">The MenuItem.Click event handler for history items</param>
    /// <param name="aSelectEvent">The MenuItem.Click event handler for select-new items</param>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public MenuItem HistoryMenu(HistoryList aHistory, EventHandler aHistoryEvent, EventHandler aSelectEvent,
                                             string aHistoryText, string aSelectText) {
      MenuItem result;
      // An empty history gives one clickable item that opens the selector. Otherwise a submenu
      // holds one entry per history value, then a separator ("-") and "More choices...". Example:
      // three history entries give five subitems.
      if (aHistory.Count == 0)
        result = new MenuItem(aSelectText, aSelectEvent);
      else {
        result = new MenuItem(aHistoryText);
        for (int i = 0; i < aHistory.Count; i++) {
          MenuItem item = new MenuItem(aHistory[i].Value.ToString(), aHistoryEvent);
          result.MenuItems.Add(item);
        }
        result.MenuItems.Add(new MenuItem("-"));
        result.MenuItems.Add(new MenuItem("More choices...", aSelectEvent));
      }
      return result;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public MenuItem CommandMenu(EventHandler aHistoryEvent, EventHandler aSelectEvent) {
      // The same builder serves text commands, string providers and RegEx aliases; only the
      // history list and captions differ.
      return HistoryMenu(SolriNex.History.TextCommands, aHistoryEvent, aSelectEvent,
                         "Insert TextCommand",
                         "Insert TextCommand...");
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public MenuItem StringProviderMenu(EventHandler aHistoryEvent, EventHandler aSelectEvent) {
      return HistoryMenu(SolriNex.History.StringProviders, aHistoryEvent, aSelectEvent,
                         "Insert StringProvider",
                         "Insert StringProvider...");
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public MenuItem RegExAliasMenu(EventHandler aHistoryEvent, EventHandler aSelectEvent) {
      return HistoryMenu(SolriNex.History.RegExAliases, aHistoryEvent, aSelectEvent,
                         "Insert RegEx Alias",
                         "Insert RegEx Alias...");
    }

    public StructuralParser.IElement ForEachElement {
      get { return _ForEachElement; }
      set { _ForEachElement = value; }
    }

    /// <summary>
    /// Both the menu and the map are cleared first, so the Hashtable ends up holding exactly the
    /// current items. Each key is a newly created MenuItem that maps to its command, which lets a
    /// click handler find the command. New keys keep Hashtable.Add from meeting duplicates.
    /// </summary>
    public void FillCommandMenu(MenuItem aMenu, EventHandler aEvent, Hashtable aItems) {
      object[] items = GetTextCommands();
      aMenu.MenuItems.Clear();
      aItems.Clear();
      for(int i = 0; i < items.Length; i++) {
        object item = items[i];
        MenuItem menuitem = new MenuItem(item.ToString(), aEvent);
        aMenu.MenuItems.Add(menuitem);
        aItems.Add(menuitem, item);
      }
    }

    /// <summary>
    /// Works like FillCommandMenu, but uses the sorted providers for the given language.
    /// </summary>
    public void FillStringProviderMenu(MenuItem aMenu, EventHandler aEvent, Hashtable aItems, string aLanguageID) {
      object[] items = GetStringProviders(aLanguageID);
      aMenu.MenuItems.Clear();
      aItems.Clear();
      for(int i = 0; i < items.Length; i++) {
        object item = items[i];
        MenuItem menuitem = new MenuItem(item.ToString(), aEvent);
        aMenu.MenuItems.Add(menuitem);
        aItems.Add(menuitem, item);
      }
    }
    #endregion

    #region Create UI Syntax Elements
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void AddSyntaxExtensionsForCommands(LanguageSyntaxExtension aSyntax) {
      // The ":" prefix is coloured as an alias and "?" as a string provider; a bare begin marker
      // is coloured as a text command. The two prefixed blocks are registered before the plain
      // one.
      aSyntax.AddBlock(SolriNex.Constants.TextCommandBegin + ":",
                        SolriNex.Constants.TextCommandEnd,
                        SolriNex.Color.SyntaxHighlighting.Alias);
      aSyntax.AddBlock(SolriNex.Constants.TextCommandBegin + "?",
                        SolriNex.Constants.TextCommandEnd,
                        SolriNex.Color.SyntaxHighlighting.StringProvider);
      aSyntax.AddBlock(SolriNex.Constants.TextCommandBegin,
                        SolriNex.Constants.TextCommandEnd,
                        SolriNex.Color.SyntaxHighlighting.TextCommand);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void AddSyntaxExtensionsForRegex(LanguageSyntaxExtension aSyntax) {
      // Text between two percent signs gets the alias colour.
      aSyntax.AddBlock("%",
                        "%",
                        SolriNex.Color.SyntaxHighlighting.Alias);
    }
    #endregion
    #endregion

    #region Private Methods

    /// <summary>
    /// Only the text left of the caret is used to find candidate names. For each name the primary
    /// trigger is tried first, then the secondary, and the first non-empty TemplateList returns
    /// true. Example: with candidates "f" and "fo", a secondary-only match on "f" returns true
    /// before "fo" is checked.
    /// </summary>
    bool IsTemplateAtCursor()
    {
      string leftText, rightText;
      SolriNex.Caret.GetSurroundingText(out leftText, out rightText);
      StringCollection names = GetPossibleTemplateNames(leftText);
      if(names == null || names.Count == 0)
        return false;
      foreach(string name in names)
      {
        TemplateList templates = Find(name, false);
        if(templates != null && templates.Count > 0)
          return true;
        templates = Find(name, true);
        if(templates != null && templates.Count > 0)
          return true;
      }
      return false;
    }

    /// <summary>
    /// Appends the items in index order without checking for duplicates, so the same alias can
    /// appear more than once.
    /// </summary>
    private void RegExCollectionToArray(AliasCollection aCollection, ArrayList aList) {
      for (int i = 0; i < aCollection.Count; i++) {
        aList.Add(aCollection[i]);
      }
    }
    #endregion
  }
}
