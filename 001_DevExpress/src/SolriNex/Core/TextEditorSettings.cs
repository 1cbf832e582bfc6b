/*
 * Exposes Visual Studio text editor options through the VSSettings base, which reads and writes
 * each named property on a category and page pair. TextEditorSettings covers the General page. It
 * also hands out one TextEditorLanguageSettings per language page, created on first request and
 * cached by name. Each property getter casts the value from GetPropertyValue to the property's
 * type, and each setter passes its value to SetPropertyValue under the same name.
 */
namespace DevExpress.SolriNex.Core {
	using System.Collections.Generic;
	using EnvDTE;
    /// <summary>
    /// Both classes use the category "TextEditor". Here the page is the language name given at
    /// construction, so the same property names reach a different page for each language.
    /// </summary>
    public class TextEditorLanguageSettings : VSSettings {
	    private string _Language;
	    /// <summary>
	    /// The name given here becomes both Language and Page. The indexer below passes "HTML" for
	    /// JavaScript and XAML, so those objects report HTML as their language.
	    /// </summary>
	    internal TextEditorLanguageSettings(string language) {
		    _Language = language;
	    }
	    protected override string Category {
		    get { return "TextEditor";	}
	    }
	    protected override string Page {
		    get { return _Language; }
	    }
	    public string Language {
		    get { return _Language; }
	    }
	    public bool AutoListMembers {
		    get { return (bool)GetPropertyValue("AutoListMembers"); }
		    set { SetPropertyValue("AutoListMembers", value); }
	    }
	    public bool AutoListParams {
		    get { return (bool)GetPropertyValue("AutoListParams"); }
		    set { SetPropertyValue("AutoListParams", value); }
	    }
	    public bool EnableLeftClickForURLs {
		    get { return (bool)GetPropertyValue("EnableLeftClickForURLs"); }
		    set { SetPropertyValue("EnableLeftClickForURLs", value); }
	    }
	    public bool HideAdvancedMembers {
		    get { return (bool)GetPropertyValue("HideAdvancedMembers"); }
			set { SetPropertyValue("HideAdvancedMembers", value); }
	    }
	    public short IndentSize {
		    // IndentSize and TabSize are typed as short here, while LanguageSettings exposes its
		    // sizes as int, so the setter hands SetPropertyValue a short.
		    get { return (short)GetPropertyValue("IndentSize"); }
			set { SetPropertyValue("IndentSize", value); }
	    }
	    public vsIndentStyle IndentStyle {
		    // This uses EnvDTE's vsIndentStyle, not the IndentStyle enum that LanguageSettings
		    // uses.
		    get { return (vsIndentStyle)GetPropertyValue("IndentStyle"); }
			set { SetPropertyValue("IndentStyle", value); }
	    }
	    public bool InsertTabs {
		    get { return (bool)GetPropertyValue("InsertTabs"); }
			set { SetPropertyValue("InsertTabs", value); }
	    }
	    public bool ShowLineNumbers {
		    get { return (bool)GetPropertyValue("ShowLineNumbers"); }
			set { SetPropertyValue("ShowLineNumbers", value); }
	    }
	    public bool ShowNavigationBar {
		    get { return (bool)GetPropertyValue("ShowNavigationBar"); }
			set { SetPropertyValue("ShowNavigationBar", value); }
	    }
	    public short TabSize {
		    get { return (short)GetPropertyValue("TabSize"); }
			set { SetPropertyValue("TabSize", value); }
	    }
	    public bool VirtualSpace {
		    get { return (bool)GetPropertyValue("VirtualSpace"); }
			set { SetPropertyValue("VirtualSpace", value); }
	    }
	    public bool WordWrap {
		    get { return (bool)GetPropertyValue("WordWrap"); }
			set { SetPropertyValue("WordWrap", value); }
	    }
    }
    public class TextEditorSettings : VSSettings {
	    /// <summary>
	    /// Caches language objects by the requested name. Languages creates it lazily, and it uses
	    /// the default string comparer, so keys are case-sensitive.
	    /// </summary>
	    private Dictionary<string, TextEditorLanguageSettings> _Languages;
	    /// <summary>
	    /// The constructor does nothing; the language cache is built on first access through
	    /// Languages.
	    /// </summary>
	    internal TextEditorSettings() {
	    }

