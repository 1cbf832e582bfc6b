/*
 * Declares the callback signatures, option enums and service contracts that the editor core and
 * its painting, linking, feature and marker services are written against. No member here has a
 * body, so all behavior comes from whoever implements an interface or attaches a handler. Most
 * delegates hand their answer back through a ref or out parameter or a return value, which lets a
 * handler replace a value the caller seeded or leave it as it was. The Flags enums are bit masks
 * meant to be combined with the | operator. The plain enums start at zero, so their first member
 * is the value of any unset field. The interfaces group related operations, such as drawing on a
 * text view, linked identifier lists kept in per-document storage, and markers and bookmarks held
 * by a marker engine.
 */
namespace DevExpress.SolriNex.Core {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Collections.Specialized;
    using System.ComponentModel;
    using System.CodeDom.Compiler;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.Common.Processing;
    using DevExpress.SolriNex.Win32;
    using DevExpress.SolriNex.StructuralParser;
    using DevExpress.SolriNex.TextMarkers;
    using DevExpress.SolriNex.VSCore;
    using DevExpress.ZenmeRix.Platform.Drawing;
    using Microsoft.Win32;
    using Microsoft.VisualStudio.TextManager.Interop;
    using System.Windows.Forms;
    using System.Drawing;
    using EnvDTE;
    using TextPoint = EnvDTE.TextPoint;
    // The parse tree's Expression, and the GDI values the painting members take.
    using Expression = DevExpress.SolriNex.StructuralParser.Expression;
    using Point = System.Drawing.Point;
    using Color = System.Drawing.Color;
    using Size = System.Drawing.Size;

    /// <summary>
    /// Invoking any of these delegates while no handler is attached throws a
    /// NullReferenceException, so callers test for null or use ?.Invoke before raising them.
    /// </summary>
    public delegate void FeatureInvokedEventHandler(FeatureInvokedEventArgs ea);
    public delegate void FileChangedEventHandler(FileChangedEventArgs ea);
    public delegate void FindDoneHandler(vsFindResult result, bool cancelled);
    /// <summary>
    /// header and footer are ref, so each handler in a multicast invocation list sees the text the
    /// previous handler wrote, and the caller reads whatever the last one left; caption is input
    /// only.
    /// </summary>
    public delegate void FormatRegionEventHandler(string caption, ref string header, ref string footer);
    public delegate void FormatUsingDirectiveEventHandler(string namespaceName, ref string usingDirective);
    /// <summary>
    /// When several handlers are attached, a multicast call returns only the last handler's string,
    /// so combining answers means walking GetInvocationList.
    /// </summary>
    public delegate string GetActiveLanguageIDHandler(IElement element, SourcePoint caret);
    public delegate void GetAutoDeclareInfoEventHandler(AutoDeclareInfoEventArgs ea);
    public delegate void GetAvailableShortcutsEventHandler(GetAvailableShortcutsEventArgs ea);
    /// <summary>
    /// type is ref: the caller seeds it, and a handler overwrites it with the result type for first
    /// and second; if an attached handler does nothing, the seeded value comes back unchanged.
    /// </summary>
    public delegate void GetBinaryOperatorTypeEventHandler(PrimitiveType first, PrimitiveType second, ref PrimitiveType type);
    public delegate void GetBlockNecessityInformationEventHandler(ParentingStatement statement, BlockInformationArgs ea);
    /// <summary>
    /// out forces every handler to assign conversionTable before it returns; with more than one
    /// handler, each assignment replaces the previous one and the caller gets the last table.
    /// </summary>
    public delegate void GetBuiltInTypeNarrowingConversionTableEventHandler(out Hashtable conversionTable);
    public delegate void GetBuiltInTypeWideningConversionTableEventHandler(out Hashtable conversionTable);
    /// <summary>
    /// Receives the text on each side of the caret plus the active element and returns a
    /// CaretLocation; as with every value-returning delegate here, only the last attached handler's
    /// result reaches the caller.
    /// </summary>
    public delegate CaretLocation GetCaretLocationEventHandler(string leftText, string rightText, LanguageElement activeElement);
    public delegate void GetCodeBlockStartEventHandler(LanguageElement element, ref SourcePoint start);
    /// <summary>
    /// This hook and the code generator, element builder, parser and project loader hooks pass the
    /// object by ref, so a handler can substitute its own instance or keep the caller's.
    /// </summary>
    public delegate void GetCodeDomProviderEventHandler(ref CodeDomProvider provider);
    public delegate void GetCodeGeneratorEventHandler(ref CodeGen generator);
    public delegate string GetContinueStatementEventHandler();
    /// <summary>
    /// The collection itself is passed by ref, so a handler may add names to the caller's
    /// StringCollection or swap in a different one.
    /// </summary>
    public delegate void GetDefaultAssemblyReferencesEventHandler(ref StringCollection assemblyNames);
    public delegate Expression GetDefaultValueExpressionHandler(PrimitiveExpression primitive);
    public delegate void GetElementBuilderEventHandler(ref ElementBuilder builder);
    public delegate string GetElementFullNameEventHandler(IElement element);
    public delegate void GetExpressionCodeGeneratorEventHandler(ref ExpressionCodeGenBase generator);
    public delegate void GetFeatureAssistanceHandler(object sender, GetFeatureAssistanceEventArgs ea);
    public delegate void GetFullTypeNameEventHandler(string simpleTypeName, ref string fullTypeName);
    /// <summary>
    /// The argument is a byte, so a handler only ever sees values from 0 through 255.
    /// </summary>
    public delegate string GetHexadecimalValuePresentationEventHandler(byte color);
    /// <summary>
    /// A single in/out string: the keyword goes in, and the handler overwrites the same variable
    /// with the identifier form.
    /// </summary>
    public delegate void GetIdentifierFromKeywordEventHandler(ref string keyword);
    public delegate string GetImplementsCodeEventHandler(Interface element, Member member, bool isFirstImplement);
    public delegate void GetLanguageElementCodeGeneratorEventHandler(LanguageElement element, ref LanguageElementCodeGenBase generator);
    public delegate SourceRange GetLanguageElementCollapsibleRangeEventHandler(LanguageElement element);
    /// <summary>
    /// Pairs with the delegate above: this one answers whether an element folds, and the other
    /// returns the range it folds over.
    /// </summary>
    public delegate bool GetLanguageElementIsCollapsibleEventHandler(LanguageElement element);
    public delegate void GetListsEventHandler(GetDynamicListsEventArgs ea);
    public delegate string GetMacroExpansionEventHandler(SourceFile file, TextDocument document, SourceRange range);
    public delegate void GetNamedListsEventHandler(GetNamedDynamicListsEventArgs ea);
    public delegate Expression GetNullCheckExpressionHandler(string valueName);
    /// <summary>
    /// Seeded by ref like the other expression hooks; if the handler leaves it untouched, the
    /// caller gets back exactly what it passed in, null included.
    /// </summary>
    public delegate void GetNullReferenceExpressionEventHandler(ref Expression expr);
    public delegate void GetObjectTypeReferenceExpressionEventHandler(ref TypeReferenceExpression expr);
    /// <summary>
    /// operatorName is the in/out value, while op and count are input only.
    /// </summary>
    public delegate void GetOverloadableOperatorNameEventHandler(OperatorType op, int count, ref string operatorName);
    public delegate void GetParserEventHandler(ref ParserBase parser);

