/*
 * Declares the delegate types used for the core namespace's events and callbacks: editor text and
 * view changes, project and solution changes, windows, keys, undo and redo, smart tags, tiles,
 * tests and linked identifiers. Most take a single event-args object with no sender, while a few
 * follow the (object sender, args) pattern. Several take EnvDTE automation objects such as
 * windows, projects and project items directly. Delegates that return a value or take a ref
 * parameter let handlers send a result back to the caller. TextPoint is aliased to the EnvDTE type
 * for LineChangedHandler's endpoints.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.EventsArgs;
using DevExpress.SolriNex.StructuralParser;
using EnvDTE;
using TextPoint = EnvDTE.TextPoint;

namespace DevExpress.SolriNex.Core
{
	#region LanguageSupportedEventHandler
	public delegate void LanguageSupportedEventHandler(LanguageSupportedEventArgs ea);
	#endregion

	#region VisualStudioSupportedEventHandler
	public delegate void VisualStudioSupportedEventHandler(VisualStudioSupportedEventArgs ea);
	#endregion

	#region OptionsChangedEventHandler
	public delegate void OptionsChangedEventHandler(OptionsChangedEventArgs ea);
	#endregion

	#region LanguageOptionsChangedEventHandler
	public delegate void LanguageOptionsChangedEventHandler(LanguageOptionsChangedEventArgs ea);
	#endregion

	#region QueryStatusEventHandler
	public delegate void QueryStatusEventHandler(QueryStatusEventArgs ea);
	#endregion

	#region QueryCloseHandler
	/// <summary>
	/// The flag is passed by reference, so a handler that sets it changes the caller's variable;
	/// with several subscribers, each one sees the value left by the handler invoked before it.
	/// </summary>
	public delegate void QueryCloseHandler(ref bool cancel);
	#endregion

	#region LanguageElementActivatedEventHandler
	public delegate void LanguageElementActivatedEventHandler(LanguageElementActivatedEventArgs ea);
	#endregion

	#region TextDocumentEventHandler
	public delegate void TextDocumentEventHandler(TextDocumentEventArgs ea);
	#endregion

	#region TextViewEventHandler
	public delegate void TextViewHandler(TextViewEventArgs ea);
	#endregion

	#region RegionsCollapsedEventHandler
	public delegate void RegionsCollapsedEventHandler(RegionsCollapsedEventArgs ea);
	#endregion

	#region RegionsExpandedEventHandler
	public delegate void RegionsExpandedEventHandler(RegionsExpandedEventArgs ea);
	#endregion

	#region ProjectElementEventHandler
	public delegate void ProjectElementEventHandler(ProjectElementEventHandlerArgs ea);
	#endregion

	#region ProjectItemParsedEventHandler
	/// <summary>
	/// Hidden from editor browsing but otherwise the same shape as ProjectItemLoadedEventHandler
	/// below, since both carry CacheElementUpdateEventArgs.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public delegate void ProjectItemParsedEventHandler(CacheElementUpdateEventArgs ea);
	#endregion

	#region ProjectItemLoadedEventHandler
	public delegate void ProjectItemLoadedEventHandler(CacheElementUpdateEventArgs ea);
	#endregion

	#region ReferenceEventHandler
	public delegate void ReferenceEventHandler(ReferenceEventArgs ea);
	#endregion

	#region ProjectEventHandler
	public delegate void ProjectEventHandler(ProjectEventArgs ea);
	#endregion

	#region ImportEventHandler
	public delegate void ImportEventHandler(ImportEventArgs ea);
	#endregion

	#region ProjectParsedEventHandler
	public delegate void ProjectParsedEventHandler(ProjectParsedEventArgs ea);
	#endregion

	#region WindowEventHandler
	public delegate void WindowEventHandler(WindowEventArgs ea);
	#endregion

	#region ShowHelpEventHandler
	public delegate void ShowHelpEventHandler(ShowHelpEventArgs ea);
	#endregion

	#region RefactoringActivationEventHandler
	public delegate void RefactoringActivationEventHandler(RefactoringActivationEventArgs ea);
	#endregion

	#region SetNewOptionPageEventHandler
	public delegate void SetNewOptionPageEventHandler(SetNewOptionPageEventArgs ea);
	#endregion

	#region NeedChangeLanguageHandler
	/// <summary>
	/// Returns a decision for the element at the caret; when several handlers are attached,
	/// invoking the delegate yields only the last handler's result.
	/// </summary>
	public delegate bool NeedChangeLanguageHandler(LanguageElement element, SourcePoint caret);
	#endregion

	#region OfficeButtonEventHandler
	/// <summary>
	/// Marked obsolete without the error flag, so existing subscribers still build while new code
	/// is pointed at the Menus namespace.
	/// </summary>
	[Obsolete("Use DevExpress.SolriNex.Menus")]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public delegate void OfficeButtonClickHandler(OfficeButtonEventArgs ea);
	#endregion

	#region VsTextEditPaneHandler
	/// <summary>
	/// Receives the pane's raw Win32 window handle rather than a wrapper object.
	/// </summary>
	public delegate void VsTextEditPaneHandler(DevExpress.SolriNex.Win32.HWND handle);
	#endregion

	#region SelectionChangedEventHandler
	public delegate void SelectionChangedEventHandler(SelectionChangedEventArgs ea);
	#endregion

	#region MarkerEventHandler
	public delegate void MarkerEventHandler(MarkerEventArgs ea);
	#endregion

	#region SearchEventHandler
	/// <summary>
	/// Unlike most delegates here, the search and search-preview delegates pass a sender ahead of
	/// the args.
	/// </summary>
	public delegate void SearchReferencesEventHandler(object sender, SearchEventArgs ea);
	#endregion

	#region SearchPreviewEventHandler
	public delegate void SearchPreviewReferencesEventHandler(object sender, SearchForPreviewEventArgs ea);
	#endregion

	#region NodeIterationEventHandler
	public delegate void NodeIterationEventHandler(NodeIterationEventArgs ea);
	#endregion

	#region PopupMemberMenuEventHandler
	public delegate void PopupMemberMenuEventHandler(PopupMemberMenuEventArgs ea);
	#endregion //PopupMemberMenuEventHandler

	#region PositionMenuButtonEventHandler
	public delegate void PositionMenuButtonEventHandler(PositionMenuButtonEventArgs ea);
	#endregion //PositionMenuButtonEventHandler

	#region SolutionBuildStartingEventHandler
	public delegate void SolutionBuildStartingEventHandler(SolutionBuildStartingEventArgs ea);
	#endregion

	#region SolutionBuildDoneEventHandler
	public delegate void SolutionBuildDoneEventHandler(SolutionBuildDoneEventArgs ea);
	#endregion

	#region ModifierKeyStateChangedEventHandler
	public delegate void ModifierKeyStateChangedEventHandler(ModifierKeyStateChangedEventArgs ea);
	#endregion

	#region LockKeyStateChangedEventHandler
	public delegate void LockKeyStateChangedEventHandler(LockKeyStateChangedEventArgs ea);
	#endregion

	#region KeyDownEventHandler
	 /// <summary>
	 /// Key down, key pressed and key up each have their own args type, so a handler written for
	 /// one cannot be attached to another.
	 /// </summary>
	 public delegate void KeyDownEventHandler(KeyDownEventArgs ea);
	#endregion

	#region KeyPressedEventHandler
	 public delegate void KeyPressedEventHandler(KeyPressedEventArgs ea);
	#endregion

	#region KeyUpEventHandler
	 public delegate void KeyUpEventHandler(KeyUpEventArgs ea);
	#endregion

	#region UndoExecutingEventHandler
	/// <summary>
	/// Undo and redo each have an Executing and an Executed delegate, and all four use distinct
	/// args types.
	/// </summary>
	public delegate void UndoExecutingEventHandler(UndoExecutingEventArgs ea);
	#endregion

	#region UndoExecutedEventHandler
	public delegate void UndoExecutedEventHandler(UndoExecutedEventArgs ea);
	#endregion

	#region RedoExecutingEventHandler
	public delegate void RedoExecutingEventHandler(RedoExecutingEventArgs ea);
	#endregion

	#region RedoExecutedEventHandler
	public delegate void RedoExecutedEventHandler(RedoExecutedEventArgs ea);
	#endregion

	#region StructureChangedEventHandler
	public delegate void StructureChangedEventHandler(StructureChangedEventArgs ea);
	#endregion

	#region ViewPaneEventHandler
	public delegate void ViewPaneEventHandler(ViewPaneEventArgs ea);
	#endregion

	#region ViewPaneAvailabilityEventHandler
	public delegate void ViewPaneAvailabilityEventHandler(ViewPaneAvailabilityEventArgs ea);
	#endregion

	#region ViewPaneShowingEventHandler
	public delegate void ViewPaneShowingEventHandler(ViewPaneShowingEventArgs ea);
	#endregion

	#region ViewPaneBestSizeEventHandler
	public delegate void ViewPaneBestSizeEventHandler(ViewPaneBestSizeEventArgs ea);
	#endregion

	#region TextFieldEventHandler
	public delegate void TextFieldEventHandler(TextFieldEventArgs ea);
	#endregion

	#region SmartTextBufferChangedEventHandler
	/// <summary>
	/// Passes the sender along with the args, unlike the single-argument text change delegates
	/// further down.
	/// </summary>
	public delegate void SmartTextBufferChangedEventHandler(object sender, SmartTextBufferChangedEventArgs ea);
	#endregion

	#region ProcessTemplateExpansionEventHandler
	public delegate void ProcessTemplateExpansionEventHandler(ProcessTemplateExpansionEventArgs ea);
	#endregion

	#region OutputWindowPaneHandler
	public delegate void OutputWindowPaneHandler(OutputWindowPane pane);
	#endregion

	#region NeedPopulateArrayWithInitialValuesHandler
	/// <summary>
	/// Takes no input and returns a bool; with several subscribers, only the last return value
	/// reaches the caller.
	/// </summary>
	public delegate bool NeedPopulateArrayWithInitialValuesHandler();
	#endregion

	#region WindowHandler
	/// <summary>
	/// The window, project and project item handlers below take EnvDTE automation objects directly
	/// instead of an args wrapper.
	/// </summary>
	public delegate void WindowHandler(EnvDTE.Window window);
	#endregion

	#region ProjectHandler
	public delegate void ProjectHandler(EnvDTE.Project project);
	#endregion

	#region ProjectItemHandler
	public delegate void ProjectItemHandler(EnvDTE.ProjectItem projectItem);
	#endregion

	#region ProjectRenamedHandler
	/// <summary>
	/// Rename handlers receive the object plus its previous name as a string.
	/// </summary>
	public delegate void ProjectRenamedHandler(EnvDTE.Project project, string oldName);
	#endregion

	#region ProjectItemRenamedHandler
	public delegate void ProjectItemRenamedHandler(EnvDTE.ProjectItem projectItem, string oldName);
	#endregion

	#region WindowActivatedHandler
	/// <summary>
	/// Both windows of a focus change arrive together, with the one gaining focus first and the one
	/// losing it second.
	/// </summary>
	public delegate void WindowActivatedHandler(EnvDTE.Window gotFocusWindow, EnvDTE.Window lostFocusWindow);
	#endregion

	#region WindowMovedHandler
	/// <summary>
	/// Position and size follow the window as left, top, width and height, in that order.
	/// </summary>
	public delegate void WindowMovedHandler(EnvDTE.Window window, int left, int top, int width, int height);
	#endregion

	#region ProjectConfigurationChangedEventHandler
	public delegate void ProjectConfigurationChangedEventHandler(ProjectConfigurationChangedEventArgs ea);
	#endregion

	#region TileEventHandler
	/// <summary>
	/// The tile delegates all follow the sender-plus-args pattern, and each mouse, cursor and
	/// visual variant has its own args type.
	/// </summary>
	public delegate void TileEventHandler(object sender, TileEventArgs ea);
	#endregion

	#region TileMouseEventHandler
	public delegate void TileMouseEventHandler(object sender, TileMouseEventArgs ea);
	#endregion

	#region TileSetCursorEventHandler
	public delegate void TileSetCursorEventHandler(object sender, TileSetCursorEventArgs ea);
	#endregion

	#region TileVisualEventHandler
	public delegate void TileVisualEventHandler(object sender, TileVisualEventArgs ea);
	#endregion

	#region TileVisualMouseEventHandler
	public delegate void TileVisualMouseEventHandler(object sender, TileVisualMouseEventArgs ea);
	#endregion

	#region TestEventHandler
	public delegate void TestEventHandler(object sender, TestEventArgs ea);
	#endregion

	#region SolutionItemsChangedEventHandler
	public delegate void SolutionItemsChangedEventHandler(SolutionItemsChangedEventArgs ea);
	#endregion

	#region SolutionItemsRenamedEventHandler
	public delegate void SolutionItemsRenamedEventHandler(SolutionItemsRenamedEventArgs ea);
	#endregion

	#region SolutionConfigurationChangedEventHandler
	public delegate void SolutionConfigurationChangedEventHandler(SolutionConfigurationChangedEventArgs ea);
	#endregion

	#region ProduceHintHandler
	/// <summary>
	/// Produces hint instance by asking details from someone
	/// If you return null then popup menu will be shown instead of hint
	/// </summary>
	/// <returns>HintBase object</returns>
	public delegate MessageHintBase ProduceHintHandler();
	#endregion

	#region LocationInternalChangedEventHandler
	public delegate void LocationInternalChangedEventHandler(object sender, GetLocationEventArgs ea);
	#endregion

	#region SlideStepDoneEventHandler
	public delegate void SlideStepDoneEventHandler(object sender, SlideStepDoneEventArgs ea);
	#endregion

	#region TextChangedEventHandler
	/// <summary>
	/// TextChangedEventHandler and TextChangeCommitEventHandler differ only in their args type.
	/// </summary>
	public delegate void TextChangedEventHandler(TextChangedEventArgs ea);

	public delegate void TextChangeCommitEventHandler(TextChangeCommitEventArgs ea);
	#endregion

	#region RenamedEventHandler
	/// <summary>
	/// Carries only the old name; the renamed object itself is not passed.
	/// </summary>
	public delegate void RenamedHandler(string oldName);
	#endregion //RenamedEventHandler

	#region LinkedIdentifierEventHandler
	public delegate void LinkedIdentifierEventHandler(LinkedIdentifierEventArgs ea);

	public delegate void LinkedIdentifierCommittedEventHandler(LinkedIdentifierCommittedEventArgs ea);
	#endregion

	#region RemoveKeywordEscapeCharactersEventHandler
	/// <summary>
	/// The identifier is passed by reference, so handlers rewrite it in place, and chained handlers
	/// each receive the text as the previous one left it.
	/// </summary>
	public delegate void RemoveKeywordEscapeCharactersFromIdentifierEventHandler(ref string identifier);
	#endregion

	#region ImplementInterfaceEventHandler
	/// <summary>
	/// Receives the type declaration together with the Interface element.
	/// </summary>
	public delegate void ImplementInterfaceEventHandler(TypeDeclaration type, Interface newInterface);
	#endregion

	#region InheritTypeEventHandler
	public delegate void InheritTypeEventHandler(TypeDeclaration type, TypeDeclaration ancestor);
	#endregion

	#region LineChangedHandler
	/// <summary>
	/// The hint is a LineChangedHints flag set, so one call may report several hints at once; both
	/// endpoints are EnvDTE TextPoints through the alias above.
	/// </summary>
	public delegate void LineChangedHandler(TextPoint startPoint, TextPoint endPoint, LineChangedHints hint); 
	#endregion

	#region SmartTagShowingEventHandler
	public delegate void SmartTagShowingEventHandler(SmartTagShowingEventArgs ea);
	#endregion

	#region SmartTagHidingEventHandler
	/// <summary>
	/// Takes no arguments, as does SmartTagMenuHidingEventHandler below.
	/// </summary>
	public delegate void SmartTagHidingEventHandler();
	#endregion

	#region SmartTagItemSelectedEventHandler
	/// <summary>
	/// Passes the selected SmartTagItem itself instead of an args object.
	/// </summary>
	public delegate void SmartTagItemSelectedEventHandler(object sender, SmartTagItem item);
	#endregion

	#region SmartTagMenuHidingEventHandler
	public delegate void SmartTagMenuHidingEventHandler();
	#endregion

	#region SmartTagShowPreviewEventHandler
	public delegate void SmartTagShowPreviewEventHandler(object sender, SmartTagShowPreviewEventArgs ea);
	#endregion

	#region SmartTagHidePreviewEventHandler
	public delegate void SmartTagHidePreviewEventHandler(object sender, SmartTagHidePreviewEventArgs ea);
	#endregion

	#region ReplaceTextDelegate
	/// <summary>
	/// Takes text and returns its replacement; with several subscribers, only the last handler's
	/// string is returned and the earlier results are discarded.
	/// </summary>
	public delegate string ReplaceTextDelegate(string text);
	#endregion

	#region ProvideLinkClientEventHandler
	/// <summary>
	/// The three Provide delegates each return a client object for identifier, type or text links,
	/// and a multicast invocation returns only the last subscriber's client.
	/// </summary>
	public delegate ILinkClient ProvideLinkClientEventHandler();
	#endregion

	#region ProvideTypeLinkClientEventHandler
	public delegate ITypeLinkClient ProvideTypeLinkClientEventHandler();
	#endregion

	#region ProvideTextLinkClientEventHandler
	public delegate ITextLinkClient ProvideTextLinkClientEventHandler();
	#endregion

	#region MultiDocumentLidContainerCommittedEventHandler
	public delegate void MultiDocumentLidContainerCommittedEventHandler(MultiDocumentLidContainerCommittedEventArgs ea);
	#endregion

	#region SimpleEventHandler
	/// <summary>
	/// Accepts the base System.EventArgs, so any object derived from it can be passed.
	/// </summary>
	public delegate void SimpleEventHandler(System.EventArgs ea);
	#endregion

    #region NamedDataDictionaryChangedEventHandler
    /// <summary>
    /// The type parameter ties the handler to args of the same TDataType, so a handler for one data
    /// type cannot subscribe to another type's event.
    /// </summary>
    public delegate void NamedDataDictionaryChangedEventHandler<TDataType>(object sender, NamedDataDictionaryChangedEventArgs<TDataType> args);
    #endregion
}