	    protected override string Category {
		    get { return "TextEditor"; }
	    }
	    protected override string Page {
		    get { return "General"; }
	    }
	    protected Dictionary<string, TextEditorLanguageSettings> Languages {
		    get {
			    if(_Languages == null)
				    _Languages = new Dictionary<string,TextEditorLanguageSettings>();
			    return _Languages;
		    }
	    }
	    public bool AutoDelimiterHighlighting {
		    get { return (bool)GetPropertyValue("AutoDelimiterHighlighting"); }
			set { SetPropertyValue("AutoDelimiterHighlighting", value); }
	    }
	    public bool DragNDropTextEditing {
		    get { return (bool)GetPropertyValue("DragNDropTextEditing"); }
			set { SetPropertyValue("DragNDropTextEditing", value); }
	    }
	    public bool GoToAnchorAfterEscape {
		    get { return (bool)GetPropertyValue("GoToAnchorAfterEscape"); }
			set { SetPropertyValue("GoToAnchorAfterEscape", value); }
	    }
	    public bool HorizontalScrollBar {
		    get { return (bool)GetPropertyValue("HorizontalScrollBar"); }
			set { SetPropertyValue("HorizontalScrollBar", value); }
	    }
	    public bool MarginIndicatorBar {
		    get { return (bool)GetPropertyValue("MarginIndicatorBar"); }
			set { SetPropertyValue("MarginIndicatorBar", value); }
	    }
	    public bool SelectionMargin {
		    get { return (bool)GetPropertyValue("SelectionMargin"); }
			set { SetPropertyValue("SelectionMargin", value); }
	    }
	    public bool UndoCaretActions {
		    get { return (bool)GetPropertyValue("UndoCaretActions"); }
			set { SetPropertyValue("UndoCaretActions", value); }
	    }
	    public bool VerticalScrollBar {
		    get { return (bool)GetPropertyValue("VerticalScrollBar"); }
			set { SetPropertyValue("VerticalScrollBar", value); }
	    }
	    /// <summary>
	    /// Looks up whatever name SolriNex.Language.Active gives through the indexer, so it shares
	    /// the cache with the named properties below.
	    /// </summary>
	    public TextEditorLanguageSettings ActiveLanguage {
		    get { return this[SolriNex.Language.Active]; }
	    }
	    /// <summary>
	    /// Each fixed property passes its page name, such as "C/C++" or "Visual JSharp", through
	    /// the indexer, so repeated reads return the same cached object.
	    /// </summary>
	    public TextEditorLanguageSettings Basic {
		    get { return this["Basic"]; }
	    }
	    public TextEditorLanguageSettings CPlusPlus {
		    get { return this["C/C++"]; }
	    }
	    public TextEditorLanguageSettings CSharp {
		    get { return this["CSharp"]; }
	    }
	    public TextEditorLanguageSettings HTML_XML {
		    get { return this["HTML/XML"]; }
	    }
	    public TextEditorLanguageSettings PlainText {
		    get { return this["PlainText"]; }
	    }
	    public TextEditorLanguageSettings HTML {
		    get { return this["HTML"]; }
	    }
	    public TextEditorLanguageSettings VisualJSharp {
		    get { return this["Visual JSharp"]; }
	    }
	    public TextEditorLanguageSettings this[string language] {
		    get {
			    // On a miss, a new object is added under the requested name and later reads return
			    // it. The comparison is case-sensitive: "JavaScript" and "XAML" get an object for
			    // the HTML page, while "javascript" gets its own page named "javascript". These
			    // are cached under their own keys, separate from the object this["HTML"] returns.
			    // A null name makes ContainsKey throw ArgumentNullException.
			    if(!Languages.ContainsKey(language)) {
				    if((string.Compare(language, "JavaScript", false) == 0) || (string.Compare(language, "XAML", false) == 0))
					    Languages.Add(language, new TextEditorLanguageSettings("HTML"));
				    else
					    Languages.Add(language, new TextEditorLanguageSettings(language));				    
			    }
			    return Languages[language];
		    }
	    }
    }
}