    /// <summary>
    /// Takes no arguments; the caller receives whatever visualizer the last attached handler
    /// returns.
    /// </summary>
    public delegate IProgressVisualizer GetProgressVisualizerHandler();

    public delegate void GetProjectLoaderEventHandler(ref ProjectLoaderBase loader);
    public delegate void GetRangeToSelectEventHandler(object sender, GetRangeToSelectEventArgs ea);
    public delegate string GetSealedKeywordEventHandler();
    public delegate void GetSimpleTypeNameEventHandler(string fullTypeName, ref string simpleTypeName);
    public delegate void GetSmartTagItemColorsEventHandler(object sender, GetSmartTagItemColorsEventArgs ea);
    public delegate void GetSmartTagItemsEventHandler(object sender, GetSmartTagItemsEventArgs ea);
    /// <summary>
    /// Returns an array, so a handler can offer no providers as an empty array; with several
    /// handlers, only the last array reaches the caller.
    /// </summary>
    public delegate SmartTagProviderBase[] GetSmartTagProvidersHandler();
    public delegate void GetStringEventHandler(GetStringEventArgs ea);
    public delegate string GetTokenCategoryEventHandler(Token token);
    /// <summary>
    /// Turns raw text into a TokenCollection in one call, while GetTokenCategoryEventHandler above
    /// maps a single Token to a category string.
    /// </summary>
    public delegate TokenCollection GetTokensEventHandler(string text);
    public delegate void GetTypeParameterInitializerEventHandler(string name, ref Expression initializer);
    public delegate string GetTypeSuffixEventHandler(Expression expression, string type);
    /// <summary>
    /// ranges is not ref, so a handler reports ranges only by changing the list the caller passed
    /// in, and every handler in the invocation list works on that same list.
    /// </summary>
    public delegate void GetVariableRemoveRangesEventHandler(Variable variable, ArrayList ranges);
    /// <summary>
    /// Two outputs at once: name receives the spelling for visibility and supported says whether it
    /// exists; both are ref, so a handler that only sets supported to false leaves name as seeded.
    /// </summary>
    public delegate void GetVisibilityEventHandler(MemberVisibility visibility, ref string name, ref bool supported);
    public delegate void GetXmlCodeGeneratorEventHandler(ref XmlCodeGenBase generator);
    public delegate void HookWindowEventHandler(HookWindowEventArgs ea);

    /// <summary>
    /// Primary is 0 and so is the default of an unset field; without a Flags attribute, Both is its
    /// own value 2, not Primary | Secondary, which would be 1.
    /// </summary>
    public enum ExpansionTriggerOption { Primary, Secondary, Both }
    public enum FeatureProduct { ZenmeRix, SolriNex, Refactor, Unknown, }
    /// <summary>
    /// None is 0, so an uninitialised FeatureState reads as None rather than Enabled or Disabled;
    /// IFeatureService.GetFeatureState returns this type.
    /// </summary>
    public enum FeatureState { None, Enabled, Disabled, Missing }
    /// <summary>
    /// Each option is a single bit, so they combine: MatchCase | WholeWord is 6, and adding RegEx
    /// gives 14; Nothing is 0, which HasFlag reports as set for every value, so test it with
    /// equality.
    /// </summary>
    [Flags()]
    public enum FindTextFlags { Nothing = 0, Backwards = 1, MatchCase = 2, WholeWord = 4, RegEx = 8, }
    /// <summary>
    /// Success is 0, so default(FormatResult) is Success; GetWordResult below is laid out the same
    /// way.
    /// </summary>
    public enum FormatResult { Success, Failure }
    public enum FormatStyle { Default, Format, None }
    public enum GetWordResult { Success, Failure }
    /// <summary>
    /// All is 0 and means no filter bit is set; because every value contains zero, All cannot be
    /// tested with HasFlag and adds nothing when combined.
    /// </summary>
    [Flags()]
    public enum GetCollapsibleRegionFlags {
        All                    = 0x00,
        /// <summary>
        /// Each value is a single bit, so they combine freely: InsideRange | Innermost is 0xC0, and
        /// adding VisibleOnly makes 0x1C0.
        /// </summary>
        IntersectsRange        = 0x04,
        MatchesRange           = 0x08,
        InsideRange            = 0x40,
        Innermost              = 0x80,
        VisibleOnly            = 0x100,
        /// <summary>
        /// PreferStartInRange (0x200) and MustStartInRange (0x400) are separate bits, so nothing in
        /// the type stops both from being set together.
        /// </summary>
        PreferStartInRange     = 0x200,
        MustStartInRange       = 0x400,
        CollapsedRegionsOnly   = 0x800
    }
    /// <summary>
    /// AllDocuments is 0x01 | 0x04 = 0x05, and AllTextDocuments adds OnlyTextDocuments for 0x0D;
    /// neither includes CurrentProjectFiles (0x02), so that bit has to be added explicitly when
    /// wanted.
    /// </summary>
    [Flags()]
    public enum GetDocumentFlags {
        SolutionFiles = 0x01, CurrentProjectFiles = 0x02, MiscellaneousFiles = 0x04, OnlyTextDocuments = 0x08,
        AllDocuments = SolutionFiles | MiscellaneousFiles, AllTextDocuments = SolutionFiles | MiscellaneousFiles | OnlyTextDocuments
    }
    /// <summary>
    /// Backed by a byte, so each value fits in one byte; Unknown is 0 and is what a zeroed field
    /// reads as.
    /// </summary>
    public enum IDEState : byte { Unknown, Up, StartingUp, ShuttingDown }
    public enum IDEMode { Design, Debug }

    /// <summary>
    /// IFeature.Controls holds one of these, and GetControls yields the controls as a WinForms
    /// Control sequence.
    /// </summary>
    public interface IActionControls {
        IEnumerable<Control> GetControls();
    }
    /// <summary>
    /// Every callback receives an ISynchronizeInvoke, so a listener can check InvokeRequired and
    /// use Invoke or BeginInvoke to reach that object's thread; OnReferenceFound carries one
    /// reference, OnStop hands over a whole collection, and OnAbort carries none.
    /// </summary>
    public interface IAsyncFarListener {
        void OnStart(ISynchronizeInvoke sync, IElement declaration);
        void OnReferenceFound(ISynchronizeInvoke sync, IElement reference);
        void OnStop(ISynchronizeInvoke sync, IElementCollection references);
        void OnAbort(ISynchronizeInvoke sync);
    }
    /// <summary>
    /// EditorBrowsable(Never) hides the interface from IntelliSense completion, but it stays public
    /// and usable; it adds a settable TextView to the base preview window contract.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public interface ICodePreviewWindow : ICodePreviewWindowBase {
        TextView TextView { get; set; }
    }
    /// <summary>
    /// Key1 and Key2 are separate shortcuts, and the three KeyDown flags report Shift, Alt and Ctrl
    /// independently, so any mix of modifiers can be true at once.
    /// </summary>
    public interface ICommandKeyBinding {
        IShortcut Key1 { get; }
        IShortcut Key2 { get; }
        string Command { get; }
        string Parameters { get; }
        string Comments { get; }
        string MouseBindingName { get; }
        /// <summary>
        /// The name of this property is confusing. It returns what the shortcut is on keyboard. For mouse shortcuts, see MouseBindingName.
        /// </summary>
        string DisplayShortcut { get; }
        string DisplayCommand { get; }
        string KeyName { get; }
        bool ShiftKeyDown { get; }
        bool AltKeyDown { get; }
        bool CtrlKeyDown { get; }
    }
    public interface ICodeDiffVisualizer {
        /// <summary>
        /// The code is passed as a plain string alongside a range in the given view.
        /// </summary>
        void Show(TextView view, SourceRange range, string oldCode);
    }
    public interface ICollapsibleRegionsProvider {
        /// <summary>
        /// flags is a GetCollapsibleRegionFlags mask applied together with range, for example
        /// InsideRange | VisibleOnly, which is 0x140; the result is an array, so no regions can
        /// come back as an empty one.
        /// </summary>
        CollapsibleRegion[] GetCollapsibleRegions(TextDocument document, TextView textView, GetCollapsibleRegionFlags flags, SourceRange range);
    }
    /// <summary>
    /// GetValue and WarningValue are both ints, so a metric and its threshold compare as whole
    /// numbers; Comparer is the non-generic IComparer and compares values typed as object.
    /// </summary>
    public interface ICodeMetricProvider {
        int GetValue(LanguageElement element);
        bool IsValidMetric(LanguageElement element);
        string Description { get; }
        string DisplayName { get; }
        CalculateOption CalculateOption { get; set; }
        MetricGoal MetricGoal { get; set; }
        IComparer Comparer { get; }
        int WarningValue { get; }
        string Name { get; }
    }
    /// <summary>
    /// Suppression can be checked for a single element or for a scope, and GetSuppressionScope
    /// turns an element into the scope that the second IsSuppressed overload takes.
    /// </summary>
    public interface ICodeSmellEngine {
        void InvalidateUI();
        void InvalidateSolutionUI();
        void RefreshActiveDocumentIssues();
        ITextMarker CreateTextMarker(TextMarkerType type, TextDocument document, SourceRange range);
        bool IsSuppressed(CodeIssueProvider provider, IElement element);
        bool IsSuppressed(CodeIssueProvider provider, ISuppressionScope scope);
        ISuppressionScope GetSuppressionScope(IElement element);
        WideAnalysisProgressInfo GetWideAnalysisProgressInfo();
        bool CodeFixHintIsActive { get; }
        bool ZoomWindowHintIsActive { get; }
        bool IsEnabled { get; }
        bool IsSolutionWide { get; }
    }
    public interface IContextPicker {
        void Add(IContextProvider iContextProvider);
    }
    public interface IContextProvider {
        string DisplayPath { get; }
        string ContextPath { get; }
        string Description { get; set; }
    }
    public interface IContextResolver {
        ContextResult Resolve(string context, string parameters);
    }
    /// <summary>
    /// allowNotInList tells the dialog whether a value outside list may be chosen; the result is
    /// typed object, so callers cast it to the list's item type.
    /// </summary>
    public interface IDialogEngine {
        object SelectFromList(ICollection list, string prompt, string title, bool allowNotInList);
    }
    /// <summary>
    /// PositionAndDisplay returns a nullable Rect, so a caller must allow for no rectangle coming
    /// back; Invalidated is a plain EventHandler event.
    /// </summary>
    public interface IDXSpaceReservationAgent {
        event EventHandler Invalidated;

        void Hide();
        Rect? PositionAndDisplay(Rect reservedRect);
        bool HasFocus { get; }
        bool IsMouseOver { get; }
    }
    public interface IDocumentAnchor {
        int AnchorRowDelta { get; }
        int AnchorColumnDelta { get; }
    }
    public interface IDocumentAnchorable {
        void SetAnchor(IDocumentAnchor anchor);
        void RemoveAnchor();
    }
    /// <summary>
    /// The fallback value is passed in on each GetEnabled call rather than held by the storage, and
    /// SaveEnabled writes a value back.
    /// </summary>
    public interface IEnabledStorage {
        bool GetEnabled(bool defaultValue);
        void SaveEnabled(bool value);
    }
    /// <summary>
    /// Controls is the only settable member, so name, description, options page and product are
    /// read-only through this interface while the controls can be swapped.
    /// </summary>
    public interface IFeature {
        /// <summary>
        /// The Feature's users see.
        /// </summary>
        string Name { get; }
        string Description { get; }
        string OptionsPage { get; }
        FeatureProduct FeatureProduct { get; }
        IActionControls Controls { get; set; }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public interface IFeatureWithScope : IFeature {
        string Scope { get; }
    }
    /// <summary>
    /// Templates, shortcuts and features are added by plain string name, and GetFeatureState,
    /// Disable and Enable take a feature by name as well.
    /// </summary>
    public interface IFeatureService {
        FeatureState GetFeatureState(string featureName);
        bool VSBindingHasMachesFirstKey(ShortcutBase firstKey);
        /// <summary>
        /// Takes both keys of a two-key shortcut, plus the action name, description and options
        /// page as text.
        /// </summary>
        bool CanExecuteShortcut(ShortcutBase firstKey, ShortcutBase secondKey, string actionName, string description, string optionPage);
        bool CanExecuteTemplate(string templateName, string expansionText, string comments, string optionPage);
        bool CanExecuteFeature(IFeature feature);
        void IncreaseQuery(ProviderBase provider);
        void AddTemplate(string name);
        void AddShortcut(string name);
        void AddFeature(string name);
        void RemoveFeature(string name);
        void Disable(string featureName);
        void Enable(string featureName);
        void ShowHintWindow(ActionWindowHint hint);
    }
    /// <summary>
    /// DisplayText and FilterText are separate, so what a list shows can differ from the text that
    /// typed filtering is matched against.
    /// </summary>
    public interface IFilterable {
        string DisplayText { get; }
        string FilterText { get; }
    }
    public interface IFilterableDescription {
        string Description { get; }
    }
    /// <summary>
    /// Inherits IWin32Window, so every implementation exposes a window Handle, and
    /// ISynchronizeInvoke, so work can be marshalled to the view's thread; the drawing, measuring
    /// and invalidating members come in HDC, Graphics and surface-less forms.
    /// </summary>
    public interface IGdiTextView : IWin32Window, ISynchronizeInvoke {
        #region DrawString
        /// <summary>
        /// DrawsString in the graphic context of the code view
        /// </summary>
        /// <param name="hdc">device context</param>
        /// <param name="text">text to draw</param>
        /// <param name="point">Location of string</param>
        int DrawString(HDC hdc, string text, Point point);

        /// <summary>
        /// Draws the text with the color and font given
        /// </summary>
        bool DrawString(HDC hdc, string text, Point point, IntPtr hfont, Color color);

        /// <summary>
        /// Draws the text with the color and font handle given
        /// </summary>
        /// <param name="graphics">Graphics in which to draw the text</param>
        void DrawString(Graphics graphics, string text, Point point, IntPtr hfont, Color color);

        /// <summary>
        /// Draws the text with the color and font (gdi+ font) given
        /// </summary>
        void DrawString(Graphics graphics, string text, Point point, Font font, Color color);

        /// <summary>
        /// Draw text at a certain location, with a GDI+ font
        /// </summary>
        void DrawString(string text, Point point, Font font, Color color);

        /// <summary>
        /// Draw string onto text view at point with specified font handle and color
        /// </summary>
        void DrawString(string text, Point point, IntPtr hfont, Color color);
        #endregion DrawString

        /// <summary>
        /// Gets the image of a Rectangle in the text view
        /// </summary>
        /// <param name="rect">Area on text view that the image is needed from</param>
        Bitmap GetImage(Rectangle rect);

        /// <summary>
        /// Gets the offset from the left of the control.
        /// </summary>
        int GetLeftMarginOffset();
        /// <summary>
        /// TextPoint here is the EnvDTE type through the alias at the top, and the result is a
        /// System.Drawing Point.
        /// </summary>
        Point GetScreenPoint(TextPoint point);
        /// <summary>
        /// Get the Rectangle structure that represents the element given in parameter. This structure is used to paint graphic using the DrawString methods.
        /// </summary>
        /// <returns>Rectangle</returns>
        Rectangle GetRectangleFromLanguageElement(LanguageElement element);
        /// <summary>
        /// Single-line form: one line number and two offsets on that line, unlike the
        /// GetRectangleFromRange overloads below, which take a SourceRange or a separate start and
        /// end line.
        /// </summary>
        Rectangle GetRectangleFromRangeOnLine(int lineNumber, int startOffset, int endOffset);

        /// <summary>
        /// Get the Rectangle structure that represents the range given in parameter. This structure is used to paint graphic using the DrawString methods.
        /// </summary>
        /// <param name="range">Range</param>
        /// <returns>Rectangle</returns>
        Rectangle GetRectangleFromRange(SourceRange range);

        /// <summary>
        /// Get the Rectangle structure that covers the range given in parameter. This structure is used to paint graphic using the DrawString methods.
        /// </summary>
        Rectangle GetRectangleFromRange(int startLineNumber, int startOffset, int endLineNumber, int endOffset);
        /// <summary>
        /// The measuring overloads mirror the drawing ones: an HDC with an optional HFONT handle or
        /// GDI+ Font, a Graphics with an optional bold flag, or no surface at all.
        /// </summary>
        Size GetTextExtent(HDC hdc, string text);
        Size GetTextExtent(HDC hdc, string text, IntPtr hfont);
        Size GetTextExtent(HDC hdc, string text, Font font);
        Size GetTextExtent(Graphics graphics, string text);
        Size GetTextExtent(Graphics graphics, string text, bool bold);
        Size GetTextExtent(string text);
        Size GetTextExtent(string text, bool bold);
        /// <summary>
        /// Returns bool with the rectangle as an out parameter; the language guarantees rectangle
        /// is assigned, but only the bool says whether it describes the text.
        /// </summary>
        bool GetTextRectangle(string text, int lineNumber, int offset, out Rectangle rectangle);
        bool GetTextRectangle(string text, int lineNumber, int offset, bool bold, out Rectangle rectangle);
        /// <summary>
        /// Invalidate takes a Rectangle or Region, a SourceRange or element, or a position plus
        /// width and height; the last overload gives the position as line and offset integers
        /// instead of a TextPoint.
        /// </summary>
        void Invalidate(Rectangle rect);
        void Invalidate(Region rgn);
        void Invalidate(SourceRange range);
        void Invalidate(LanguageElement element);
        void Invalidate(TextPoint textPoint, int width, int height);
        void Invalidate(int lineNumber, int offset, int width, int height);

        /// <summary>
        /// Writes over the text in the text view with the given color
        /// </summary>
        /// <param name="graphics">Graphics context in which to draw the text</param>
        /// <param name="text">Text to draw</param>
        /// <param name="lineNumber">The line number that the text will be displayed on</param>
        /// <param name="offset">The offset of the text</param>
        /// <param name="textColor">The color that the text will be drawn in</param>
        void OverlayText(Graphics graphics, string text, int lineNumber, int offset, Color textColor);

        /// <summary>
        /// Writes over the text in the text view with the given color
        /// </summary>
        /// <param name="text">Text to draw</param>
        /// <param name="lineNumber">The line number that the text will be displayed on</param>
        /// <param name="offset">The offset of the text</param>
        /// <param name="textColor">The color that the text will be drawn in</param>
        void OverlayText(string text, int lineNumber, int offset, Color textColor);

        /// <summary>
        /// Writes over the text in the text view with the given color
        /// </summary>
        /// <param name="text">Text to draw</param>
        /// <param name="lineNumber">The line number that the text will be displayed on</param>
        /// <param name="offset">The offset of the text</param>
        /// <param name="textColor">The color that the text will be drawn in</param>
        /// <param name="bold">Text will be bold if set to true</param>
        void OverlayText(string text, int lineNumber, int offset, Color textColor, bool bold);

        /// <summary>
        /// Writes over the text in the text view with the given color
        /// </summary>
        /// <param name="graphics">Graphics context in which to draw the text</param>
        /// <param name="text">Text to draw</param>
        /// <param name="lineNumber">The line number that the text will be displayed on</param>
        /// <param name="offset">The offset of the text</param>
        /// <param name="textColor">The color that the text will be drawn in</param>
        /// <param name="bold">Text will be bold if set to true</param>
        void OverlayText(Graphics graphics, string text, int lineNumber, int offset, Color textColor, bool bold);
        void Repaint();
        void Repaint(Rectangle rect);
        void Repaint(SourceRange range);
        void Repaint(LanguageElement element);
        void Repaint(TextPoint textPoint, int width, int height);
        /// <summary>
        /// One overload places the menu at client coordinates, the other at a Tile, so a
        /// tile-driven menu needs no position worked out by the caller.
        /// </summary>
        void ShowMenu(ContextMenu menu, int clientX, int clientY);
        void ShowMenu(ContextMenu menu, Tile tile);

        #region HighlightCode
        /// <summary>
        /// Every HighlightCode overload takes the same three colours in the same order: edge line,
        /// fill, then whitespace border.
        /// </summary>
        void HighlightCode(int startLine, int startOffset, int endLine, int endOffset, Color codeEdgeLineColor, Color fillColor, Color whiteSpaceBorderColor);
        void HighlightCode(LanguageElement element, Color codeEdgeLineColor, Color fillColor, Color whiteSpaceBorderColor);
        void HighlightCode(SourceRange range, Color codeEdgeLineColor, Color fillColor, Color whiteSpaceBorderColor);
        /// <summary>
        /// This overload gives the first and last lines separately: startLine with firstStartOffset
        /// and firstEndOffset, then endLine with endLineStartOffset and endLineEndOffset.
        /// </summary>
        void HighlightCode(int startLine, int firstStartOffset, int firstEndOffset, int endLine, int endLineStartOffset, int endLineEndOffset, Color codeEdgeLineColor, Color fillColor, Color whiteSpaceBorderColor);
        #endregion
        void SetFullClipRegion();
        void AddTile(Tile tile);
        Tile GetTileAt(int x, int y);
        /// <summary>
        /// Declared as an enable and disable pair, with no property reporting which one is in
        /// effect.
        /// </summary>
        void EnableSubClass();
        void DisableSubClass();
        Tile ActiveTile { get; }
        Graphics Graphics { get; }
        Rectangle GutterRect { get; }
        TileCollection TileCollection { get; }
        /// <summary>
        /// These one-argument overloads differ from ISynchronizeInvoke's BeginInvoke(Delegate,
        /// object[]) and Invoke(Delegate, object[]), so an implementation carries both forms, and
        /// these take no argument array.
        /// </summary>
        IAsyncResult BeginInvoke(Delegate method);
        object Invoke(Delegate method);
    }
    public interface IHasImage {
        TransparentBitmap Image { get; set; }
    }
    public interface IHintingEngine {
        HintSettings Settings { get; }
    }
    public interface IIncrementalParserEngine {
        void ParseDocument(TextDocument document);
    }
    public interface IIntellassistEngine {
        void Cancel();
        bool Active { get; }
        void Suspend();
        void Resume();
        bool Suspended { get; }
    }
    public interface IIntellisenseEngine {
        bool HasSelectedCompletionSet(TextView textView);
        /// <summary>
        /// Ties an IDXSpaceReservationAgent to one TextView.
        /// </summary>
        void RegisterSpaceRaservationAgent(TextView view, IDXSpaceReservationAgent agent);
        bool IsIntellisenseActive { get; }
        bool IsTipWindowActive { get; }
        Rect ActiveTipWindowRect { get; }
        bool SmartTagSessionActive { get; }
        void CommitCompletionSession();
    }
    public interface ILinkClient {
        /// <summary>
        /// IsValidInsert judges one character at one position of the text, while
        /// GetFirstInvaldCharIndex checks a whole string and returns an int index.
        /// </summary>
        bool IsValidInsert(char ch, string text, int position);
        int GetFirstInvaldCharIndex(string text);
    }
    /// <summary>
    /// ILinkedIdentifierInfo already extends IDisposable, so listing it again here changes nothing,
    /// and a single Dispose covers both.
    /// </summary>
    public interface ILinkedIdentifier : ILinkedIdentifierInfo, IDisposable {
        void Invalidate();
        ILinkedIdentifierList List { get; }
        TextDocument TextDocument { get; }
        bool IsNavField { get; }
        LinkedIdentifierAffix Affix { get; set; }   
    }
    public interface ILinkedIdentifierEngine {
        ILinkedIdentifier[] Find(TextDocument textDoc, SourceRange range, LinkedIdentifierFindOptions options);
        ILinkedIdentifier[] Find(TextDocument textDoc, SourceRange range);
        ILinkedIdentifierStorage GetStorage(TextDocument textDoc);
        void Invalidate(TextDocument textDoc);
        /// <summary>
        /// LockDelete and UnlockDelete form a pair, reported by DeleteLocked, just as the hidden
        /// Begin and End pairs below are reported by RollingBackLidChanges and Changing.
        /// </summary>
        void LockDelete();
        void UnlockDelete();

        [EditorBrowsable(EditorBrowsableState.Never)]
        void BeginLidChangeRollback();
        [EditorBrowsable(EditorBrowsableState.Never)]
        void EndLidChangeRollback();
        [EditorBrowsable(EditorBrowsableState.Never)]
        bool BeginChanges();
        [EditorBrowsable(EditorBrowsableState.Never)]
        bool EndChanges();
        [EditorBrowsable(EditorBrowsableState.Never)]
        void SetOriginalText(string text);
        bool Active { get; }
        ILinkedIdentifierStorage ActiveStorage { get; }
        bool DeleteLocked { get; }
        [EditorBrowsable(EditorBrowsableState.Never)]
        bool RollingBackLidChanges { get; }
        [EditorBrowsable(EditorBrowsableState.Never)]
        bool Changing { get; }
        [EditorBrowsable(EditorBrowsableState.Never)]
        bool IntellisenseWasPropogated { get; set; }
        [EditorBrowsable(EditorBrowsableState.Never)]
        void CancelSelectionRestoring();
        void BreakAllLinksInRange(TextDocument document, SourceRange range);
        /// <summary>
        /// ranges is params, so a caller can list ranges inline or pass an array, and a call with
        /// none passes an empty array.
        /// </summary>
        void ConsolidateLinks(TextDocument document, params SourceRange[] ranges);
    }
    public interface ILinkedIdentifierInfo : IDisposable {
        SourceFile File { get; }
        SourceRange Range { get; }
        string Text { get; set; }
        bool CanPropagate { get; }
        string PropagationGroup { get; }
    }
    /// <summary>
    /// Extends the non-generic IEnumerable, so foreach yields items typed as object.
    /// </summary>
    public interface ILinkedIdentifierList : IEnumerable {
        ILinkedIdentifier Add(SourceRange range);
        /// <summary>
        /// The format strings and the undoable flag come in separate overloads; no Add takes both.
        /// </summary>
        ILinkedIdentifier Add(SourceRange range, string formatIn, string formatOut);
        ILinkedIdentifier Add(SourceRange range, bool undoable);
        void Clear();
        ILinkedIdentifier[] GetLinksAtPoint(SourcePoint point);
        ILinkedIdentifier[] Find(SourceRange range, LinkedIdentifierFindOptions options);
        ILinkedIdentifier[] Find(SourceRange range);
        void Invalidate();
        void Remove(ILinkedIdentifier value);
        bool AllowsOne { get; }
        int Count { get; }
        LidHint Hint { get; set; }
        string ID { get; set; }

        [EditorBrowsable(EditorBrowsableState.Never)]
        IMultiDocumentLinkedIdentifierContainter MultiDocumentContainer { get; }
        LinkedIdentifierListOptions Options { get; set;}
        ILinkedIdentifierStorage Storage { get; }
        TextDocument TextDocument { get; }
    }
    /// <summary>
    /// Obsolete with a message and no error flag marks each use with a warning only and names the
    /// correctly spelled replacement.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use DevExpress.SolriNex.Core.ILinkedIdentifierPropagation")]
    public interface ILinkedIdentifierPropogation {
        /// <summary>
        /// ranges and text are two arrays passed together for one document.
        /// </summary>
        void Apply(TextDocument document, SourceRange[] ranges, string[] text);
    }
    /// <summary>
    /// Lists are reachable by position through the int indexer or by ID through the string one, and
    /// the NewList overloads let id, options or both be left out.
    /// </summary>
    public interface ILinkedIdentifierStorage : IEnumerable {
        ILinkedIdentifier[] Find(SourceRange range, LinkedIdentifierFindOptions options);
        ILinkedIdentifier[] Find(SourceRange range);
        void Invalidate();
        ILinkedIdentifierList NewList(string id, LinkedIdentifierListOptions options);
        ILinkedIdentifierList NewList(string id);
        ILinkedIdentifierList NewList(LinkedIdentifierListOptions options);
        ILinkedIdentifierList NewList();
        TextDocument TextDocument { get; }
        ILinkedIdentifierList this[int index] { get; }
        ILinkedIdentifierList this[string id] { get; }
    }
    public interface ILoaderEngine : ILoaderService {
        void StartUp();
        void UnloadAll();
        void LoadCore();
        void UnloadCore();
        /// <summary>
        /// global:: makes Extensibility resolve from the root namespace, so a nested namespace of
        /// the same name cannot capture it.
        /// </summary>
        void UnloadCore(global::Extensibility.ext_DisconnectMode disconnectedMode);
        void RegisterAction(Action action);
        void RegisterEvent(string name);
        void RegisterEvent(string eventName, string eventGroup);
        void RegisterTextCommand(TextCommand command);
        void RegisterPlugInExtension(PlugInExtension extension);
        void RegisterOptionsPage(OptionsPageType pageType);
        void RegisterViewPane(ViewPaneType pageType);
        void RegisterToolWindow(ToolWindow window);
        /// <summary>
        /// Services and events are demanded by string name and answer with a DemandResult.
        /// </summary>
        DemandResult DemandService(string name);
        DemandResult DemandEvent(string name);
        void TriggerIdle();
        bool Profiling { get; }
        /// <summary>
        /// Eight assembly collections are exposed as separate properties, and GetPlugInsCollections
        /// returns collections as one array.
        /// </summary>
        IPlugInAssemblyCollection EvaluationAssemblies { get; }
        IPlugInAssemblyCollection ExpiredAssemblies { get; }
        IPlugInAssemblyCollection FutureAssemblies { get; }
        IPlugInAssemblyCollection ProductModuleAssemblies { get; }
        IPlugInAssemblyCollection SystemPlugIns { get; }
        IPlugInAssemblyCollection PlugIns { get; }
        IPlugInAssemblyCollection CommunityPlugIns { get; }
        IPlugInAssemblyCollection CommunitySystemAssemblies { get; }
        IPlugInAssemblyCollection[] GetPlugInsCollections();
        void ForcedAssemblyLoad(IPlugInAssembly lPlugInAssembly);
        void RefreshPluginAssemblyCollections();
    }
    /// <summary>
    /// Position is split into Line, Column, Offset and VirtualSpaces, all ints; of the timing
    /// members, SecondsRemaining is the only one with a setter.
    /// </summary>
    public interface IMarker {
        void Invalidate();
        void Invalidate(TextDocument document);
        TextView RestorePosition();
        int Column { get; }
        string FileName { get; }
        bool Hidden { get; set; }
        int LifeRemaining { get; }
        int Line { get; }
        int Offset { get; }
        int SecondsRemaining { get; set; }
        MarkerStyle Style { get; }
        bool Temporal { get; }
        TextDocument TextDocument { get; }
        int VirtualSpaces { get; }
    }
    /// <summary>
    /// Extends ICollection, so Count, CopyTo, SyncRoot and IsSynchronized come with it, alongside
    /// the int indexer and Top.
    /// </summary>
    public interface IMarkerEngine : ICollection {
        IMarker Collect();
        /// <summary>
        /// lifeSpan, hidden and undoable are fixed when the marker is dropped; DropSelection below
        /// takes the same arguments plus an anchor line and column.
        /// </summary>
        IMarker Drop(TextDocument document, int line, int column, MarkerStyle style, int lifeSpan, bool hidden, bool undoable);
        ISelectionMarker DropSelection(TextDocument document, int line, int column, int anchorLine, int anchorColumn, MarkerStyle style, int lifeSpan, bool hidden, bool undoable);
        void Remove(IMarker marker);
        IMarker Swap();
        void AddBookmark(TextDocument document, int line, int column);
        /// <summary>
        /// Toggle, goto and remove find a bookmark by its string indexName, while AddBookmark and
        /// the next and previous moves take no name.
        /// </summary>
        void ToggleBookmark(string indexName, TextDocument document, int line, int column);
        void GotoBookmark(string indexName);
        void GotoNextBookmark();
        void GotoPreviousBookmark();
        void RemoveBookmark(string indexName);
        IMarker Top { get; }
        IMarker this[int index] { get; }
    }
    /// <summary>
    /// The Add overloads grow one argument at a time: LinkType with Propagation, then
    /// propagationGroup, then undoable; AddRange matches only the first two forms.
    /// </summary>
    public interface IMultiDocumentLinkedIdentifierContainter {
        void Add(FileSourceRange range);
        void Add(FileSourceRange range, LinkType type, Propagation propagation);
        void Add(FileSourceRange range, LinkType type, Propagation propagation, string propagationGroup);
        void Add(FileSourceRange range, LinkType type, Propagation propagation, string propagationGroup, bool undoable);
        void AddNavField(FileSourceRange range, LinkType type);
        void AddRange(FileSourceRangeCollection collection);
        void AddRange(FileSourceRangeCollection collection, LinkType type, Propagation propagation);
        void AddNavFields(FileSourceRangeCollection collection, LinkType type);
        ILinkedIdentifierList GetPreviousList(ILinkedIdentifierList list);
        ILinkedIdentifierList GetNextList(ILinkedIdentifierList list);
        /// <summary>
        /// Looks links up by a propagationGroup string and returns them as ILinkedIdentifierInfo,
        /// the narrower view without the List and TextDocument members.
        /// </summary>
        ILinkedIdentifierInfo[] GetLinksInGroup(string propagationGroup);
        void BreakAllLinks();
        /// <summary>
        /// BreakLink takes both the link and an int index, while BreakAllLinks takes no arguments.
        /// </summary>
        void BreakLink(ILinkedIdentifier link, int linkIndex);

        /// <summary>
        /// ContainterCommit uses its own handler type,
        /// MultiDocumentLidContainerCommittedEventHandler, rather than EventHandler.
        /// </summary>
        event MultiDocumentLidContainerCommittedEventHandler ContainterCommit;
    }
}
