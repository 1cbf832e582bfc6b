/*
 * Keeps an in-memory source model of the open solution in step with the IDE and answers questions
 * about the code at the caret. InitializeService subscribes handlers to solution, project,
 * reference, document and text events. Those handlers either mirror the change into the
 * SolutionElement that ActiveSolution returns and pass new or changed files to a
 * SolutionParseController, or set flags on a document's SourceModelCache that its next parse can
 * read. Caret queries start from Active, which parses the active document when needed and caches
 * the node under the caret; many Active* members then climb parents from that node. Other groups
 * of members shorten type names against a file's imports, resolve declarations, walk nodes in a
 * range while skipping collapsed regions, edit visibility modifiers and method prototypes, and
 * nest parser suspension through BeginUpdate and EndUpdate.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;
namespace DevExpress.SolriNex.Core {

/// <summary>
/// Implements ISolutionParseControllerListener and passes itself to the SolutionParseController it
/// creates, so that controller holds this service as its listener for the whole lifetime of the
/// instance.
/// </summary>
public sealed class SourceModelServices : Service, ISourceModelService, ISolutionParseControllerListener {
    /// <summary>
    /// Name of the subfolder that every GetStorage overload appends to a solution or project
    /// storage base path; a base path D gives Path.Combine(D, "Settings").
    /// </summary>
    const string StrSettings = "Settings";

    /// <summary>
    /// Backing field of ActiveSolution. It is created lazily there and dropped by
    /// CleanUpSolutionIfNeeded, so after a close the next ActiveSolution access yields a fresh
    /// SolutionElement.
    /// </summary>
    SolutionElement _SolutionNode;
    /// <summary>
    /// Set only when OpenSolution finds an open IDE solution and cleared by CloseSolution;
    /// AddProject ignores project events while it is false.
    /// </summary>
    bool _SolutionOpened = false;
    /// <summary>
    /// Stored and returned by UsePostponedParsing; this class reads it nowhere else.
    /// </summary>
    bool _UsePostponedParsing;
    /// <summary>
    /// Stored and returned by ParsingSuspended; this class reads it nowhere else.
    /// </summary>
    bool _ParsingSuspended;
    /// <summary>
    /// Taken from ParserServices on first use of the Resolver property and cleared in
    /// FinalizeService, so a later access would fetch it again.
    /// </summary>
    ISourceTreeResolver _Resolver;
    /// <summary>
    /// Created once in the constructor with this service as listener. It receives every solution,
    /// project and file batch this class queues for parsing, and is set to null in FinalizeService.
    /// </summary>
    SolutionParseController _SolutionController;
    /// <summary>
    /// Cleared when the outermost BeginUpdate opens a batch and set by any EndUpdate call that
    /// reports changes, so afterwards it tells whether the last update batch changed anything.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool _ChangesMadeOnLastUpdate;
    /// <summary>
    /// Nesting depth of BeginTextChangeTranslate calls; EndTextChangeTranslate never leaves it
    /// below zero.
    /// </summary>
    int _TextChangeTranslateCount;
    /// <summary>
    /// Nodes already visited by the current IterateNodesInRange call, keyed by the node itself. It
    /// is cleared at the start and end of each call and set to null by FinalizeService, so node
    /// iteration must not run on an instance that has been finalized.
    /// </summary>
    Hashtable _IteratedNodes = new Hashtable();
    /// <summary>
    /// Creates the parse controller immediately, so it already exists when InitializeService runs
    /// and the first solution or project can be queued.
    /// </summary>
    internal SourceModelServices() : base() {
        _SolutionController = new SolutionParseController(this);
    }
    /// <summary>
    /// Registers this instance with ParserServices first and then subscribes the event handlers, so
    /// the service is registered by the time any of these events reaches it.
    /// </summary>
    protected internal override void InitializeService(InitializeCause cause) {
        ParserServices.RegisterSourceModelService(this);
        EventNexus.InternalDocumentActivated += ehDocumentActivated;
        EventNexus.LineChanged += ehLineChangesCommitted;
        EventNexus.TextChanged += ehTextChanged;
        EventNexus.EditorIdle +=ehEditorIdle;
        EventNexus.AfterTextExpansion += ehAfterTextExpansion;
        EventNexus.UndoExecuted += ehUndoExecuted;
        EventNexus.RedoExecuted += ehRedoExecuted;
        EventNexus.TextDocumentReloaded += ehTextDocumentReloaded;
        EventNexus.DocumentClosing += ehDocumentClosing;
        EventNexus.AfterSolutionClosing +=ehAfterSolutionClosing;
        EventNexus.SolutionOpened += ehSolutionOpened;
        EventNexus.SolutionRenamed += ehSolutionRenamed;
        EventNexus.ProjectAdded += ehProjectAdded;
        EventNexus.ProjectRemoved += ehProjectRemoved;
        EventNexus.ProjectRenamed += ehProjectRenamed;
        EventNexus.DocumentOpened += ehDocumentOpened;
        EventNexus.DocumentDeactivated += ehDocumentDeactivated;
        EventNexus.BeforeParse += ehBeforeParse;
        EventNexus.AfterParse += ehAfterParse;
        EventNexus.ReferenceAdded += ehReferenceAdded;
        EventNexus.ReferenceRemoved += ehReferenceRemoved;
        EventNexus.ReferenceChanged += ehReferenceChanged;
        EventNexus.ProjectItemAdded += ehProjectItemAdded;
        EventNexus.ProjectItemRemoved += ehProjectItemRemoved;
        EventNexus.ProjectItemRenamed += ehProjectItemRenamed;
        EventNexus.AfterAddSolutionFiles +=ehAfterAddSolutionFiles;
        EventNexus.AfterRemoveSolutionFiles +=ehAfterRemoveSolutionFiles;
        EventNexus.AfterRenameSolutionFiles +=ehAfterRenameSolutionFiles;
        EventNexus.ImportAdded += ehImportAdded;
        EventNexus.ImportRemoved += ehImportRemoved;
        EventNexus.DocumentRenamed += ehDocumentRenamed;
        EventNexus.TextBufferChanged += ehTextBufferChanged;
        EventNexus.SolutionBuildStarting += ehSolutionBuildStarting;
        EventNexus.SolutionBuildDone += ehSolutionBuildDone;
        EventNexus.SolutionConfigurationChanged +=
            ehSolutionConfigurationChanged;
        EventNexus.ProjectConfigurationChanged += ehProjectConfigurationChanged;
    }

    /// <summary>
    /// Detaches the event handlers and unregisters from ParserServices, then closes any loaded
    /// solution model and releases cached state such as the iteration args, the update depth, the
    /// visited-node table and the resolver.
    /// </summary>
    protected internal override void FinalizeService(FinalizeCause cause) {
        EventNexus.InternalDocumentActivated -= ehDocumentActivated;
        EventNexus.LineChanged -= ehLineChangesCommitted;
        EventNexus.TextChanged -= ehTextChanged;
        EventNexus.EditorIdle -=ehEditorIdle;
        EventNexus.AfterTextExpansion -= ehAfterTextExpansion;
        EventNexus.UndoExecuted -= ehUndoExecuted;
        EventNexus.RedoExecuted -= ehRedoExecuted;
        EventNexus.TextDocumentReloaded -= ehTextDocumentReloaded;
        EventNexus.DocumentClosing -= ehDocumentClosing;
        EventNexus.AfterSolutionClosing -=ehAfterSolutionClosing;
        EventNexus.SolutionOpened -= ehSolutionOpened;
        EventNexus.SolutionRenamed -= ehSolutionRenamed;
        EventNexus.ProjectAdded -= ehProjectAdded;
        EventNexus.ProjectRemoved -= ehProjectRemoved;
        EventNexus.ProjectRenamed -= ehProjectRenamed;
        EventNexus.DocumentOpened -= ehDocumentOpened;
        EventNexus.DocumentDeactivated -= ehDocumentDeactivated;
        EventNexus.BeforeParse -= ehBeforeParse;
        EventNexus.AfterParse -= ehAfterParse;
        EventNexus.ReferenceAdded -= ehReferenceAdded;
        EventNexus.ReferenceRemoved -= ehReferenceRemoved;
        EventNexus.ReferenceChanged -= ehReferenceChanged;
        EventNexus.ProjectItemAdded -= ehProjectItemAdded;
        EventNexus.ProjectItemRemoved -= ehProjectItemRemoved;
        EventNexus.ProjectItemRenamed -= ehProjectItemRenamed;
        EventNexus.AfterAddSolutionFiles -=ehAfterAddSolutionFiles;
        EventNexus.AfterRemoveSolutionFiles -=ehAfterRemoveSolutionFiles;
        EventNexus.AfterRenameSolutionFiles -=ehAfterRenameSolutionFiles;
        ParserServices.UnregisterSourceModelService();
        EventNexus.DocumentRenamed -= ehDocumentRenamed;
        EventNexus.TextBufferChanged -= ehTextBufferChanged;
        EventNexus.SolutionBuildStarting -= ehSolutionBuildStarting;
        EventNexus.SolutionBuildDone -= ehSolutionBuildDone;
        EventNexus.SolutionConfigurationChanged -=
            ehSolutionConfigurationChanged;
        EventNexus.ProjectConfigurationChanged -= ehProjectConfigurationChanged;

        // The solution model is closed and released only after the handlers have been detached.
        CleanUpSolutionIfNeeded();
        _NodeIterationArgs = null;
        _SourceUpdateCount = 0;
        _IteratedNodes = null;
        _Resolver = null;
        _SolutionController = null;
    }

    /// <summary>
    /// Fixed key under which this service is known to its host.
    /// </summary>
    protected internal override string Name {
        get { return "Source"; }
    }
    /// <summary>
    /// Returns true as soon as any member passes DefaultValueGenerator.MemberCanBeDefault; a null
    /// or empty collection yields false. HasStaticInitializer relies on this test.
    /// </summary>
    bool ContainsStaticInitializer(IMemberElementCollection members) {
        if(members == null)
            return false;
        foreach(IMemberElement member in members) {
            if(StructuralParser.CodeAnalysis.DefaultValueGenerator.MemberCanBeDefault(member))
                return true;
        }
        return false;
    }
    /// <summary>
    /// Finds the type that encloses the caret node, or the caret node itself when it is a
    /// TypeDeclaration. When a project is active, the element that project indexes under the type's
    /// Location is returned instead of the parsed declaration; a failed project lookup therefore
    /// yields null rather than the parsed type. Without an active project the parsed declaration is
    /// returned.
    /// </summary>
    ITypeElement GetStartTypeDeclaration() {
        LanguageElement start = Active;

        if(start == null)
            return null;

        TypeDeclaration type = null;
        if(start is TypeDeclaration)
            type = (TypeDeclaration)start;
        else {
            type = start.GetParentClassInterfaceStructOrModule() as TypeDeclaration;
            if(type == null)
                return null;
        }

        ProjectElement project = ActiveProject;
        if(project == null)
            return type;
        return project.FindElementByFullName(type.Location) as ITypeElement;
    }
    /// <summary>
    /// Rejects empty ranges and any range whose start or end has a line or offset below 1, because
    /// positions here are one-based. Example: (0,0)-(0,0) gives false and (3,5)-(3,12) gives true.
    /// </summary>
    bool IsValidRange(SourceRange range) {
        if(range.IsEmpty)
            return false;
        if(range.Start.Line <= 0 || range.Start.Offset <= 0)
            return false;
        if(range.End.Line <= 0 || range.End.Offset <= 0)
            return false;
        return true;
    }
    /// <summary>
    /// Replaces or inserts the visibility keyword of one element in the document text. Example:
    /// with an existing modifier, 'private int x;' loses 'private' and gets 'public' at the same
    /// point, giving 'public int x;'. The element's ranges are read before any edit, so they must
    /// still match the document text when this runs.
    /// </summary>
    void ChangeVisibilityInOneElement(TextDocument textDocument,
        AccessSpecifiedElement element, MemberVisibility newVisibility,
        string visibilityName) {
        // Pretty listing is suppressed for the whole edit and restored in finally, even when an
        // edit throws.
        SolriNex.VSSettings.SuppressVBPrettyListing();
        try {
            SourcePoint insertLocation;
            SourceRange visibilityRange = element.VisibilityRange;
            // With an existing modifier, the new keyword goes where the old one started. Without
            // one, a space is first inserted at the element start, so a keyword inserted at the
            // same point is followed by that space. Example: 'int x;' becomes ' int x;' and then
            // 'public int x;'.
            if(IsValidRange(visibilityRange)) {
                insertLocation = visibilityRange.Top;
                textDocument.DeleteText(visibilityRange);
            }
            else {
                insertLocation = element.Range.Top;
                textDocument.InsertText(insertLocation, " ");
            }
            // When default modifiers are suppressed and the target is the element's default
            // visibility, or the target is None, no keyword is inserted; only the whitespace to
            // the right of the insert point is removed, so ' int x;' becomes 'int x;'. That
            // deletion goes through the caret, so the selection is saved first and restored in
            // finally.
            if((SolriNex.CodeStyle.SuppressDefaultAccessModifiers
                && newVisibility == element.GetDefaultVisibility()) || newVisibility == MemberVisibility.None) {
                ISavedSelection stored = textDocument.ActiveView.Selection.Save();
                try {
                    SolriNex.Caret.MoveTo(insertLocation);
                    SolriNex.Caret.DeleteRightWhiteSpace();
                }
                finally {
                    stored.Restore();
                }
            }
            else {
                textDocument.InsertText(insertLocation, visibilityName);
            }
        }
        finally {
            SolriNex.VSSettings.RestoreVBPrettyListing();
        }
    }
    /// <summary>
    /// Converts a resolved declaration to a parsed LanguageElement where possible. Namespaces are
    /// returned unconverted, and a failed conversion returns the original declaration, so the
    /// result is null only for null input.
    /// </summary>
    IElement GetLanguageElementIfPossible(IElement declaration) {
        if(declaration == null)
            return null;

        if(declaration is INamespaceElement)
            return declaration;

        LanguageElement element =
            LanguageElementRestorer.ConvertToLanguageElement(declaration);
        if(element != null)
            return element;

        return declaration;
    }
    /// <summary>
    /// Always discards the previous model first. Only when the IDE reports an open solution is the
    /// new model loaded, marked non-empty and queued for parsing as a whole. IsEmpty has to be
    /// false here because CleanUpSolutionIfNeeded calls CloseSolution only on non-empty models.
    /// </summary>
    void OpenSolution() {
        CreateNewSolution();
        EnvDTE.Solution solution = SolriNex.Solution.Active;
        if(solution != null && solution.IsOpen) {
            _SolutionOpened = true;
            this.ActiveSolution.LoadSolution(solution);
            ActiveSolution.IsEmpty = false;
            _SolutionController.ParseSolution(ActiveSolution);
        }
    }
    /// <summary>
    /// Clears the old model and then names a new one; NameSolution reaches ActiveSolution, which
    /// creates that new model.
    /// </summary>
    void CreateNewSolution() {
        CleanUpSolutionIfNeeded();
        NameSolution();
    }
    /// <summary>
    /// Clears _SolutionOpened after cleanup, so project-added events are ignored until OpenSolution
    /// runs again.
    /// </summary>
    void CloseSolution() {
        CleanUpSolutionIfNeeded();
        _SolutionOpened = false;
    }
    /// <summary>
    /// Empty models are dropped without a CloseSolution call; in both cases the field is nulled so
    /// ActiveSolution builds a new model on its next access.
    /// </summary>
    void CleanUpSolutionIfNeeded() {
        if(_SolutionNode == null)
            return;
        if(!_SolutionNode.IsEmpty)
            _SolutionNode.CloseSolution();

        _SolutionNode = null;
    }
    /// <summary>
    /// Projects reported before a solution has been opened are ignored. Otherwise the new
    /// ProjectElement is added to the model and queued for parsing at once.
    /// </summary>
    void AddProject(EnvDTE.Project project) {
        if(!_SolutionOpened)
            return;

        ProjectElement addedProject = ActiveSolution.AddProject(project);
        _SolutionController.ParseProject(addedProject);
    }
    /// <summary>
    /// Reading ActiveSolution here creates the model if none exists, so naming the solution also
    /// instantiates it.
    /// </summary>
    void NameSolution() {
        if(SolriNex.Solution != null)
            ActiveSolution.RenameSolution(SolriNex.Solution.Active);
    }
    /// <summary>
    /// For documents that are already open when the model is built, attaches each one to the
    /// ProjectElement found by its project file name and links the matching disk SourceFile back to
    /// the document. Documents whose project or file is not in the model are skipped. The cast
    /// passes null for documents that are not TextDocuments.
    /// </summary>
    void AssignProjectElementsToOpenDocuments() {
        foreach(Document document in SolriNex.Documents) {
            ProjectElement projectElement =
                ActiveSolution.GetProjectByFullName(document.ProjectFileName);
            if(projectElement == null)
                continue;

            document.SetProjectElement(projectElement);

            SourceFile file = projectElement.FindDiskFile(document.FullName);
            if(file == null)
                continue;

            file.SetDocument(document as TextDocument);
        }
    }
    /// <summary>
    /// Asks the active language for the keyword of the visibility. An unsupported value throws
    /// ArgumentException, which ChangeVisibility catches and logs, abandoning the whole change.
    /// </summary>
    string GetVisibilityName(MemberVisibility newVisibility) {
        string visibilityName;
        bool visibilityIsSupported =
            SolriNex.Language.GetVisibility(newVisibility, out visibilityName);
        if(!visibilityIsSupported)
            throw new ArgumentException(
                string.Format(
                "Cannot change visibility to {0} because it is not supported by this language.",
                newVisibility), nameof(newVisibility));
        return visibilityName;
    }
    /// <summary>
    /// An empty keyword produces the undo caption without a target name.
    /// </summary>
    string GetUndoDescriptionForVisibilityChange(string visibilityName) {
        if(visibilityName != string.Empty)
            return string.Format("Change Visibility to {0}", visibilityName);
        return "Change Visibility";
    }

    /// <summary>
    /// Builds a new MiscFiles on every call by collecting the VisualStudioDocument children of each
    /// top-level project whose Kind equals the GUID string compared here. RemoveProjectIfNeeded and
    /// CleanUpMiscFilesIfNeeded test the same string. A model without nodes gives an empty
    /// collection.
    /// </summary>
    MiscFiles GetMiscFiles() {
        MiscFiles miscFiles = new MiscFiles();
        if(ActiveSolution == null)
            return miscFiles;
        if(ActiveSolution.NodeCount == 0)
            return miscFiles;

        for(int i = 0; i < ActiveSolution.NodeCount; i++) {
            if(ActiveSolution.Nodes[i] is ProjectElement) {
                ProjectElement project = (ProjectElement)ActiveSolution.Nodes[i];
                if(project.Kind == "{66A2671D-8FB5-11D2-AA7E-00C04F688DDE}") {
                    for(int j = 0; j < project.NodeCount; j++) {
                        if(project.Nodes[j] is VisualStudioDocument)
                            miscFiles.AddFile(
                            (VisualStudioDocument)project.Nodes[j]);
                    }
                }
            }
        }

        return miscFiles;
    }

    CollapsibleRegion GetCollapsibleRegionOnOrAfter(
        CollapsibleRegion[] collapsibleRegions, ref int skipRegionIndex,
        int line, int columnOffset) {
        SourcePoint start = new SourcePoint(line, columnOffset);
        int regionCount = collapsibleRegions.Length;
        for(int i = skipRegionIndex; i < regionCount; i++) {
            skipRegionIndex = i;
            CollapsibleRegion cr = collapsibleRegions[i];
            SourceRange range = cr.Range;
            if(range.Contains(line, columnOffset))
                return cr;
            if(range.Start > start)
                return cr;
        }
        return null;
    }
    /// <summary>
    /// Looks up the ProjectElement by the path of the document's project and stores it on the
    /// document even when the lookup returns null, then opens the file in the model. Documents
    /// without a project are ignored.
    /// </summary>
    void OpenDocument(Document document) {
        Project project = document.Project;
        if(project == null)
            return;

        ProjectElement projectElement =
            ActiveSolution.GetProjectByFullName(project.FullName);
        document.SetProjectElement(projectElement);

        OpenDocument(projectElement, document);
    }
    /// <summary>
    /// A null project or document stops here. Only IDocument instances are linked to the SourceFile
    /// that the project opens.
    /// </summary>
    void OpenDocument(ProjectElement project, Document document) {
        if(project == null || document == null)
            return;

        SourceFile file = project.OpenDiskFile(document.FullName);
        if(file == null)
            return;

        if(document is IDocument)
            file.SetDocument((IDocument)document);
    }
    /// <summary>
    /// Renames the file in the project model first. For text documents it then renames the
    /// SourceFile node and flags the document's cache, so the next parse sees that a rename
    /// happened. Any null name, or a document whose project is missing or not in the model, stops
    /// the update.
    /// </summary>
    void RenameDocument(Document document, string oldName, string newName) {
        if(document == null || oldName == null || newName == null)
            return;
        Project project = document.Project;
        if(project == null)
            return;
        ProjectElement projectElement =
            ActiveSolution.GetProjectByFullName(project.FullName);
        if(projectElement == null)
            return;

        projectElement.RenameDiskFile(oldName, newName);

        if(!(document is TextDocument))
            return;

        TextDocument textDocument = (TextDocument)document;
        SourceFile file = textDocument.FileNode as SourceFile;
        if(file != null)
            file.SetName(newName);

        textDocument.SourceModelCache.DocumentRenamed = true;
    }
    /// <summary>
    /// Removes the namespaces collected for the document before closing its file in the project,
    /// and only then checks whether the project itself should go. A document without a
    /// ProjectElement only logs a warning.
    /// </summary>
    void CloseDocument(Document document) {
        ProjectElement projectElement = document.ProjectElement;
        if(projectElement == null) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendWarning(
                "A document is being closed whose ProjectElement property is set to null.");
            return;
        }

        RemoveNamespaces(document as TextDocument);

        projectElement.CloseDiskFile(document.FullName);
        RemoveProjectIfNeeded(projectElement);
    }
    /// <summary>
    /// Removes a project whose Kind is the compared GUID string once it has no nodes left; projects
    /// of other kinds stay even when empty. A null project throws.
    /// </summary>
    void RemoveProjectIfNeeded(ProjectElement project) {
        if(project == null)
            throw new ArgumentNullException(nameof(project));

        if(project.Kind == "{66A2671D-8FB5-11D2-AA7E-00C04F688DDE}" && project.NodeCount == 0)
            RemoveProject(project);
    }
    void RemoveProject(ProjectElement project) {
        ActiveSolution.RemoveProject(project);
    }
    /// <summary>
    /// For a project of the compared GUID kind, removes each of its VisualStudioDocument children
    /// from the MiscFiles collection; other project kinds are left untouched.
    /// </summary>
    void CleanUpMiscFilesIfNeeded(ProjectElement project) {
        if(project == null || project.Kind != "{66A2671D-8FB5-11D2-AA7E-00C04F688DDE}")
            return;

        for(int i = 0; i < project.NodeCount; i++) {
            if(project.Nodes[i] is VisualStudioDocument)
                MiscFiles.RemoveFile((VisualStudioDocument)project.Nodes[i]);
        }
    }
    /// <summary>
    /// Listeners receive OnBeforeProjectElementRemove while the project is still in the model; only
    /// after that are its documents cleaned up and the project removed. A project not found in the
    /// model is logged as an error and skipped.
    /// </summary>
    void RemoveProject(EnvDTE.Project project) {
        ProjectElement projectElement =
            ActiveSolution.GetProjectByFullName(project.FullName);
        if(projectElement == null) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Removing project {0}. The project is not found inside active solution.",
                project.Name);
            return;
        }
        EventNexus.OnBeforeProjectElementRemove(projectElement);
        CleanUpMiscFilesIfNeeded(projectElement);
        RemoveProject(projectElement);
    }
    void RenameProject(EnvDTE.Project project, string oldName) {
        ActiveSolution.RenameProject(project, oldName);
    }
    /// <summary>
    /// Each GetProject overload looks the project up by full path in the active model and returns
    /// null when it is not there.
    /// </summary>
    ProjectElement GetProject(Project project) {
        return ActiveSolution.GetProjectByFullName(project.FullName);
    }
    ProjectElement GetProject(EnvDTE.Project project) {
        return ActiveSolution.GetProjectByFullName(project.FullName);
    }
    ProjectElement GetProject(string path) {
        return ActiveSolution.GetProjectByFullName(path);
    }
    /// <summary>
    /// Items without a containing project give null.
    /// </summary>
    ProjectElement GetProject(EnvDTE.ProjectItem item) {
        if(item == null || item.ContainingProject == null)
            return null;

        EnvDTE.Project project = item.ContainingProject;
        return GetProject(project);
    }
    /// <summary>
    /// A reference whose project is not in the model is ignored. Only VS references and
    /// web-site references are mirrored. Other reference kinds are ignored.
    /// </summary>
    void AddReference(Reference reference) {
        if(reference == null)
            return;

        ProjectElement elAddedTo = GetProject(reference.Project);
        if(elAddedTo == null)
            return;
        VSReference vsRef = reference as VSReference;
        if(vsRef != null)
            elAddedTo.AddReference(vsRef.ReferenceObject);

        WebSiteReference wsRef = reference as WebSiteReference;
        if(wsRef != null) {
            AssemblyReference assRef =
                new AssemblyReference(wsRef.ReferenceInfo);
            elAddedTo.AddReference(assRef);
        }
    }
    /// <summary>
    /// Mirrors AddReference. VS references are removed by their reference object; web-site
    /// references are removed through the assembly reference with the same name, and a missing one
    /// is ignored. Expects a non-null reference.
    /// </summary>
    void RemoveReference(Reference reference) {
        ProjectElement elRemovedFrom = GetProject(reference.Project);
        if(elRemovedFrom == null)
            return;
        VSReference vsRef = reference as VSReference;
        if(vsRef != null)
            elRemovedFrom.RemoveReference(vsRef.ReferenceObject);

        WebSiteReference wsRef = reference as WebSiteReference;
        if(wsRef != null) {
            AssemblyReference assRef = elRemovedFrom.FindAssembly(wsRef.Name);
            if(assRef != null)
                elRemovedFrom.RemoveReference(assRef);
        }
    }
    /// <summary>
    /// Only VS references are forwarded to the project model; changes to other reference kinds are
    /// ignored.
    /// </summary>
    void ChangeReference(Reference reference) {
        ProjectElement changedReferenceProj = GetProject(reference.Project);
        if(changedReferenceProj == null)
            return;

        VSReference vsRef = reference as VSReference;
        if(vsRef != null)
            changedReferenceProj.ChangeReference(vsRef.ReferenceObject);
    }
    /// <summary>
    /// The project model fills addedFiles with the file nodes it creates for the item, and only
    /// those are queued for parsing. Items outside any model project are ignored.
    /// </summary>
    void AddProjectItem(EnvDTE.ProjectItem projectItem) {
        ProjectElement projectElement = GetProject(projectItem);
        if(projectElement != null) {
            NodeList addedFiles = new NodeList();
            projectElement.AddProjectItem(addedFiles, projectItem);
            _SolutionController.ParseFiles(addedFiles);
        }
    }

    /// <summary>
    /// Same as the overload above, for a path taken from a solution-files batch. A null project or
    /// a null or empty path is ignored.
    /// </summary>
    void AddProjectItem(ProjectElement project, string path) {
        if(project == null || (path == null || path.Length == 0))
            return;

        NodeList addedFiles = new NodeList();
        project.AddProjectItem(addedFiles, path);
        _SolutionController.ParseFiles(addedFiles);
    }

    void RemoveProjectItem(EnvDTE.ProjectItem projectItem) {
        ProjectElement projectElement = GetProject(projectItem);
        if(projectElement != null)
            projectElement.RemoveProjectItem(projectItem);
    }
    /// <summary>
    /// Renames a file in the project model. A null project or any null or empty name is ignored.
    /// </summary>
    void RenameProjectItem(ProjectElement project,
        string oldName, string newName) {
        if(project == null || (oldName == null || oldName.Length == 0)
            || (newName == null || newName.Length == 0))
            return;
        project.RenameDiskFile(oldName, newName);
    }
    void RenameProjectItem(EnvDTE.ProjectItem projectItem, string oldName) {
        ProjectElement projectElement = GetProject(projectItem);
        if(projectElement != null)
            projectElement.RenameProjectItem(oldName, projectItem);
    }
    /// <summary>
    /// Adds the import to the project named in the event args; null args or an unknown project are
    /// ignored.
    /// </summary>
    void AddImport(ImportEventArgs ea) {
        if(ea == null)
            return;
        ProjectElement projectElement = GetProject(ea.Project);
        if(projectElement != null)
            projectElement.AddImportedNamespace(ea.Import);
    }
    /// <summary>
    /// Removes the import from the project named in the event args; null args or an unknown project
    /// are ignored.
    /// </summary>
    void RemoveImport(ImportEventArgs ea) {
        if(ea == null)
            return;
        ProjectElement projectElement = GetProject(ea.Project);
        if(projectElement != null)
            projectElement.RemoveImportedNamespace(ea.Import);
    }
    /// <summary>
    /// Prefers the next sibling when the caret sits exactly at its start. Example: with element
    /// 'a;' in 'a;b;' and the caret just before b, the result is the node for 'b;'. Otherwise
    /// element is returned unchanged.
    /// </summary>
    LanguageElement GetNextSiblingIfStartMatches(LanguageElement element,
        SourcePoint caret) {
        if(element == null)
            return null;
        LanguageElement next = element.NextSibling;
        if(next != null && next.Range.Start == caret)
            return next;
        return element;
    }
    /// <summary>
    /// Prefers the ProjectElement of the open document with that name; otherwise it finds the
    /// SourceFile anywhere in the solution model and returns that file's project. A null or empty
    /// name gives null.
    /// </summary>
    ProjectElement GetDocumentProject(string fullName) {
        if(fullName == null || fullName.Length == 0)
            return null;
        Document document = SolriNex.Documents.Find(fullName);
        if(document != null && document.ProjectElement != null)
            return document.ProjectElement;

        SolutionElement solution = ActiveSolution;
        if(solution == null)
            return null;

        SourceFile sourceFile = solution.FindSourceFile(fullName);
        if(sourceFile == null)
            return null;

        return sourceFile.Project as ProjectElement;
    }
    /// <summary>
    /// A null buffer is ignored; otherwise the buffer's file name is used.
    /// </summary>
    void InvalidateProjectSymbols(ITextBuffer buffer) {
        if(buffer != null)
            InvalidateProjectSymbols(buffer.FullName);
    }
    /// <summary>
    /// Invalidates the symbols of that single file in the project that owns it; files not found in
    /// the model are ignored. It runs on text changes, reloads, buffer changes and before each
    /// parse.
    /// </summary>
    void InvalidateProjectSymbols(string fullName) {
        if(fullName == null || fullName.Length == 0)
            return;
        ProjectElement project = GetDocumentProject(fullName);
        if(project != null)
            project.InvalidateProjectSymbols(fullName);
    }


    /// <summary>
    /// Counts the letters directly before the point, scanning backwards; digits, underscores and
    /// punctuation stop the count. Example: 'x = fooBar' gives 6.
    /// </summary>
    int GetWordLeftCharCount(string left) {
        if(left == null || left.Length == 0)
            return 0;

        int result = 0;
        for(int i = left.Length - 1; i >= 0; i--) {
            if(!char.IsLetter(left[i]))
                break;
            result++;
        }
        return result;
    }
    /// <summary>
    /// Counts letters from the start of the text up to the first non-letter. Example: 'Baz(1)'
    /// gives 3.
    /// </summary>
    int GetWordRightCharCount(string right) {
        if(right == null || right.Length == 0)
            return 0;

        int result = 0;
        for(int i = 0; i < right.Length; i++) {
            if(!char.IsLetter(right[i]))
                break;
            result++;
        }
        return result;
    }
    /// <summary>
    /// Checks whether the file's using list holds the namespace, comparing the list values exactly
    /// and case-sensitively. A null target file means the active source file; no file or an empty
    /// list gives false.
    /// </summary>
    bool NamespaceReferenceExists(SourceFile targetFile, string namespaceName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(namespaceName))
            return false;

        if(targetFile == null)
            targetFile = ActiveSourceFile;
        if(targetFile == null)
            return false;

        SortedList refList = targetFile.UsingList;
        if(refList == null || refList.Count == 0)
            return false;

        int count = refList.Count;
        for(int i = 0; i < count; i++) {
            string namespaceReference = (string)refList.GetByIndex(i);
            if(namespaceReference == namespaceName)
                return true;
        }
        return false;
    }
    /// <summary>
    /// Any '&lt;' or '(' counts as generic syntax, so both List&lt;int&gt; and List(Of Integer)
    /// match. GetDeclaration then parses such a name instead of resolving it as a plain name.
    /// </summary>
    bool IsGenericTypeName(string identifier) {
        if(identifier == null || identifier.Length == 0)
            return false;
        return identifier.IndexOfAny(new char[] { '<', '(' }) >= 0;
    }
    /// <summary>
    /// Resolves the type of the declaration. A type reference of the BaseReference kind is resolved
    /// a second time through its BaseType; any other result that is not a type element gives null.
    /// </summary>
    ITypeElement GetDeclarationType(IElement declaration) {
        IElement resolvedDeclaration =
            ParserServices.SourceTreeResolver.ResolveElementType(declaration);
        if(resolvedDeclaration == null)
            return null;

        ITypeElement result = resolvedDeclaration as ITypeElement;
        if(result != null)
            return result;

        ITypeReferenceExpression typeRef =
            resolvedDeclaration as ITypeReferenceExpression;
        if(typeRef != null && typeRef.TypeReferenceType == TypeReferenceType.BaseReference)
            return ParserServices.SourceTreeResolver.ResolveExpression(typeRef.BaseType) as ITypeElement;

        return null;
    }
    /// <summary>
    /// Only reference expressions whose qualifiers QualifiedExpressionHelper reports as clean are
    /// resolved, and the result is null unless it resolves to a namespace.
    /// </summary>
    INamespaceElement GetNamespace(Expression expr) {
        if(expr == null || !(expr is ReferenceExpressionBase))
            return null;
        bool hasCleanReferences = QualifiedExpressionHelper.HasCleanReferences(expr);
        if(!hasCleanReferences)
            return null;
        return expr.Resolve(Resolver) as INamespaceElement;
    }
    /// <summary>
    /// True when the caret's namespace is the given namespace or lies inside it. Example with
    /// operator '.': active A.B.C matches A.B through the prefix 'A.B.', while active A.BC does not
    /// match A.B because the operator must follow the name.
    /// </summary>
    bool TypeInsideActiveNamespace(string namespaceName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(namespaceName))
            return false;

        string activeName = SolriNex.Source.ActiveNamespaceName;
        if(SolriNex.StrUtil.IsNullOrEmpty(activeName))
            return false;

        if(activeName == namespaceName)
            return true;

        if(activeName.StartsWith(namespaceName
                + SolriNex.Language.TypeAccessOperator))
            return true;

        return false;
    }
    /// <summary>
    /// For each activated type parameter, resolves its type, shortens that type's name for the
    /// target file and replaces the first occurrence of the full name in fullName. Example:
    /// List&lt;System.Text.StringBuilder&gt; with System.Text imported becomes
    /// List&lt;StringBuilder&gt;. Parameters whose name does not shorten or whose full name is not
    /// found in the string are skipped.
    /// </summary>
    string StripNamespacesInTypeParameters(SourceFile targetFile,
        IGenericElement genericElement, string fullName) {
        if(targetFile == null || genericElement == null)
            return fullName;
        ITypeParameterCollection typeParameters =
            genericElement.TypeParameters;
        if(typeParameters == null || typeParameters.Count == 0)
            return fullName;

        foreach(ITypeParameter parameter in typeParameters) {
            if(parameter == null)
                continue;
            if(!parameter.IsActivated)
                continue;
            ITypeReferenceExpression activatedType = parameter.ActivatedType;
            if(activatedType == null)
                continue;
            IElement referencedType =
                activatedType.Resolve(ParserServices.SourceTreeResolver);
            if(referencedType == null)
                continue;
            string referencedFullName = referencedType.FullName;
            string strippedFullName =
                StripNamespace(targetFile, referencedFullName);
            if(referencedFullName == strippedFullName)
                continue;

            int startingIndex = fullName.IndexOf(referencedFullName);
            if(startingIndex < 0)
                continue;

            fullName = fullName.Remove(startingIndex,
                referencedFullName.Length);
            fullName = fullName.Insert(startingIndex, strippedFullName);
        }
        return fullName;
    }
    /// <summary>
    /// Uses the element's first file, or the element itself when it is a SourceFile.
    /// </summary>
    SourceFile GetFileNode(IElement element) {
        if(element == null)
            return null;
        SourceFile file = element.FirstFile as SourceFile;
        if(file == null)
            file = element as SourceFile;
        return file;
    }
    /// <summary>
    /// Returns the element's own file when its name matches filePath ignoring case; otherwise the
    /// element's project is searched by path. Null when the element has no project.
    /// </summary>
    SourceFile GetFileNode(IElement element, string filePath) {
        if(element == null || filePath == null || filePath.Length == 0)
            return null;

        SourceFile file = GetFileNode(element);
        if(file != null && string.Compare(file.Name, filePath, true) == 0)
            return file;

        IProjectElement project = element.Project;
        if(project == null)
            return null;

        return project.FindDiskFile(filePath) as SourceFile;
    }
    /// <summary>
    /// Finds the #define behind a macro use by going to the file recorded in macroInfo and taking
    /// the directive that contains the start of the definition's name range.
    /// </summary>
    DefineDirective GetMacroDefinition(IElement element, MacroInfo macroInfo) {
        if(element == null || macroInfo == null || element.Project == null)
            return null;
        string filePath = macroInfo.MacroDefinitionFilePath;
        SourceRange nameRange = macroInfo.MacroDefinitionNameRange;

        SourceFile fileNode = GetFileNode(element, filePath);
        if(fileNode == null)
            return null;
        return GetDefineDirective(fileNode, nameRange.Start);
    }

    /// <summary>
    /// Walks the file's compiler-directive tree and returns the first DefineDirective whose range
    /// contains the point. A null file or the empty point gives null.
    /// </summary>
    DefineDirective GetDefineDirective(SourceFile fileNode,
        SourcePoint point) {
        if(fileNode == null || point.IsEmpty)
            return null;

        SourceTreeEnumerator se =
            new SourceTreeEnumerator(fileNode.CompilerDirectiveRootNode);
        while(se.MoveNext()) {
            LanguageElement element = se.Current as LanguageElement;
            if(element is DefineDirective) {
                if(element.Range.Contains(point))
                    return element as DefineDirective;
            }
        }
        return null;
    }
    /// <summary>
    /// Runs once the host has loaded. It builds the model of the already open solution first and
    /// only then attaches documents opened before the model existed, because those documents are
    /// matched against projects in the new model.
    /// </summary>
    internal void HandleSolriNexLoaded() {
        OpenSolution();
        AssignProjectElementsToOpenDocuments();
    }
    /// <summary>
    /// Wraps the single element in an array so both overloads share the same undo grouping and
    /// reparse.
    /// </summary>
    public void ChangeVisibility(AccessSpecifiedElement element,
        MemberVisibility newVisibility) {
        ChangeVisibility(new AccessSpecifiedElement[] { element },
            newVisibility);
    }
    /// <summary>
    /// Does nothing without an active text document. An unsupported visibility is logged and leaves
    /// the text unchanged. All edits form one undo step, and the document is parsed afterwards even
    /// if an edit failed.
    /// </summary>
    public void ChangeVisibility(AccessSpecifiedElement[] elementList,
        MemberVisibility newVisibility) {
        TextDocument textDocument = SolriNex.Documents.ActiveTextDocument;
        if(textDocument == null)
            return;

        string visibilityName = string.Empty;
        try {
            visibilityName = GetVisibilityName(newVisibility);
        }
        catch(Exception ex) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(ex);
            return;
        }

        SolriNex.UndoStack.BeginUpdate(
            GetUndoDescriptionForVisibilityChange(visibilityName));

        try {
            // Elements are edited from last to first so that, when the list is in document order,
            // each edit leaves the ranges of the elements still waiting unchanged. An exception
            // stops the remaining elements, is logged, and the undo group is still closed.
            int last = elementList.Length - 1;
            for(int index = last; index >= 0; index--)
                ChangeVisibilityInOneElement(textDocument,
                    elementList[index], newVisibility, visibilityName);
        }
        catch(Exception exception) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(exception);
        }
        finally {
            SolriNex.UndoStack.EndUpdate();
        }

        SolriNex.Source.DoParse();
    }
    /// <summary>
    /// Reloads the conditional defines of every project in the model; nothing happens without an
    /// active solution.
    /// </summary>
    void ehSolutionConfigurationChanged(SolutionConfigurationChangedEventArgs ea) {
        SolutionElement solution = SolriNex.Source.ActiveSolution;
        if(solution == null)
            return;
        foreach(ProjectElement project in solution.AllProjects)
            ReloadProjectDefines(project);
    }
    /// <summary>
    /// Returns null unless project.Object is a VSProject. Any exception raised while reading it is
    /// logged, and null is returned.
    /// </summary>
    VSLangProj.VSProject GetVSLangProject(EnvDTE.Project project) {
        if(project == null)
            return null;

        VSLangProj.VSProject result = null;
        try {
            if(!(project.Object is VSLangProj.VSProject))
                return null;
            result = (VSLangProj.VSProject)project.Object;
        }
        catch(Exception ex) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(ex);
        }
        return result;
    }
    /// <summary>
    /// Matches model projects by Name, so every project with that name is processed. For projects
    /// backed by a VSProject, each assembly reference gets SyncIfNeeded before the defines are
    /// reloaded; other projects are skipped.
    /// </summary>
    void ehProjectConfigurationChanged(DevExpress.SolriNex.Common.EventsArgs.ProjectConfigurationChangedEventArgs ea) {
        string projectName = ea.ProjectName;
        if(string.IsNullOrEmpty(projectName))
            return;
        SolutionElement solution = SolriNex.Source.ActiveSolution;
        if(solution == null)
            return;
        foreach(ProjectElement project in solution.AllProjects) {
            if(projectName != project.Name)
                continue;
            EnvDTE.Project dteProject = SolriNex.Solution.FindEnvDTEProject(project.FullName);
            VSLangProj.VSProject vsProject = GetVSLangProject(dteProject);
            if(vsProject != null) {
                if(project.AssemblyReferences != null) {
                    for(int i = 0; i < project.AssemblyReferences.Count; i++) {
                        AssemblyReference assemblyReference = project.AssemblyReferences[i] as AssemblyReference;
                        if(assemblyReference != null)
                            assemblyReference.SyncIfNeeded(vsProject);
                    }
                }
                ReloadProjectDefines(project);
            }
        }
    }

    /// <summary>
    /// Asks the language's project loader to reload defines and return the paths of files they
    /// affect. Each affected file found in the model is marked for symbol rebuild and reload, and
    /// the batch is queued for parsing. A missing IDE project or loader, or an empty result, queues
    /// nothing.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ReloadProjectDefines(ProjectElement project) {
        if(project == null)
            return;
        EnvDTE.Project dteProject = LanguageServices.GetActiveEnvDTEProject(project);
        if(dteProject == null)
            return;
        ProjectLoaderBase projectLoader = SolriNex.Language.GetProjectLoader(dteProject);
        if(projectLoader == null)
            return;
        string[] changedFiles = projectLoader.ReloadDefines(project, dteProject);
        if(changedFiles == null || changedFiles.Length == 0)
            return;
        NodeList changedNodes = new NodeList();
        for(int i = 0; i < changedFiles.Length; i++) {
            SourceFile file = project.FindDiskFile(changedFiles[i]);
            if(file == null)
                continue;
            file.SymbolsBuilt = false;
            file.NeedReload = true;
            changedNodes.Add(file);
        }
        if(changedNodes != null && changedNodes.Count > 0)
            _SolutionController.ParseFiles(changedNodes);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DeclareNamespaceReference instead.")]
    public void DeclareReference(string aNamespace) {
        DeclareNamespaceReference(aNamespace);
    }
    /// <summary>
    /// Parses a type name with the active language's expression parser and parents the result to
    /// the caret node, so later resolution of the expression starts from the caret's scope. Null
    /// for an empty name, a missing parser or a failed parse.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public TypeReferenceExpression GetTypeRefExpression(string identifier) {
        if(identifier == null || identifier.Length == 0)
            return null;
        ExpressionParserBase expressionParser =
            SolriNex.Language.GetActiveExpressionParser();
        if(expressionParser == null)
            return null;
        TypeReferenceExpression result =
            expressionParser.ParseTypeReferenceExpression(identifier);
        if(result == null)
            return null;
        result.SetParent(Active);

        return result;
    }
    /// <summary>
    /// Returns the reference's element type, or null when HasElementType is false.
    /// </summary>
    ITypeReferenceExpression GetBaseType(ITypeReferenceExpression element) {
        if(element == null)
            return null;
        if(!element.HasElementType)
            return null;
        return element.GetElementType();
    }

    /// <summary>
    /// True only for elements that are not macros, in a language that supports macros, whose whole
    /// range lies inside one of the macro ranges recorded for their file.
    /// </summary>
    public bool InMacroCall(LanguageElement element) {
        if(element == null)
            return false;
        string languageID =
            ParserServices.LanguageService.GetLanguageID(element);
        if(!ParserServices.LanguageService.SupportsMacroses(languageID))
            return false;
        if(element.ElementType == LanguageElementType.Macro)
            return false;
        SourceFile fileNode = element.FileNode;
        if(fileNode == null)
            return false;
        MacroInfoCollection macroInfoCollection = fileNode.MacroRanges;
        return macroInfoCollection != null
            && macroInfoCollection.ContainsFullRange(element.Range);
    }
    /// <summary>
    /// Searches the active project's assembly references. A trailing '*' turns the name into a
    /// prefix: System.Web* matches any identity starting with system.web. Otherwise an identity
    /// that holds a path is reduced to its file name without extension, so dir\Foo.Bar.dll gives
    /// foo.bar, which is compared with the name ignoring case.
    /// </summary>
    public bool AssemblyReferenced(string assemblyName) {
        if(assemblyName == null || assemblyName == string.Empty)
            return false;

        ProjectElement project = ActiveProject;
        if(project == null || project.AssemblyReferences == null)
            return false;
        bool compareIdentityStart = assemblyName.EndsWith("*");
        if(compareIdentityStart)
            assemblyName = assemblyName.Substring(0, assemblyName.Length - 1);
        assemblyName = assemblyName.ToLower();

        for(int i = 0; i < project.AssemblyReferences.Count; i++) {
            AssemblyReference reference =
                project.AssemblyReferences[i] as AssemblyReference;
            if(reference == null || reference.Identity == null)
                continue;
            string referenceIdentity = reference.Identity.ToLower();
            if(compareIdentityStart) {
                if(referenceIdentity.StartsWith(assemblyName))
                    return true;
            }
            else {
                string right = referenceIdentity;
                if(right.Contains(@"\"))
                    right = System.IO.Path.GetFileNameWithoutExtension(right);
                if(string.Compare(right, assemblyName, true) == 0)
                    return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Forwards to NamespaceReferenceHelper, which adds the namespace reference.
    /// </summary>
    public void DeclareNamespaceReference(string namespaceName) {
        NamespaceReferenceHelper.DeclareReference(namespaceName);
    }
    /// <summary>
    /// Looks for a local declaration of the identifier that is visible from the node before the
    /// caret, or from Active when no such node exists.
    /// </summary>
    public bool DeclaresLocal(string identifier) {
        if(SolriNex.StrUtil.IsNullOrEmpty(identifier))
            return false;
        LanguageElement startNode = GetActiveOrNodeBeforeCaret();
        LanguageElement declaration = SolriNex.Refactoring.FindLocalDeclaration(
            startNode, identifier);
        return (declaration != null);
    }
    /// <summary>
    /// Resolves the declared type of each local in the caret's method or property and tests it with
    /// ITypeElement.Is against fullName. Locals without a type reference, or whose type does not
    /// resolve, are skipped.
    /// </summary>
    public bool DeclaresLocalOfType(string fullName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(fullName))
            return false;

        LanguageElement activeElement = ActiveMethodOrProperty;
        LanguageElementCollection localDeclarations =
            SolriNex.Refactoring.FindAllLocalDeclarations(activeElement);
        foreach(BaseVariable declaration in localDeclarations) {
            TypeReferenceExpression typeRefExp = declaration.MemberTypeReference;
            if(typeRefExp == null)
                continue;
            ITypeElement declarationType =
                typeRefExp.Resolve(ParserServices.SourceTreeResolver)
                as ITypeElement;
            if(declarationType == null)
                continue;
            if(declarationType.Is(fullName))
                return true;
        }
        return false;
    }
    /// <summary>
    /// Searches only the active type's own members; base types are not searched, unlike HasMember.
    /// </summary>
    public bool DeclaresMember(string memberName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(memberName))
            return false;

        TypeDeclaration activeType = ActiveType as TypeDeclaration;
        if(activeType == null)
            return false;

        IMemberElement member = GetMember(activeType, memberName, false);
        return member != null;
    }
    /// <summary>
    /// Tests the caret's type, taken from the project model when one is active, against the
    /// ancestor name.
    /// </summary>
    public bool DescendsFrom(string ancestorClassName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(ancestorClassName))
            return false;

        ITypeElement startElement = GetStartTypeDeclaration();
        if(startElement == null)
            return false;

        return startElement.DescendsFrom(ancestorClassName);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void DoParse() {
        DoParse(null);
    }
    /// <summary>
    /// A null document means the active text document, and without one nothing happens. Unlike
    /// ParseIfNeeded, the parse always runs.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void DoParse(TextDocument textDocument) {
        if(textDocument == null) {
            textDocument = SolriNex.Documents.ActiveTextDocument;
            if(textDocument == null)
                return;
        }

        textDocument.DoParse();
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement ElementFromLocation(string location) {
        return null;
    }
    /// <summary>
    /// An empty name gives null; otherwise resolution starts from the caret node.
    /// </summary>
    public ITypeElement FindType(string typeName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(typeName))
            return null;
        return FindType(typeName, Active);
    }
    /// <summary>
    /// Builds a fresh resolver on every call. The name is parsed as a type reference and resolved;
    /// if that fails, it is resolved by name from startNode. A type-reference result is followed to
    /// its element type and resolved again. A name the language cannot parse returns null before
    /// the name-based fallback runs.
    /// </summary>
    public ITypeElement FindType(string typeToFind, LanguageElement startNode) {
        SourceTreeResolverOptions options = new SourceTreeResolverOptions();
        SourceTreeResolver resolver = new SourceTreeResolver(options);

        TypeReferenceExpression typeRef = GetTypeRefExpression(typeToFind);
        if(typeRef == null)
            return null;

        IElement element = resolver.ResolveType(typeRef);
        if(element == null)
            element = resolver.ResolveType(startNode, typeToFind);

        if(element == null)
            return null;

        if(element is ITypeElement)
            return (ITypeElement)element;

        if(element is ITypeReferenceExpression) {
            ITypeReferenceExpression baseType =
                GetBaseType((ITypeReferenceExpression)element);
            if(baseType == null)
                return null;
            return resolver.ResolveType(baseType) as ITypeElement;
        }

        return null;
    }
    public IElementCollection FindTypes(string typeToFind) {
        return FindTypes(typeToFind, Active);
    }
    /// <summary>
    /// Returns every type the name can resolve to from startNode, using a new resolver with default
    /// options.
    /// </summary>
    public IElementCollection FindTypes(string typeToFind,
        LanguageElement startNode) {
        SourceTreeResolverOptions options = new SourceTreeResolverOptions();
        SourceTreeResolver resolver = new SourceTreeResolver(options);

        return resolver.ResolveTypes(startNode, typeToFind, false);
    }
    public CommentCollection GetCommentsFromNodes(NodeList nodes) {
        return SourceModelUtils.GetCommentsFromNodes(nodes);
    }
    public void GetCommentsFromNodes(CommentCollection comments, NodeList nodes) {
        SourceModelUtils.GetCommentsFromNodes(comments, nodes);
    }
    public CommentCollection GetComments(SourceFile file) {
        return SourceModelUtils.GetComments(file);
    }
    public void GetComments(CommentCollection comments,
        CodeElement element) {
        SourceModelUtils.GetComments(comments, element);
    }
    public CommentCollection GetComments(CodeElement element) {
        return SourceModelUtils.GetComments(element);
    }
    public IPropertyElement GetProperty(ITypeElement type, string propertyName) {
        return GetProperty(type, propertyName, true);
    }
    /// <summary>
    /// Property, method and member lookups all go through the filtered GetMember; the overloads
    /// without the flag search base types.
    /// </summary>
    public IPropertyElement GetProperty(ITypeElement type, string propertyName,
        bool searchInBaseTypes) {
        return GetMember(type, propertyName, ElementFilters.Property, searchInBaseTypes) as IPropertyElement;
    }
    public IMethodElement GetMethod(ITypeElement type, string methodName) {
        return GetMethod(type, methodName, true);
    }
    public IMethodElement GetMethod(ITypeElement type, string methodName,
        bool searchInBaseTypes) {
        return GetMember(type, methodName, ElementFilters.Method, searchInBaseTypes) as IMethodElement;
    }
    public IMemberElement GetMember(ITypeElement type, string name) {
        return GetMember(type, name, true);
    }
    public IMemberElement GetMember(ITypeElement type, string name,
        bool searchInBaseTypes) {
        return GetMember(type, name, ElementFilters.Member, searchInBaseTypes);
    }
    /// <summary>
    /// A null type or name gives null; otherwise the type searches its members with the filter.
    /// </summary>
    public IMemberElement GetMember(ITypeElement type, string name,
        IElementFilter filter, bool searchInBaseTypes) {
        if(type == null || name == null)
            return null;
        return type.FindMember(name, filter, searchInBaseTypes);
    }
    /// <summary>
    /// Collects the doc comments of every node in order. Nodes that are not CodeElements add
    /// nothing, because GetXmlDocComments returns an empty collection for null.
    /// </summary>
    public CommentCollection GetXmlDocCommentsFromNodes(NodeList nodes) {
        CommentCollection comments = new CommentCollection();
        for(int i = 0; i < nodes.Count; i++) {
            CodeElement element = nodes[i] as CodeElement;
            comments.AddRange(GetXmlDocComments(element));
        }
        return comments;
    }
    /// <summary>
    /// Adds into the caller's collection instead of allocating one per level; null arguments do
    /// nothing.
    /// </summary>
    public void GetXmlDocCommentsFromNodes(CommentCollection comments,
        NodeList nodes) {
        if(comments == null || nodes == null)
            return;
        for(int i = 0; i < nodes.Count; i++) {
            CodeElement element = nodes[i] as CodeElement;
            GetXmlDocComments(comments, element);
        }
    }
    public CommentCollection GetXmlDocComments(SourceFile file) {
        return file.AllXmlDocComments;
    }
    /// <summary>
    /// Depth-first: first the element's own doc comment, then those found in its detail nodes, then
    /// those in its child nodes.
    /// </summary>
    public CommentCollection GetXmlDocComments(CodeElement element) {
        CommentCollection commentCollection = new CommentCollection();
        if(element != null) {
            if(element.DocComment != null)
                commentCollection.Add(element.DocComment);
            commentCollection.AddRange(
                GetXmlDocCommentsFromNodes(element.DetailNodes));
            commentCollection.AddRange(
                GetXmlDocCommentsFromNodes(element.Nodes));
        }
        return commentCollection;
    }
    public void GetXmlDocComments(CommentCollection comments,
        CodeElement element) {
        if(comments == null || element == null)
            return;
        if(element.DocComment != null)
            comments.Add(element.DocComment);
        GetXmlDocCommentsFromNodes(comments, element.DetailNodes);
        GetXmlDocCommentsFromNodes(comments, element.Nodes);
    }
    public bool GetBlockNecessityAt(SourcePoint point) {
        // True: In a situation where a block can be inserted, but is not
        // False: If there is a block, or in a place where a block cannot be inserted
        ParentingStatement parent = GetNearestParentingStatement(point);
        if(parent == null)
            return false;
        return parent.HasBlock == false;
    }
    public LanguageElement GetCommonParent(LanguageElement firstElement,
        LanguageElement secondElement, bool checkNodes) {
        return SourceModelUtils.GetCommonParent(firstElement,
            secondElement, checkNodes);
    }
    public LanguageElement GetCommonParent(LanguageElement firstElement,
        LanguageElement secondElement) {
        return SourceModelUtils.GetCommonParent(firstElement, secondElement);
    }
    public LanguageElement GetFileNode(TextDocument textDocument) {
        if(textDocument == null)
            return null;
        return textDocument.FileNode;
    }
    public IdentifierList GetIdentifierList(LanguageElement startNode,
        int startLine, int startOffset) {
        return new IdentifierList(startNode, startLine, startOffset);
    }


    /// <summary>
    /// Gathers every namespace part in the solution whose Location equals the name exactly.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public NamespaceCollection GetNamespaces(string namespaceName) {
        NamespaceCollection result = new NamespaceCollection(namespaceName);
        SolutionElement solution = ActiveSolution;
        if(solution == null)
            return result;
        foreach(Namespace ns in solution.AllNamespaces)
            if(ns.Location == namespaceName)
                result.Add(ns);
        return result;
    }
    /// <summary>
    /// Groups all namespace parts in the solution by Location, with one NamespaceCollection per
    /// distinct name.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public Hashtable GetAllNamespacesHashtable() {
        Hashtable hashtable = new Hashtable();
        SolutionElement solution = ActiveSolution;
        foreach(Namespace ns in solution.AllNamespaces) {
            string key = ns.Location;
            NamespaceCollection namespaceCollection;
            if(hashtable.ContainsKey(key))
                namespaceCollection = (NamespaceCollection)hashtable[key];
            else {
                namespaceCollection = new NamespaceCollection(key);
                hashtable.Add(key, namespaceCollection);
            }
            namespaceCollection.Add(ns);
        }
        return hashtable;
    }
    /// <summary>
    /// Forwards to NamespaceReferenceHelper for the project's ASP imports.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public StringCollection GetAspImportedNamespaces(
        ProjectElement project) {
        return NamespaceReferenceHelper.GetAspImportedNamespaces(project);
    }
    public LanguageElement GetNodeAt(int line, int column) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNodeAt(line, column);
    }
    /// <summary>
    /// Returns the deepest child at the position, or the file node itself when the position lies
    /// inside it but in no child; null when the position is outside it.
    /// </summary>
    public LanguageElement GetNodeAt(LanguageElement fileNode, int line, int column) {
        if(fileNode == null)
            return null;
        LanguageElement isResult = fileNode.GetChildAt(line, column);
        if(isResult == null && fileNode.Contains(line, column)) isResult = fileNode;
        return isResult;
    }
    public LanguageElement GetNodeAt(EnvDTE.TextPoint textPoint) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNodeAt(textPoint);
    }
    public LanguageElement GetNodeAt(EditPoint editPoint) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNodeAt(editPoint);
    }
    public LanguageElement GetNodeAt(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNodeAt(sourcePoint);
    }
    public LanguageElement GetNodeBefore(DevExpress.SolriNex.StructuralParser.SourcePoint point,
        LanguageElement topNode) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNodeBefore(point, topNode);
    }
    public LanguageElement GetNodeBefore(DevExpress.SolriNex.StructuralParser.SourcePoint point) {
        return this.GetNodeBefore(point, null);
    }
    public LanguageElement GetNonBorderingParent(SourceRange range) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetNonBorderingParent(range);
    }
    /// <summary>
    /// Node just before the caret, falling back to Active; local-declaration searches start here.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement GetActiveOrNodeBeforeCaret() {
        SourcePoint caret = SolriNex.Caret.SourcePoint;
        return GetActiveOrNodeBefore(caret);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement GetActiveOrNodeBefore(SourcePoint point) {
        LanguageElement result = GetNodeBefore(point);
        if(result == null)
            result = Active;
        return result;
    }
    /// <summary>
    /// Finds, among the direct children of the common parent, the child that is or contains each
    /// node. Both outputs stay null unless both are found. Example: for statements inside two
    /// different if blocks of one method body, the outputs are the two if statements.
    /// </summary>
    public void GetParentsThatAreSiblings(LanguageElement startNode,
        LanguageElement aEndNode, out LanguageElement aParentStartNode,
        out LanguageElement aParentEndNode) {
        aParentStartNode = null;
        aParentEndNode = null;
        LanguageElement parent = GetCommonParent(startNode, aEndNode);
        if(parent != null) {
            LanguageElement startNodeParent = null;
            LanguageElement endNodeParent = null;
            for(int i = 0; i < parent.NodeCount; i++) {
                LanguageElement siblingCandidate = parent.Nodes[i] as LanguageElement;
                if(startNodeParent == null && siblingCandidate.Parents(startNode)
                    || (siblingCandidate == startNode))
                    startNodeParent = siblingCandidate;
                if(endNodeParent == null && siblingCandidate.Parents(aEndNode)
                    || (siblingCandidate == aEndNode))
                    endNodeParent = siblingCandidate;
                if(startNodeParent != null && endNodeParent != null)
                    break;
            }
            if(startNodeParent != null && endNodeParent != null) {
                aParentStartNode = startNodeParent;
                aParentEndNode = endNodeParent;
            }
        }
    }
    internal LanguageElement GetRegionChildNodeAt(int line, int column) {
        return GetRegionChildNodeAt(SolriNex.Documents.ActiveTextDocument,
            line, column);
    }
    internal LanguageElement GetRegionChildNodeAt(TextDocument textDocument,
        int line, int column) {
        if(textDocument == null)
            return null;
        return textDocument.GetRegionChildNodeAt(line, column);
    }
    /// <summary>
    /// Climbs out of comments, so a comment inside a region still reports that region; null when
    /// the node reached is not a RegionDirective.
    /// </summary>
    public RegionDirective GetRegionAt(int line, int column) {
        LanguageElement node = GetRegionChildNodeAt(line, column);
        while(node != null && node is Comment)
            node = node.Parent;

        if(node is RegionDirective)
            return (RegionDirective)node;

        return null;
    }
    public RegionDirective GetRegionAt(SourcePoint sourcePoint) {
        return GetRegionAt(sourcePoint.Line, sourcePoint.Offset);
    }
    /// <summary>
    /// Empty when the caret is not inside a Member; otherwise the member's declared type name.
    /// </summary>
    public string GetReturnTypeName() {
        LanguageElement member = SolriNex.Source.ActiveMethodOrProperty;
        if(member == null)
            return string.Empty;
        if(!(member is Member))
            return string.Empty;
        Member typedMember = (Member)member;
        return typedMember.MemberType;
    }
    /// <summary>
    /// Returns the file's own strings when it implements ITextStrings, otherwise an empty
    /// collection.
    /// </summary>
    public TextStringCollection GetStrings(LanguageElement file) {
        TextStringCollection strings = new TextStringCollection();
        if(file is ITextStrings) {
            return ((ITextStrings)file).TextStrings;
        }
        return strings;
    }
    /// <summary>
    /// Empty string unless the element declares an identifier.
    /// </summary>
    public string GetTypeName(LanguageElement element) {
        if(element == null)
            return "";
        if(!element.DeclaresIdentifier)
            return "";

        return element.GetTypeName();
    }
    /// <summary>
    /// The type name of the local the identifier names where the caret is (as DeclaresLocal finds it);
    /// empty when there is none.
    /// </summary>
    public string GetTypeName(string identifier) {
        if(SolriNex.StrUtil.IsNullOrEmpty(identifier))
            return "";
        return GetTypeName(SolriNex.Refactoring.FindLocalDeclaration(GetActiveOrNodeBeforeCaret(), identifier));
    }
    public TextString GetStringAt(int line, int column) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return null;
        return document.GetStringAt(line, column);
    }
    /// <summary>
    /// A null edit point gives null; its line and character offset are used as the position.
    /// </summary>
    public TextString GetStringAt(EnvDTE.EditPoint editPoint) {
        if(editPoint == null)
            return null;
        return GetStringAt(editPoint.Line, editPoint.LineCharOffset);
    }
    /// <summary>
    /// The empty point gives null.
    /// </summary>
    public TextString GetStringAt(DevExpress.SolriNex.StructuralParser.SourcePoint sourcePoint) {
        if(sourcePoint == DevExpress.SolriNex.StructuralParser.SourcePoint.Empty)
            return null;
        return GetStringAt(sourcePoint.Line, sourcePoint.Offset);
    }
    /// <summary>
    /// For a type, or for an element whose declared type resolves to a type, returns that type's
    /// members; anything else gives null.
    /// </summary>
    ICollection GetQualifiedTypesForType(IElement qualifierDeclaration) {
        if(qualifierDeclaration == null)
            return null;

        ITypeElement typeElement = qualifierDeclaration as ITypeElement;

        if(typeElement == null) {
            IHasType hasType = qualifierDeclaration as IHasType;
            if(hasType != null) {
                ITypeReferenceExpression trExp = hasType.Type;
                if(trExp != null)
                    typeElement =
                        trExp.Resolve(ParserServices.SourceTreeResolver)
                        as ITypeElement;
            }
        }

        if(typeElement == null)
            return null;

        return typeElement.Members;
    }
    /// <summary>
    /// Returns the types of a namespace element; anything else gives null.
    /// </summary>
    ICollection GetQualifiedTypesForNamespace(IElement qualifierDeclaration) {
        if(qualifierDeclaration == null)
            return null;

        INamespaceElement nsElement = qualifierDeclaration as INamespaceElement;

        if(nsElement == null)
            return null;

        return nsElement.Types;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use StripNamespace instead.")]
    public string GetSimpleTypeName(string typeFullName) {
        return StripNamespace(typeFullName);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use StripNamespace instead.")]
    public string GetSimpleTypeName(ITypeElement typeElement) {
        return StripNamespace(typeElement);
    }

    /// <summary>
    /// The active source file decides which namespaces can be dropped from the name.
    /// </summary>
    public string StripNamespace(string typeFullName) {
        SourceFile file = ActiveSourceFile;
        return StripNamespace(file, typeFullName);
    }

    public string StripNamespace(string typeName, ITypeElement typeElement) {
        SourceFile file = SolriNex.Source.ActiveSourceFile;
        return StripNamespace(file, typeElement, typeName, true);
    }
    public string StripNamespace(ITypeElement typeElement) {
        return StripNamespace(typeElement, true);
    }
    public string StripNamespace(ITypeElement typeElement,
        bool checkForBuiltInType) {
        SourceFile file = SolriNex.Source.ActiveSourceFile;
        return StripNamespace(file, typeElement, string.Empty,
            checkForBuiltInType);
    }
    /// <summary>
    /// Built-in type names are returned unchanged, as are names that FindType cannot resolve from
    /// the caret.
    /// </summary>
    public string StripNamespace(SourceFile targetFile, string typeFullName) {
        // VB: .NET Framework built-in types do not have namespaces
        if(SolriNex.Language.IsBuiltInType(typeFullName))
            return typeFullName;

        ITypeElement typeDeclaration = FindType(typeFullName);

        if(typeDeclaration == null)
            return typeFullName;

        return StripNamespace(targetFile, typeFullName, typeDeclaration);
    }
    public string StripNamespace(SourceFile targetFile, ITypeElement typeElement) {
        return StripNamespace(targetFile, typeElement, true);
    }
    public string StripNamespace(SourceFile targetFile, string typeName,
        ITypeElement typeElement) {
        return StripNamespace(targetFile, typeElement, typeName, true);
    }
    public string StripNamespace(SourceFile targetFile,
        ITypeElement typeElement, bool checkForBuiltInType) {
        return StripNamespace(targetFile, typeElement,
            string.Empty, checkForBuiltInType);
    }

    /// <summary>
    /// Works out how short the type name can be in targetFile. It starts from typeName or, when
    /// that is empty, from the language's full name of the type. The namespace is cut when the file
    /// references it, when the caret's namespace is it or lies inside it, or when it is among the
    /// imported namespaces; otherwise only the project's root namespace is cut, where the project
    /// supports one. Type arguments are shortened next, and the result is checked against
    /// ambiguity.
    /// </summary>
    string StripNamespace(SourceFile targetFile, ITypeElement typeElement,
        string typeName, bool checkForBuiltInType) {
        string resultFullName = string.Empty;
        if(typeElement == null)
            return resultFullName;

        resultFullName = typeName;
        if(SolriNex.StrUtil.IsNullOrEmpty(resultFullName))
            resultFullName =
                SolriNex.Language.GetElementFullName(typeElement);

        // VB: .NET Framework built-in types do not have namespaces
        if(checkForBuiltInType && SolriNex.Language.IsBuiltInType(resultFullName))
            return SolriNex.Language.GetSimpleTypeName(resultFullName);

        // Types outside any namespace keep their full name.
        INamespaceElement parentNamespace = typeElement.ParentNamespace;
        if(parentNamespace == null)
            return resultFullName;

        string namespaceFullName =
            SolriNex.Language.GetElementFullName(parentNamespace);

        if(NamespaceReferenceExists(targetFile, namespaceFullName))
            resultFullName =
                CutNamespaceFromFullTypeName(resultFullName, namespaceFullName);

        else if(TypeInsideActiveNamespace(parentNamespace.FullName))
            resultFullName =
                CutNamespaceFromFullTypeName(resultFullName, namespaceFullName);
        else if(ContainsInImportedNamespaces(namespaceFullName))
            resultFullName =
                CutNamespaceFromFullTypeName(resultFullName, namespaceFullName);
        else {
            ProjectElement project = typeElement.Project as ProjectElement;
            if(project != null && project.SupportsRootNamespace) {
                if(!string.IsNullOrEmpty(project.RootNamespace)) {
                    resultFullName = CutNamespaceFromFullTypeName(
                        resultFullName, project.RootNamespace);
                }
            }
        }
        // The name's type arguments are shortened the same way.
        IGenericElement genericTypeElement = typeElement;
        if(genericTypeElement != null)
            resultFullName =
                StripNamespacesInTypeParameters(targetFile, genericTypeElement,
                resultFullName);

        // If the shortened name resolves from the caret to a different type, the typeName argument
        // is returned instead. Example: Foo.Timer shortened to Timer while another Timer is
        // visible would bind to the wrong type.
        ITypeElement type = SolriNex.Source.FindType(resultFullName);
        if(type != null && type.FullName != typeElement.FullName)
            return typeName;

        return resultFullName;
    }
    /// <summary>
    /// Removes namespaceName and one separator from the front of fullTypeName. Example:
    /// System.Collections.ArrayList with System.Collections gives ArrayList. Nothing is cut when
    /// the namespace is not shorter than the name, is not a prefix, or is followed by a character
    /// that continues an identifier, as with System and SystemX.Foo. An empty type name gives
    /// empty, and an empty namespace returns the name unchanged.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string CutNamespaceFromFullTypeName(string fullTypeName,
        string namespaceName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(fullTypeName))
            return string.Empty;
        if(SolriNex.StrUtil.IsNullOrEmpty(namespaceName))
            return fullTypeName;
        if(namespaceName.Length >= fullTypeName.Length)
            return fullTypeName;
        if(!fullTypeName.StartsWith(namespaceName))
            return fullTypeName;
        // This check keeps a namespace that matches only part of a longer identifier from being
        // cut.
        if(SolriNex.Language.IsTrailingIdentifierChar(fullTypeName[namespaceName.Length]))
            return fullTypeName;

        fullTypeName = fullTypeName.Remove(0, namespaceName.Length + 1);
        // A separator longer than one character, such as "::", leaves one non-letter character
        // behind, which is dropped here. A leading '_' belongs to the name and is kept.
        if(!char.IsLetter(fullTypeName[0]) && fullTypeName[0] != '_')
            fullTypeName = fullTypeName.Substring(1);
        return fullTypeName;
    }
    /// <summary>
    /// Matching is case-insensitive unless the active document's language extension is
    /// case-sensitive; with no extension it is also case-insensitive. Without an active document
    /// the result is false.
    /// </summary>
    bool ContainsInImportedNamespaces(string namespaceFullName) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return false;

        LanguageExtensionBase extension = document.LanguageExtension;
        bool triggersAreCaseInsensetive = ((extension != null)
            && extension.IsCaseSensitive) == false
            ? true
            : false;

        return NamespaceReferenceHelper.ContainsInImportedNamespaces(document,
            namespaceFullName, triggersAreCaseInsensetive);
    }

    /// <summary>
    /// Returns an empty array, never null, when there is no document, view or selection.
    /// </summary>
    public LanguageElement[] GetSelectedNodes() {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if(document == null)
            return new LanguageElement[0];

        TextView view = document.ActiveView;
        if(view == null)
            return new LanguageElement[0];

        if(!view.Selection.Exists)
            return new LanguageElement[0];

        return GetSelectedNodes(document, view, view.Selection.Range);
    }
    /// <summary>
    /// Takes the common parent of the nodes at both ends of the selection, checking nodes, and lets
    /// SourceModelUtils pick the children that fall inside the range.
    /// </summary>
    public LanguageElement[] GetSelectedNodes(TextDocument document,
        TextView view, SourceRange selectionRange) {
        if(document == null || view == null || selectionRange.IsEmpty)
            return new LanguageElement[0];

        LanguageElement startNode = GetNodeAt(selectionRange.Start);
        LanguageElement endNode = GetNodeAt(selectionRange.End);
        LanguageElement parent = GetCommonParent(startNode, endNode, true);

        LanguageElementCollection selectedElements =
            SourceModelUtils.GetSelectedNodes(parent, selectionRange);

        LanguageElement[] resultsArray =
            new LanguageElement[selectedElements.Count];
        selectedElements.CopyTo(resultsArray, 0);

        return resultsArray;
    }

    public Expression GetExpressionInRange(LanguageElement element,
        SourceRange range) {
        return SourceModelUtils.GetExpressionInRange(element, range);
    }


    [EditorBrowsable(EditorBrowsableState.Never)]
    public IMemberElementCollection GetMemberElements(ITypeElement type) {
        if(type == null)
            return null;
        return type.Members;
    }
    /// <summary>
    /// Searches the caret's type including its base types, unlike DeclaresMember.
    /// </summary>
    public bool HasMember(string memberName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(memberName))
            return false;

        ITypeElement parent = GetStartTypeDeclaration();
        if(parent == null)
            return false;

        return GetMember(parent, memberName, true) != null;
    }
    public bool HasMethod(string methodName) {
        if(SolriNex.StrUtil.IsNullOrEmpty(methodName))
            return false;

        ITypeElement parent = GetStartTypeDeclaration();
        if(parent == null)
            return false;

        return GetMethod(parent, methodName, true) != null;
    }
    /// <summary>
    /// Resolves the identifier from the caret, then its type, and then looks for the method
    /// including base types.
    /// </summary>
    public bool HasMethod(string identifier, string methodName) {
        IElement declaration = SolriNex.Source.GetDeclarationAtCaret(identifier);
        return HasMethod(declaration, methodName);
    }
    public bool HasMethod(IElement declaration, string methodName) {
        ITypeElement type = GetDeclarationType(declaration);
        if(type == null)
            return false;

        IMethodElement method = GetMethod(type, methodName);
        return (method != null);
    }
    public bool HasProperty(string identifier, string propertyName) {
        IElement declaration = SolriNex.Source.GetDeclarationAtCaret(identifier);
        return HasProperty(declaration, propertyName);
    }
    /// <summary>
    /// A null declaration, or one whose type does not resolve, gives false; the property search
    /// includes base types.
    /// </summary>
    public bool HasProperty(IElement declaration, string propertyName) {
        if(declaration == null)
            return false;

        ITypeElement type = GetDeclarationType(declaration);
        if(type == null)
            return false;

        IPropertyElement property = GetProperty(type, propertyName);
        return (property != null);
    }
    /// <summary>
    /// A type that is not found gives a null member list and therefore false.
    /// </summary>
    public bool HasStaticInitializer(string fullTypeName) {
        ITypeElement type = FindType(fullTypeName);
        IMemberElementCollection members = GetMemberElements(type);
        bool result = ContainsStaticInitializer(members);

        return result;
    }
    public bool Implements(string fullTypeName, string interfaceName) {
        return Is(fullTypeName, interfaceName);
    }
    public bool Implements(ITypeElement type, string interfaceName) {
        return Is(type, interfaceName);
    }
    public bool Is(string fullTypeName, string ancestorName) {
        ITypeElement type = FindType(fullTypeName);
        return Is(type, ancestorName);
    }
    public bool Is(ITypeElement type, string ancestorName) {
        if(type == null || SolriNex.StrUtil.IsNullOrEmpty(ancestorName))
            return false;
        return type.Is(ancestorName);
    }
    /// <summary>
    /// Elements with Local visibility count as locals, and parameters always do.
    /// </summary>
    public bool IsLocal(LanguageElement languageElement) {
        if(languageElement is AccessSpecifiedElement) {
            AccessSpecifiedElement accessSpecifiedElement = (AccessSpecifiedElement)languageElement;
            if(accessSpecifiedElement.Visibility == MemberVisibility.Local)
                return true;
        }
        else if(languageElement is Param)
            return true;
        return false;
    }
    public bool IsStatic(LanguageElement languageElement) {
        if(languageElement is AccessSpecifiedElement) {
            AccessSpecifiedElement accessSpecifiedElement = (AccessSpecifiedElement)languageElement;
            if(accessSpecifiedElement.IsStatic)
                return true;
        }
        return false;
    }
    /// <summary>
    /// The kinds treated as types here include Union and ModuleDef; ActiveMember uses this test to
    /// stop at the first child of a type.
    /// </summary>
    public bool IsType(LanguageElement languageElement) {
        if(languageElement == null)
            return false;

        return languageElement.ElementType == LanguageElementType.Class
            || languageElement.ElementType == LanguageElementType.Interface
            || languageElement.ElementType == LanguageElementType.Struct
            || languageElement.ElementType == LanguageElementType.ManagedClass
            || languageElement.ElementType == LanguageElementType.ManagedStruct
            || languageElement.ElementType == LanguageElementType.ValueClass
            || languageElement.ElementType == LanguageElementType.ValueStruct
            || languageElement.ElementType == LanguageElementType.InterfaceClass
            || languageElement.ElementType == LanguageElementType.InterfaceStruct
            || languageElement.ElementType == LanguageElementType.ModuleDef
            || languageElement.ElementType == LanguageElementType.Union;
    }
    /// <summary>
    /// Only the three XML doc node kinds listed count; the XmlDocComment itself does not.
    /// </summary>
    public bool IsXmlDocNode(LanguageElement element) {
        if(element == null)
            return false;

        switch(element.ElementType) {
            case LanguageElementType.XmlDocString:
            case LanguageElementType.XmlDocElement:
            case LanguageElementType.XmlDocTag:
                return true;

            default:
                return false;
        }
    }
    /// <summary>
    /// Elements with CompletesPrevious set never count; otherwise statements, variables and
    /// constants do.
    /// </summary>
    public bool IsStatement(LanguageElement element) {
        return (element != null && !element.CompletesPrevious
         && ((element is Statement) || (element is BaseVariable) || (element is Const)));
    }
    /// <summary>
    /// Recognises anonymous types by their interfaces or by the marker name, either as the whole
    /// name or embedded in a longer one.
    /// </summary>
    public bool IsAnonymousType(IElement element) {
        if(element == null)
            return false;
        const string AnonValue = "<$AnonymousTypeElement$>";
        string elementName = element.Name;
        return (element is IAnonymousTypeElement) || (element is IAnonymousTypeReferenceExpression) ||
                    elementName == AnonValue ||
                    (elementName != null && elementName.IndexOf(AnonValue) >= 0);
    }
    /// <summary>
    /// Only activated type parameters are checked, through their activated types.
    /// </summary>
    bool ContainsAnonymousType(ITypeParameterCollection typeParameters) {
        if(typeParameters == null)
            return false;
        foreach(ITypeParameter typeParameter in typeParameters) {
            if(typeParameter.IsActivated) {
                ITypeReferenceExpression activatedType = typeParameter.ActivatedType;
                if(ContainsAnonymousType(activatedType))
                    return true;
            }
        }
        return false;
    }
    /// <summary>
    /// Searches the element recursively for an anonymous type: in its type, parameters, type
    /// arguments and source, in the activated type parameters of a type, and in the base type of an
    /// array type. Entries of collections that are not IElements become null and are skipped.
    /// </summary>
    public bool ContainsAnonymousType(IElement element) {
        if(element == null)
            return false;

        if(IsAnonymousType(element))
            return true;

        IHasType hasType = element as IHasType;
        if(hasType != null && ContainsAnonymousType(hasType.Type))
            return true;

        IWithParameters withParameters = element as IWithParameters;
        if(withParameters != null && ContainsAnonymousType((ICollection)withParameters.Parameters))
            return true;

        IGenericExpression genericExpression = element as IGenericExpression;
        if(genericExpression != null && ContainsAnonymousType((ICollection)genericExpression.TypeArguments))
            return true;

        IWithSource withSource = element as IWithSource;
        if(withSource != null && ContainsAnonymousType(withSource.Source))
            return true;

        ITypeElement typeElement = element as ITypeElement;
        if(typeElement != null) {
            if(ContainsAnonymousType(typeElement.TypeParameters))
                return true;
            IArrayTypeElement arrayTypeElement = element as IArrayTypeElement;
            if(arrayTypeElement != null)
                return ContainsAnonymousType(arrayTypeElement.BaseType);
        }
        return false;
    }
    public bool ContainsAnonymousType(ICollection elements) {
        if(elements == null)
            return false;
        foreach(object element in elements) {
            if(ContainsAnonymousType(element as IElement))
                return true;
        }
        return false;
    }

    /// <summary>
    /// True once GetAjaxAssemblyName has found a non-empty name; the first access performs the
    /// lookup.
    /// </summary>
    public bool IsAjaxInstalled {
        get {
            return (!SolriNex.StrUtil.IsNullOrEmpty(
                GetAjaxAssemblyName()));
        }
    }
    /// <summary>
    /// The result is cached: null means not yet looked up, while empty means looked up and not
    /// found, which is also what remains after an exception. The registry key name embeds the
    /// runtime version as major.minor.build, for example 4.0.30319. The key's default value is
    /// taken as the install folder; without the key, the framework's assembly path is used, and the
    /// assembly's full name is read from that file.
    /// </summary>
    public string GetAjaxAssemblyName() {
        if(_AjaxAssemblyName != null)
            return _AjaxAssemblyName;

        _AjaxAssemblyName = string.Empty;
        try {
            string regKeyName =
                string.Format(
                @"SOFTWARE\Microsoft\.NETFramework\v{0}\AssemblyFoldersEx\ASP.NET AJAX Extensions",
                System.Environment.Version.ToString(3));
            System.Security.Permissions.RegistryPermission registryPermissions =
                new System.Security.Permissions.RegistryPermission(
                System.Security.Permissions.RegistryPermissionAccess.Read,
                @"HKEY_LOCAL_MACHINE\" + regKeyName);
            // A failed Demand throws, as does Path.Combine when the key has no default value; the
            // catch logs either and leaves the empty result.
            registryPermissions.Demand();
            using(Microsoft.Win32.RegistryKey regKey =
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regKeyName)) {
                string assemblyPath = string.Empty;
                if(regKey != null) {
                    string installationPath = regKey.GetValue(String.Empty) as string;
                    assemblyPath = Path.Combine(installationPath,
                        "System.Web.Extensions.dll");
                }
                else
                    assemblyPath =
                        FrameworkHelper.GetAssemblyPath("System.Web.Extensions");
                if(!string.IsNullOrEmpty(assemblyPath)) {
                    System.Reflection.AssemblyName ajaxAssemblyName =
                        System.Reflection.AssemblyName.GetAssemblyName(assemblyPath);
                    _AjaxAssemblyName = ajaxAssemblyName.FullName;
                }
            }
        }
        catch(Exception ex) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(ex);
        }
        return _AjaxAssemblyName;
    }

    /// <summary>
    /// Returns the next standalone sibling, climbing to a parent's next sibling when a block ends.
    /// Reaching a method or property accessor, or the root, gives null. Example: for the last
    /// statement inside an if block, the result is the statement after the if. Null input throws.
    /// </summary>
    public LanguageElement GetNextStatementToExecute(LanguageElement statement) {
        if(statement == null)
            throw new ArgumentNullException(nameof(statement));

        LanguageElement result = statement.NextStandaloneCodeSibling();
        LanguageElement current = statement;

        while(result == null) {
            LanguageElement parent = current.Parent;
            if(parent == null)
                return null;
            if(parent is Method || parent is PropertyAccessor)
                return null;

            result = parent.NextStandaloneCodeSibling();
            current = parent;
        }
        return result;
    }
    /// <summary>
    /// Returns the first child that is a statement, skipping other children through standalone code
    /// siblings; null when there is none.
    /// </summary>
    public LanguageElement GetFirstStatement(LanguageElement statement) {
        if(statement == null)
            return null;
        LanguageElement result = statement.FirstChild;
        while(result != null && !IsStatement(result))
            result = result.NextStandaloneCodeSibling();
        return result;
    }

    /// <summary>
    /// Counts direct children only; nested statements are not counted.
    /// </summary>
    public int StatementCount(LanguageElement element) {
        if(element == null)
            return 0;

        int result = 0;
        for(int i = 0; i < element.NodeCount; i++) {
            if(IsStatement(element.Nodes[i] as LanguageElement))
                result++;
        }
        return result;
    }

    [Obsolete("Obsoleted - use ImplementInterface instead.")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ImplementInteface(TypeDeclaration type, Interface newInterface) {
        ImplementInterface(type, newInterface);
    }
    /// <summary>
    /// An interface without a parent is given the type's parent for the duration of the language
    /// call and detached again in finally, even if the call throws. An interface that already has a
    /// parent keeps it.
    /// </summary>
    public void ImplementInterface(TypeDeclaration type, Interface newInterface) {
        if(type == null || newInterface == null)
            return;
        bool assignParent = false;
        if(newInterface.Parent == null) {
            newInterface.SetParent(type.Parent);
            assignParent = true;
        }
        try {
            SolriNex.Language.ImplementInteface(type, newInterface);
        }
        finally {
            if(assignParent)
                newInterface.SetParent(null);
        }
    }
    /// <summary>
    /// Same temporary parenting as ImplementInterface, applied to the ancestor type.
    /// </summary>
    public void InheritType(TypeDeclaration type, TypeDeclaration ancestor) {
        if(type == null || ancestor == null)
            return;
        bool assignParent = false;
        if(ancestor.Parent == null) {
            ancestor.SetParent(type.Parent);
            assignParent = true;
        }
        try {
            SolriNex.Language.InheritType(type, ancestor);
        }
        finally {
            if(assignParent)
                ancestor.SetParent(null);
        }
    }
    /// <summary>
    /// Climbs from start while the parent's range still lies inside range and returns the outermost
    /// such node. Example: a statement inside a selection that also covers its whole method climbs
    /// to that method. An empty range returns start.
    /// </summary>
    LanguageElement GetTopNodeInRange(LanguageElement start, SourceRange range) {
        if(start == null)
            return null;

        if(range.IsEmpty)
            return start;

        LanguageElement node = start;
        LanguageElement next = node.Parent;
        while(next != null && range.Contains(next.Range)) {
            node = next;
            next = node.Parent;
        }
        return node;
    }
    /// <summary>
    /// The shorter overloads start from the node at the start point, with no args and no skip
    /// regions.
    /// </summary>
    public void IterateNodesInRange(int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator) {
        IterateNodesInRange(null, startLine, startColumn, stopLine, stopColumn, nodeIterator, null);
    }
    public void IterateNodesInRange(SourcePoint start, SourcePoint stop, NodeIterationEventHandler nodeIterator) {
        IterateNodesInRange(null, start.Line, start.Offset, stop.Line, stop.Offset, nodeIterator, null);
    }
    public void IterateNodesInRange(SourceRange range, NodeIterationEventHandler nodeIterator) {
        IterateNodesInRange(null, range.Top.Line, range.Top.Offset, range.Bottom.Line, range.Bottom.Offset, nodeIterator, null);
    }
    public void IterateNodesInRange(LanguageElement startNode, SourcePoint start, SourcePoint stop, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        IterateNodesInRange(startNode, start.Line, start.Offset, stop.Line, stop.Offset, nodeIterator, ea);
    }
    public void IterateNodesInRange(LanguageElement startNode, SourceRange range, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        IterateNodesInRange(startNode, range.Top.Line, range.Top.Offset, range.Bottom.Line, range.Bottom.Offset, nodeIterator, ea);
    }
    /// <summary>
    /// Event args reused when a caller passes none. The finally resets it to null, so each such
    /// call gets a new instance.
    /// </summary>
    NodeIterationEventArgs _NodeIterationArgs;
    /// <summary>
    /// Visits nodes that overlap the range in order and calls nodeIterator for each. When no start
    /// node is given, it is found from the start point. Nodes ending before the start are stepped
    /// past, and nodes inside collapsed skip regions are jumped over. The walk ends at the first
    /// node that starts after the stop point, at a node seen twice, when the tree runs out, or when
    /// the callback sets StopIteration. skipRegions are consumed in forward order through one
    /// index.
    /// </summary>
    public void IterateNodesInRange(LanguageElement startNode, int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea, CollapsibleRegion[] skipRegions) {
        if(nodeIterator == null)
            return;
        // The visited-node table belongs to the instance, so each call starts by emptying it.
        _IteratedNodes.Clear();

        // StopIteration is reset only on the internal args; args supplied by the caller are used
        // as given.
        if(ea == null) {
            if(_NodeIterationArgs == null)
                _NodeIterationArgs = new NodeIterationEventArgs();
            ea = _NodeIterationArgs;
            ea.StopIteration = false;
        }

        if(startLine <= 0) {
            startLine = 1;
            startColumn = 1;
        }
        else if(startColumn <= 0)
            startColumn = 1;

        bool usingRegionSkipping = skipRegions != null && skipRegions.Length > 0;
        int skipRegionIndex = 0;
        CollapsibleRegion currentSkipRegion = null;
        SourceRange skipRange = SourceRange.Empty;
        if(usingRegionSkipping) {
            currentSkipRegion = GetCollapsibleRegionOnOrAfter(skipRegions, ref skipRegionIndex, startLine, startColumn);
            if(currentSkipRegion != null)
                skipRange = currentSkipRegion.Range;
        }
        try {
            LanguageElement node;
            // Without a start node, the walk starts at the node at the start point and climbs to
            // the outermost ancestor still inside the range.
            if(startNode == null) {
                node = GetNodeAt(startLine, startColumn);
                node = GetTopNodeInRange(node, new SourceRange(startLine, startColumn, stopLine, stopColumn));
            }
            else
                node = startNode;
            LanguageElement lastNode = null;
            LanguageElement parent = null;
            while(node != null) {
                // Reaching a node a second time ends the walk, which stops endless loops in a
                // malformed tree.
                object prevIterated = _IteratedNodes[node];
                if(prevIterated != null)
                    break;
                _IteratedNodes.Add(node, node);
                // Guards the repositioning loop below against returning to a node it has already
                // tried.
                Hashtable checkedNodes = new Hashtable();

                SourceRange nodeRange = node.Range;
                // While the node ends before the start point, it moves to the sibling that follows
                // the parent's last child before the start. If there is none, detail-node handling
                // runs and then the walk climbs to the nearest ancestor that has a next sibling;
                // running out of ancestors ends the walk.
                while(nodeRange != SourceRange.Empty && nodeRange.EndsBefore(startLine, startColumn)) {
                    parent = node.Parent;
                    LanguageElement prevNode = node;

                    if(parent == null)
                        break;
                    node = parent.GetChildBefore(startLine, startColumn);
                    if(node != null)
                        node = node.NextSibling;
                    if(node == prevNode) break;
                    if(node == null) {
                        // For a detail node, its own next sibling, or else the parent's first
                        // child, is tried before climbing.
                        if(prevNode.IsDetailNode) {
                            LanguageElement ns = prevNode.NextSibling;
                            if(ns != null)
                                node = ns;
                            else
                                node = parent.FirstChild;
                        }
                        while(parent != null && node == null) {
                            node = parent.NextSibling;
                            prevNode = parent;
                            parent = parent.Parent;
                            if(node == null && prevNode.IsDetailNode && parent != null)
                                node = parent.FirstChild;
                        }
                        if(node == null)
                            return;
                    }
                    if(checkedNodes.ContainsKey(node))
                        break;
                    checkedNodes.Add(node, null);
                    nodeRange = node.Range;
                }
                checkedNodes.Clear();

                nodeRange = node.Range;
                // The walk ends at the first node that starts after the stop point.
                if(nodeRange.StartsAfter(stopLine, stopColumn))
                    return;
                if(node == lastNode) {
                    DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Error in node structure. Already processed this node: {0}", node.Name);
                    return;
                }
                if(usingRegionSkipping) {
                    // While the node lies inside the collapsed region, jumps to siblings after the
                    // region's end or climbs to parents until a node begins at or after that end.
                    // The next region is then looked up from that node's position.
                    while(skipRange.Contains(node.InternalRange)) {
                        SourcePoint skipEndPoint = new SourcePoint(skipRange.End);
                        LanguageElement prevNode;
                        do {
                            prevNode = node;
                            node = prevNode.GetSiblingAfter(skipEndPoint.Line, skipEndPoint.Offset);
                            if(node == null)
                                node = prevNode.Parent;
                            if(node == null)
                                return;
                        }
                        while(node.InternalRange.Start < skipEndPoint);

                        // Well, now check the node at the end of the skip range 
                        nodeRange = node.Range;
                        if(nodeRange.StartsAfter(stopLine, stopColumn))
                            return;
                        if(node == lastNode) {
                            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Error in node structure encountered while skipping collapsed regions. Already processed this node: {0}", node.Name);
                            return;
                        }
                        // The search for the next region resumes from the start of block nodes and
                        // from the end of other nodes.
                        SourcePoint newIteratorPoint =
                            (node is IHasBlock) ? new SourcePoint(nodeRange.Start) : new SourcePoint(nodeRange.End);
                        currentSkipRegion = GetCollapsibleRegionOnOrAfter(skipRegions, ref skipRegionIndex, newIteratorPoint.Line, newIteratorPoint.Offset);
                        if(currentSkipRegion == null)
                            break;
                        skipRange = currentSkipRegion.Range;
                    }
                }
                // The callback can end the walk by setting StopIteration on the args.
                ea.SetLanguageElement(node);
                nodeIterator(ea);
                if(ea.StopIteration)
                    return;
                node = node.NextNode;
            }
        }
        finally {
            // Both pieces of shared state are released even when the callback throws.
            _IteratedNodes.Clear();
            _NodeIterationArgs = null;
        }
    }

    public void IterateNodesInRange(LanguageElement startNode, int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        IterateNodesInRange(startNode, startLine, startColumn, stopLine, stopColumn, nodeIterator, ea, null);
    }
    /// <summary>
    /// Walks the active view's selection range; without an active document or view nothing is
    /// visited.
    /// </summary>
    public void IterateNodesInSelection(NodeIterationEventHandler nodeIterator) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        if (document == null)
            return;
        IDXCoreTextView view = document.ActiveView;
        if (view == null)
            return;
        SourceRange selectionRange = view.GetSelectionRange();
        IterateNodesInRange(selectionRange, nodeIterator);
    }
    public void IterateNodesInView(TextView textView, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea, bool includeHiddenNodes) {
        if (textView == null)  return;
        TextDocument document = textView.TextDocument;
        if (document == null) return;
        LanguageElement fileNode = null;
        if (document != SolriNex.Documents.ActiveTextDocument)
            fileNode = document.FileNode;
        int bottomLine, topLine;
        textView.GetTopAndBottomLines(out topLine, out bottomLine);
        if (includeHiddenNodes) {
            IterateNodesInRange(fileNode, topLine, 1, bottomLine + 1, 0, nodeIterator, ea);
            return;
        }
        IterateVisibleNodesInRange(document, fileNode, topLine, 1, bottomLine + 1, 0, nodeIterator, ea);
    }
    public void IterateNodesInView(TextView textView, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        IterateNodesInView(textView, nodeIterator, ea, false);
    }
    /// <summary>
    /// Same as the view overload, using the paint args' file node and line span; missing args or
    /// file node do nothing.
    /// </summary>
    public void IterateNodesInView(BaseEditorPaintEventArgs editorPaintEventArgs, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea, bool includeHiddenNodes) {
        if (editorPaintEventArgs == null) return;
        if (editorPaintEventArgs.FileNode == null) return;
        LanguageElement element = editorPaintEventArgs.FileNode;
        if (includeHiddenNodes) {
            IterateNodesInRange(element,
                editorPaintEventArgs.TopLine, 1,
                editorPaintEventArgs.BottomLine + 1, 0, nodeIterator, ea);
            return;
        }
        this.IterateVisibleNodesInRange(editorPaintEventArgs.TextDocument, element,
             editorPaintEventArgs.TopLine, 1,
             editorPaintEventArgs.BottomLine + 1, 0, nodeIterator, ea);
    }
    public void IterateNodesInView(BaseEditorPaintEventArgs editorPaintEventArgs, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        IterateNodesInView(editorPaintEventArgs, nodeIterator, ea, false);
    }
    /// <summary>
    /// Asks the document for visible collapsed regions that intersect or lie inside the range and
    /// passes them as skip regions.
    /// </summary>
    public void IterateVisibleNodesInRange(TextDocument textDocument, LanguageElement startNode, int startLine, int startColumn, int stopLine, int stopColumn, NodeIterationEventHandler nodeIterator, NodeIterationEventArgs ea) {
        SourceRange range = new SourceRange(startLine, startColumn, stopLine, stopColumn);
        CollapsibleRegion[] skipRegions = textDocument.GetCollapsibleRegions(GetCollapsibleRegionFlags.IntersectsRange
            | GetCollapsibleRegionFlags.InsideRange
            | GetCollapsibleRegionFlags.VisibleOnly
            | GetCollapsibleRegionFlags.CollapsedRegionsOnly, range);
        IterateNodesInRange(startNode, startLine, startColumn, stopLine, stopColumn, nodeIterator, ea, skipRegions);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Parse()
    { DoParse(); }
    public void ParseIfNeeded(TextDocument textDocument) {
        // By setting this property, you can specify which document should be parsed
        if(textDocument == null) {
            textDocument = SolriNex.Documents.ActiveTextDocument;
            if(textDocument == null)
                return;
        }
        // The document decides whether a parse is needed.
        textDocument.ParseIfNeeded();
    }
    public void ParseIfNeeded()
    { ParseIfNeeded(null); }
    public void ParseIfTextChanged(TextDocument textDocument) {
        // By setting this property, you can specify which document should be parsed
        if(textDocument == null) {
            textDocument = SolriNex.Documents.ActiveTextDocument;
            if(textDocument == null)
                return;
        }
        textDocument.ParseIfTextChanged();
    }
    public void ParseIfTextChanged()
    { ParseIfTextChanged(null); }
    /// <summary>
    /// Moves both elements up until they sit directly below their common parent. Example: a common
    /// parent at depth 3 gives a limit of 4, so elements at depths 7 and 5 both climb to depth 4.
    /// If exactly one of them is a detail node, both move up one more level. Returns false when
    /// there is no common parent or a climb reaches null.
    /// </summary>
    public bool PromoteToSiblings(ref LanguageElement firstElement,
        ref LanguageElement secondElement) {
        LanguageElement commonParent = GetCommonParent(firstElement,
            secondElement);
        if(commonParent == null)
            return false;
        int demoteIfDeeperThan = commonParent.LevelsDeep + 1;
        while(firstElement != null && firstElement.LevelsDeep > demoteIfDeeperThan)
            firstElement = firstElement.Parent;
        while(secondElement != null
            && secondElement.LevelsDeep > demoteIfDeeperThan)
            secondElement = secondElement.Parent;
        if(firstElement == null || secondElement == null)
            return false;
        if(firstElement.IsDetailNode != secondElement.IsDetailNode) {
            firstElement = firstElement.Parent;
            secondElement = secondElement.Parent;
        }
        return true; // new variables contain the values
    }
    /// <summary>
    /// SortedList.Contains tests keys of the active document's namespace references, whereas
    /// NamespaceReferenceExists compares the values of a file's using list.
    /// </summary>
    public bool ReferenceDeclared(string aNamespace) {
        SortedList references = NamespaceReferences;
        if(references == null)
            return false;
        return references.Contains(aNamespace);
    }
    /// <summary>
    /// Tests the keys of the active document's include directives; no active document gives false.
    /// </summary>
    public bool IncludeDirectiveDeclared(string aIncludeDirective) {
        SortedList includeDirectives = IncludeDirectives;
        if(includeDirectives == null)
            return false;
        return includeDirectives.Contains(aIncludeDirective);
    }
    /// <summary>
    /// A region node counts only if it is region text and still has a parent.
    /// </summary>
    public bool RegionNodeIsValid(LanguageElement regionNode) {
        return regionNode != null
            && regionNode.ElementType == LanguageElementType.RegionText
            && regionNode.Parent != null;
    }
    /// <summary>
    /// Brings the update depth back to zero in one call: the count is set to 1 and EndUpdate lowers
    /// it to 0, which resumes the parser and parses if needed.
    /// </summary>
    public void ResetSourceUpdate() {
        _SourceUpdateCount = 1;
        EndUpdate();
    }
    /// <summary>
    /// Calls nest. Only the outermost call clears the change flag and suspends the parser; two
    /// BeginUpdate calls leave the count at 2 and need two EndUpdate calls.
    /// </summary>
    public void BeginUpdate() {
        _SourceUpdateCount++;
        if(_SourceUpdateCount == 1) {
            _ChangesMadeOnLastUpdate = false;
            EventNexus.OnParserSuspended();
        }
    }
    /// <summary>
    /// The parameterless form always reports that changes were made.
    /// </summary>
    public void EndUpdate() {
        bool changesMade = true;
        EndUpdate(changesMade);
    }
    /// <summary>
    /// Each call lowers the depth. At zero or below the count is clamped to 0, the parser resumes
    /// and the active document is parsed if needed, so an extra call at depth 0 resumes once more.
    /// </summary>
    public void EndUpdate(bool changesMade) {
        _SourceUpdateCount--;
        if(changesMade)
            _ChangesMadeOnLastUpdate = true;
        if(_SourceUpdateCount <= 0) {
            _SourceUpdateCount = 0;
            EventNexus.OnParserResumed();
            ParseIfNeeded();
        }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ParsingSuspended {
        get { return _ParsingSuspended; }
        set { _ParsingSuspended = value; }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool UsePostponedParsing {
        get { return _UsePostponedParsing; }
        set {
            if(_UsePostponedParsing == value)
                return;
            _UsePostponedParsing = value;
        }
    }
    /// <summary>
    /// Nesting counter behind TextChangeTranslateIsActive, which is true while the count is above
    /// zero.
    /// </summary>
    public void BeginTextChangeTranslate() {
        _TextChangeTranslateCount++;
    }
    /// <summary>
    /// An extra End at zero leaves the count at zero rather than negative.
    /// </summary>
    public void EndTextChangeTranslate() {
        _TextChangeTranslateCount--;
        if(_TextChangeTranslateCount <= 0)
            _TextChangeTranslateCount = 0;
    }
    public bool TextChangeTranslateIsActive {
        get { return _TextChangeTranslateCount > 0; }
    }
    /// <summary>
    /// Null for the empty point or when there is no active file node.
    /// </summary>
    public ParentingStatement GetNearestParentingStatement(SourcePoint point) {
        if(point == SourcePoint.Empty || ActiveFileNode == null)
            return null;

        return ActiveFileNode.GetNearestParentingStatement(point);
    }
    public IElement GetDeclarationAtCaret(string identifier) {
        return GetDeclaration(SolriNex.Caret.SourcePoint, identifier);
    }
    /// <summary>
    /// Resolution starts from the node before the point, or from Active when there is none.
    /// </summary>
    public IElement GetDeclaration(SourcePoint start, string identifier) {
        return GetDeclaration(GetActiveOrNodeBefore(start), identifier);
    }
    /// <summary>
    /// Options of the shared resolver, or null when it is not a SourceTreeResolver.
    /// </summary>
    SourceTreeResolverOptions GetServicesResolverOptions() {
        SourceTreeResolver resolver = ParserServices.SourceTreeResolver as SourceTreeResolver;
        if(resolver != null)
            return resolver.Options;
        return null;
    }
    public IElement GetDeclaration(IElement element) {
        return GetDeclaration(element, true);
    }
    /// <summary>
    /// Uses a separate resolver built with the shared resolver's options, inside a
    /// BeginResolve/EndResolve pair that is ended in finally. With restore set, the declaration is
    /// converted to a parsed element where possible.
    /// </summary>
    public IElement GetDeclaration(IElement element, bool restore) {
        if(element == null)
            return null;
        SourceTreeResolverOptions options = GetServicesResolverOptions();
        SourceTreeResolver resolver = new SourceTreeResolver(options);
        resolver.BeginResolve();
        try {
            IElement declaration = resolver.GetDeclaration(element);
            if(restore)
                return GetLanguageElementIfPossible(declaration);
            return declaration;
        }
        finally {
            resolver.EndResolve();
        }
    }
    public IElement GetDeclaration(IElement start, string identifier) {
        return GetDeclaration(start, identifier, true);
    }
    /// <summary>
    /// Plain names are resolved by name from start. Generic names are first parsed into a type
    /// reference, and one that fails to parse gives null. Resolution uses the shared resolver, and
    /// EndResolve runs in finally even on that early return.
    /// </summary>
    public IElement GetDeclaration(IElement start, string identifier,
        bool restore) {
        if(start == null || identifier == null || identifier.Length == 0)
            return null;

        IElement declaration = null;
        Resolver.BeginResolve();
        try {
            if(!IsGenericTypeName(identifier)) {
                declaration = Resolver.ResolveFirst(start, identifier);
            }
            else {
                TypeReferenceExpression expression = GetTypeRefExpression(identifier);
                if(expression == null)
                    return null;
                declaration = Resolver.FindFirstDeclaration(expression);
            }
            if(restore)
                return GetLanguageElementIfPossible(declaration);
            return declaration;
        }
        finally {
            Resolver.EndResolve();
        }
    }
    /// <summary>
    /// First looks for a #define that contains the point; otherwise, if the point lies in a macro
    /// use, finds that macro's definition.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public DefineDirective GetDefineDirectiveDeclaration(SourceFile file,
        SourcePoint point) {
        if(file == null || point.IsEmpty)
            return null;

        DefineDirective result = GetDefineDirective(file, point);
        if(result != null)
            return result;

        MacroInfo macroInfo = SourceModelUtils.GetMacroInfo(file, point);
        if(macroInfo == null)
            return null;

        return GetMacroDefinition(file, macroInfo);
    }
    /// <summary>
    /// Direct base types through the shared resolver, inside a resolve pair; null input gives null.
    /// </summary>
    public ITypeElement[] GetBaseTypes(ITypeElement element) {
        if(element == null)
            return null;
        Resolver.BeginResolve();
        try {
            return Resolver.ResolveBaseTypes(element);
        }
        finally {
            Resolver.EndResolve();
        }
    }
    /// <summary>
    /// Same pattern as GetBaseTypes, using ResolveAllBaseTypes.
    /// </summary>
    public ITypeElement[] GetAllBaseTypes(ITypeElement element) {
        if(element == null)
            return null;
        Resolver.BeginResolve();
        try {
            return Resolver.ResolveAllBaseTypes(element);
        }
        finally {
            Resolver.EndResolve();
        }
    }
    /// <summary>
    /// The word around the element's start point; a null element gives the empty range.
    /// </summary>
    public SourceRange GetStartWordRange(LanguageElement element) {
        if(element == null)
            return SourceRange.Empty;
        return GetWordRangeAt(element.Range.Start);
    }
    /// <summary>
    /// Widens the point over adjacent letters on both sides of the same line. Example: at offset 10
    /// with 'x = fooBa' on the left and 'r()' on the right the counts are 5 and 1, giving offsets 5
    /// to 11. Expects an active text document.
    /// </summary>
    public SourceRange GetWordRangeAt(SourcePoint point) {
        TextDocument document = SolriNex.Documents.ActiveTextDocument;
        string left;
        string right;
        document.GetSurroundingText(point, out left, out right);

        int leftCount = GetWordLeftCharCount(left);
        int rightCount = GetWordRightCharCount(right);

        return new SourceRange(point.Line, point.Offset - leftCount,
            point.Line, point.Offset + rightCount);
    }
    public LanguageElement GetLanguageElement(IElement element) {
        return GetLanguageElementIfPossible(element) as LanguageElement;
    }
    /// <summary>
    /// Null unless the resolver finds a prototype with at least one file and one range; callers use
    /// only the first of each.
    /// </summary>
    IMethodPrototypeElement GetPrototype(Method target) {
        if(target == null)
            return null;

        IMethodPrototypeElement prototype =
            ParserServices.SourceTreeResolver.FindPrototype(target);
        if(prototype == null || prototype.Files == null || prototype.Files.Count == 0
            || prototype.Ranges == null || prototype.Ranges.Count == 0)
            return null;

        return prototype;
    }
    /// <summary>
    /// Inserts a new line after the first prototype range, indented like the line on which that
    /// range starts. Example: a prototype starting at offset 5 after four spaces gives four spaces
    /// of padding, and CRLF, the spaces and the text are inserted at the end of the range. The
    /// file's buffer is opened when needed. Every range reported as changed is then linked as a
    /// multi-link with its current text.
    /// </summary>
    public void AddPrototype(Method target, string methodPrototype) {
        if(target == null || methodPrototype == null
            || methodPrototype.Length == 0)
            return;

        IMethodPrototypeElement prototype = GetPrototype(target);
        if(prototype == null)
            return;

        SourcePoint insertLocation = (SourcePoint)prototype.Ranges[0].Start;
        string padding = string.Empty;
        ITextBuffer textBuffer =
            SolriNex.TextBuffers[prototype.Files[0].Name];
        if(textBuffer == null)
            textBuffer = SolriNex.TextBuffers.Open(prototype.Files[0].Name);
        if(textBuffer == null)
            return;
        // Text from column 1 up to the start offset, reduced to its leading whitespace.
        padding = textBuffer.GetText(insertLocation.Line, 1,
            insertLocation.Line, insertLocation.Offset);
        padding = SolriNex.StrUtil.GetLeadingWhiteSpace(padding);

        SourcePoint insertPoint = (SourcePoint)prototype.Ranges[0].End;
        SourceRange range = new SourceRange(insertPoint, insertPoint);

        string insertion = string.Format("\r\n{0}{1}", padding, methodPrototype);
        FileSourceRangeCollection changedRanges =
            SolriNex.File.ChangeFile(prototype.Files[0].Name, new SourceRange[] { range }, insertion);
        if(changedRanges == null || changedRanges.Count == 0)
            return;
        for(int index = 0; index < changedRanges.Count; ++index) {
            FileSourceRange fileSourceRange = changedRanges[index];
            SourceRange[] modifiedRanges = fileSourceRange.Data as SourceRange[];
            if(modifiedRanges != null) {
                foreach(SourceRange modifiedRange in modifiedRanges) {
                    string caption = textBuffer.GetText(modifiedRange);
                    SolriNex.LinkedIdentifiers.AddMultiLink(textBuffer,
                        modifiedRange, caption);
                }
            }
        }
    }
    /// <summary>
    /// Replaces the first prototype range with the text after removing one trailing line terminator
    /// from it.
    /// </summary>
    public void ReplacePrototype(Method target, string methodPrototype) {
        if(target == null || methodPrototype == null
            || methodPrototype.Length == 0)
            return;

        IMethodPrototypeElement prototype = GetPrototype(target);
        if(prototype == null)
            return;

        if(ParserServices.StringService.EndsWithLineTerminator(methodPrototype))
            methodPrototype =
                ParserServices.StringService.RemoveLastLineTerminator(
                    methodPrototype);

        SourceRange range = (SourceRange)prototype.Ranges[0];
        SolriNex.File.ChangeFile(prototype.Files[0].Name,
            new SourceRange[] { range }, methodPrototype);
    }
    /// <summary>
    /// Aborts the async engine before listeners are told the cache changed.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void OnFarCacheChanged() {
        AsyncFarEngine.Instance.Abort();
        EventNexus.OnFarCacheChanged();
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void OnFarCacheInSync() {
        EventNexus.OnFarCacheInSync();
    }

    /// <summary>
    /// Returns all plug-in extensions in the Code Metrics category as ICodeMetricProvider;
    /// ArrayList.ToArray throws if any extension is of another type.
    /// </summary>
    public ICodeMetricProvider[] GetAllCodeMetricProviders() {
        ArrayList plugIns =
            new ArrayList(SolriNex.PlugInExtensions["Code Metrics"]);
        return (ICodeMetricProvider[])plugIns.ToArray(typeof(ICodeMetricProvider));
    }
    /// <summary>
    /// Returns the first extension in that category with the given name; an empty name is logged
    /// and gives null.
    /// </summary>
    public ICodeMetricProvider GetCodeMetricProvider(string name) {
        if(SolriNex.StrUtil.IsNullOrEmpty(name)) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Could not retrieve code metric provider because 'name' is null or empty.");
            return null;
        }

        PlugInExtension[] extensions =
            SolriNex.PlugInExtensions.Find("Code Metrics", name);
        if(extensions == null || extensions.Length == 0)
            return null;

        return extensions[0] as ICodeMetricProvider;
    }

    /// <summary>
    /// Returns 0 with a logged error for an empty name, a null element or an unknown provider;
    /// otherwise the provider computes the value.
    /// </summary>
    public int GetCodeMetricValue(
        string metricName, LanguageElement element) {
        if(SolriNex.StrUtil.IsNullOrEmpty(metricName)) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Could not retrieve metric value because 'metricName' is null or empty.");
            return 0;
        }
        if(element == null) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError("Could not retrieve metric value because 'element' is null.");
            return 0;
        }

        ICodeMetricProvider provider = GetCodeMetricProvider(metricName);
        if(provider == null) {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendError(
                "Could not retrieve metric because no code metric provider with the name '{0}' was found.",
                metricName);
            return 0;
        }

        return provider.GetValue(element);
    }

    /// <summary>
    /// An empty language id returns every provider, not just those registered for a language.
    /// </summary>
    public ICodeMetricProvider[] GetSupportedCodeMetricProviders(string languageId) {
        if(SolriNex.StrUtil.IsNullOrEmpty(languageId))
            return GetAllCodeMetricProviders();

        ArrayList plugIns = new ArrayList(
            SolriNex.PlugInExtensions["Code Metrics", languageId]);
        return (ICodeMetricProvider[])plugIns.ToArray(typeof(ICodeMetricProvider));
    }
    /// <summary>
    /// Matches IDE projects by short Name rather than by path and returns the first match.
    /// </summary>
    EnvDTE.Project GetEnvDTEProject(ProjectElement project) {
        if(SolriNex.Solution == null)
            return null;
        EnvDTE.Solution solution = SolriNex.Solution.Active;
        if(solution == null)
            return null;
        ArrayList projects = EnvDTEUtils.GetProjects(solution);
        if(projects == null)
            return null;
        for(int i = 0, count = projects.Count; i < count; i++) {
            EnvDTE.Project item = projects[i] as EnvDTE.Project;
            if(item != null && item.Name == project.Name)
                return item;
        }
        return null;
    }
    /// <summary>
    /// Returns an empty string when the IDE project, its configuration manager or the active
    /// configuration is missing.
    /// </summary>
    public string GetProjectConfigurationName(ProjectElement project) {
        if(project == null)
            return string.Empty;
        EnvDTE.Project dteProject = GetEnvDTEProject(project);
        if(dteProject == null)
            return string.Empty;
        EnvDTE.ConfigurationManager configurationManager = dteProject.ConfigurationManager;
        if(configurationManager == null)
            return string.Empty;
        EnvDTE.Configuration configuration = configurationManager.ActiveConfiguration;
        if(configuration == null)
            return string.Empty;
        return configuration.ConfigurationName;
    }
    /// <summary>
    /// Resolves references in scope that the range filter accepts and returns their
    /// reference-to-declaration mapping; a null scope, an empty range or no result gives null.
    /// </summary>
    public ReferenceDeclarationMapping GetReferencedDeclarationInRange(
        LanguageElement scope, SourceRange range) {
        if(scope == null || range.IsEmpty)
            return null;

        IElementFilter rangeFilter = new ReferenceFilter(range);
        ScopeReferencesResolver resolver =
            new ScopeReferencesResolver(rangeFilter);
        ScopeResolveResult result = resolver.Resolve(scope);

        if(result == null)
            return null;

        return result.GetReferenceDeclarationMapping();
    }
    /// <summary>
    /// Finds the IDE project by the model project's Name and then the item by the file's path.
    /// </summary>
    EnvDTE.ProjectItem GetProjectItem(SourceFile fileNode) {
        if(fileNode == null || fileNode.Project == null)
            return null;

        ProjectElement project = fileNode.Project as ProjectElement;

        EnvDTE.Project dteProject =
            SolriNex.Solution.FindEnvDTEProject(project.Name);
        if(dteProject == null)
            return null;
        return SolriNex.Solution.FindProjectItemByPath(dteProject,
            fileNode.Name);
    }
    /// <summary>
    /// A null file gives None; otherwise the build action is read from the file's IDE project item.
    /// </summary>
    public SourceFileBuildAction GetBuildAction(SourceFile fileNode) {
        if(fileNode == null)
            return SourceFileBuildAction.None;
        EnvDTE.ProjectItem item = GetProjectItem(fileNode);
        return EnvDTEUtils.GetBuildAction(item);
    }
    /// <summary>
    /// All four GetStorage overloads throw ArgumentNullException for a null owner and
    /// InvalidOperationException for an empty page or base path, and store under the Settings
    /// subfolder of that base path.
    /// </summary>
    public IDecoupledStorage GetStorage(SolutionElement solution,
        string page) {
        if(solution == null)
            throw new ArgumentNullException(nameof(solution));
        if(string.IsNullOrEmpty(page))
            throw new InvalidOperationException(
                "Storage page must be specified.");

        string dataPath = solution.GetStorageBasePath();
        if(string.IsNullOrEmpty(dataPath))
            throw new InvalidOperationException(
                "Can't get solution specific storage base path.");

        string storagePath = Path.Combine(dataPath, StrSettings);
        return DecoupledStorage.Create(storagePath, page);
    }
    public IDecoupledStorage GetStorage(SolutionElement solution,
        string category, string page) {
        if(solution == null)
            throw new ArgumentNullException(nameof(solution));
        if(string.IsNullOrEmpty(page))
            throw new InvalidOperationException(
                "Storage page must be specified.");

        string dataPath = solution.GetStorageBasePath();
        if(string.IsNullOrEmpty(dataPath))
            throw new InvalidOperationException(
                "Can't get solution specific storage base path.");

        string storagePath = Path.Combine(dataPath, StrSettings);
        return DecoupledStorage.Create(storagePath, category, page);
    }
    public IDecoupledStorage GetStorage(ProjectElement project, string page) {
        if(project == null)
            throw new ArgumentNullException(nameof(project));
        if(string.IsNullOrEmpty(page))
            throw new InvalidOperationException(
                "Storage page must be specified.");

        string dataPath = project.GetStorageBasePath();
        if(string.IsNullOrEmpty(dataPath))
            throw new InvalidOperationException(
                "Can't get project specific storage base path.");

        string storagePath = Path.Combine(dataPath, StrSettings);
        return DecoupledStorage.Create(storagePath, page);
    }
    public IDecoupledStorage GetStorage(ProjectElement project, string category, string page) {
        if(project == null)
            throw new ArgumentNullException(nameof(project));
        if(string.IsNullOrEmpty(page))
            throw new InvalidOperationException(
                "Storage page must be specified.");

        string dataPath = project.GetStorageBasePath();
        if(string.IsNullOrEmpty(dataPath))
            throw new InvalidOperationException(
                "Can't get project specific storage base path.");
        string storagePath = Path.Combine(dataPath, StrSettings);
        return DecoupledStorage.Create(storagePath, category, page);
    }

    /// <summary>
    /// Fetched lazily from ParserServices and kept until FinalizeService clears it.
    /// </summary>
    ISourceTreeResolver Resolver {
        get {
            if(_Resolver == null)
                _Resolver = ParserServices.SourceTreeResolver;
            return _Resolver;
        }
    }
    /// <summary>
    /// Null when there is no documents service or no active text document.
    /// </summary>
    public LanguageElement ActiveFileNode {
        get {
            if(SolriNex.Documents == null)
                return null;

            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;

            return document.FileNode;
        }
    }
    public SourceFile ActiveSourceFile {
        get { return ActiveFileNode as SourceFile; }
    }
    public ProjectElement ActiveProject {
        get {
            LanguageElement file = ActiveFileNode;
            if(file != null)
                return file.Project as ProjectElement;
            return null;
        }
    }
    /// <summary>
    /// Counterparts of ActiveProject and ActiveFileNode that read FileNodeWithoutParse instead of
    /// FileNode.
    /// </summary>
    public ProjectElement ActiveProjectWithoutParse {
        get {
            LanguageElement file = ActiveFileNodeWithoutParse;
            if(file != null)
                return file.Project as ProjectElement;
            return null;
        }
    }
    public LanguageElement ActiveFileNodeWithoutParse {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.FileNodeWithoutParse;
        }
    }
    /// <summary>
    /// A new, empty list on every access.
    /// </summary>
    public IdentifierList Identifiers {
        get { return new IdentifierList(); }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use SolriNex.Source.ActiveFileNode instead.")]
    public LanguageElement FileNode {
        get { return ActiveFileNode; }
    }
    /// <summary>
    /// Inside ASP code embeddings, maps the node to the file's code tree at the caret. When the
    /// node is the embedding itself and the file has no code tree, the result is null; other nodes
    /// fall back to themselves.
    /// </summary>
    public LanguageElement GetCodeActive(LanguageElement activeElement, SourcePoint caret) {
        LanguageElement result = activeElement;
        if(result == null)
            return null;
        if(!SourceModelUtils.IsInsideAspCodeEmbedding(result))
            return result;
        LanguageElement code = null;
        if(!(result is AspCodeEmbedding))
            code = result;
        IAspSourceFile fileNode = ActiveFileNode as IAspSourceFile;
        if(fileNode == null || fileNode.Code == null)
            return code;
        return fileNode.Code.GetChildAt(caret);
    }
    public LanguageElement CodeActive {
        get { return GetCodeActive(Active, SolriNex.Caret.SourcePoint); }
    }
    /// <summary>
    /// Each access first parses the active document if needed. The document's cache remembers the
    /// last caret position checked and its node: the same position returns that node directly, a
    /// new position searches from the cached node, and an empty cache searches from the document.
    /// Because so many Active* members read this property, they all share this one cached lookup.
    /// </summary>
    public LanguageElement Active {
        get {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return null;
            TextDocument document = textView.TextDocument;
            if(document == null)
                return null;
            ParseIfNeeded(document);
            LanguageElement activeNode = null;

            TextViewCaret caret = textView.Caret;
            int line = caret.Line;
            int column = caret.Offset;
            SourceModelCache cache = document.SourceModelCache;
            if(cache.CurrentNode != null) {
                if(cache.PositionMatches(line, column))
                    return cache.CurrentNode;
                activeNode = cache.CurrentNode.GetNodeAt(line, column);
            }
            else
                activeNode = document.GetNodeAt(line, column);

            // At a boundary between two siblings, the caret resolves to the later one.
            activeNode = GetNextSiblingIfStartMatches(activeNode, caret.SourcePoint);

            // Storing the position and node lets the next access at the same caret return at once.
            cache.LastColumnChecked = column;
            cache.LastLineChecked = line;
            cache.CurrentNode = activeNode;
            return activeNode;
        }
    }

    /// <summary>
    /// Null when the caret node is itself a method or property; otherwise the nearest enclosing
    /// variable, var statement, field or parameter.
    /// </summary>
    public BaseVariable ActiveDeclaration {
        get {
            LanguageElement le = Active;
            if(le == null)
                return null;
            if((le.ElementType == LanguageElementType.Method)
                || (le.ElementType == LanguageElementType.Property)) {
                return null;
            }
            while(le != null) {
                if((le.ElementType == LanguageElementType.Variable)
                    || (le.ElementType == LanguageElementType.VarStatement)
                    || (le.ElementType == LanguageElementType.Field)
                    || (le.ElementType == LanguageElementType.Parameter)) {
                    return le as BaseVariable;
                }
                le = le.Parent;
            }
            return null;
        }
    }
    /// <summary>
    /// The name getters return an empty string rather than null when nothing is found.
    /// </summary>
    public string ActiveMemberName {
        get {
            LanguageElement member = ActiveMember;
            if(member == null)
                return "";
            return member.Name;
        }
    }
    public string ActiveMethodName {
        get {
            Method method = ActiveMethod;
            if(method == null || method.Name == null)
                return "";
            return method.Name;
        }
    }
    public string ActiveMethodOrPropertyAccessorName {
        get {
            LanguageElement method = ActiveMethodOrPropertyAccessor;
            if(method == null || method.Name == null)
                return "";
            return method.Name;
        }
    }
    public string ActiveClassName {
        get {
            Class parent = ActiveClass;
            if(parent == null || parent.Name == null)
                return "";
            return parent.Name;
        }
    }
    public string ActiveTypeName {
        get {
            LanguageElement parent = ActiveType;
            if(parent == null || parent.Name == null)
                return string.Empty;
            return parent.Name;
        }
    }
    /// <summary>
    /// Tries the caret node first, then the XML doc comment that encloses an XML doc node, then a
    /// comment in the region tree at the caret.
    /// </summary>
    public Comment ActiveComment {
        get {
            LanguageElement node = Active;
            if(node is Comment)
                return (Comment)node;
            if(IsXmlDocNode(node)) {
                Comment xmlDocComment = node.GetParent(LanguageElementType.XmlDocComment) as Comment;
                if(xmlDocComment != null)
                    return xmlDocComment;
            }
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return null;
            node = GetRegionChildNodeAt(textView.Caret.Line,
                textView.Caret.Offset);
            if(node is Comment)
                return (Comment)node;
            return null;
        }
    }
    /// <summary>
    /// Returns the first XML doc comment of the contiguous run that belongs to the caret's context.
    /// When the caret is on or inside a doc comment, that run is used after skipping back over
    /// attributes. Otherwise the element that can be documented is found and its previous siblings
    /// are searched, giving null if another documentable element comes first.
    /// </summary>
    public XmlDocComment ActiveXMLDocComment {
        get {
            LanguageElement node = Active;
            if(node == null)
                return null;
            if(IsXmlDocNode(node))
                node = node.GetParent(LanguageElementType.XmlDocComment);

            if(node == null)
                return null;

            // Attributes between the caret node and a preceding doc comment are skipped backwards.
            while(node != null
                && node.ElementType == LanguageElementType.Attribute)
                node = node.PreviousSibling;

            if(node == null)
                return null;

            if(node.ElementType == LanguageElementType.XmlDocComment) {
                LanguageElement result = node;
                // Walks back to the first comment of the adjacent run, so a doc comment made of
                // several parts is returned from its start.
                for(var current = result.PreviousSibling;
                    current != null
                    && current.ElementType == LanguageElementType.XmlDocComment;
                    current = current.PreviousSibling)
                    result = current;
                return result as XmlDocComment;
            }

            node = node.GetElementThatCanBeDocumented();
            if(node == null)
                return null;

            node = node.PreviousSibling;
            // Stops with null at an earlier documentable element, since any comment before that
            // belongs to it.
            while(node != null) {
                if(node.CanBeDocumented)
                    return null;
                if(node.ElementType == LanguageElementType.XmlDocComment)
                    break;
                node = node.PreviousSibling;
            }
            if(node == null)
                return null;
            if(node.ElementType != LanguageElementType.XmlDocComment)
                return null;

            LanguageElement sibling = node;
            for(var current = sibling.PreviousSibling;
                current != null
                && current.ElementType == LanguageElementType.XmlDocComment;
                current = current.PreviousSibling)
                sibling = current;
            return sibling as XmlDocComment;
        }
    }
    public string ActiveNamespaceName {
        get {
            Namespace aNamespace = ActiveNamespace;
            if(aNamespace == null || aNamespace.Name == null)
                return "";
            return aNamespace.Name;
        }
    }
    /// <summary>
    /// Skips up through XML nodes, maps a comment to its target node, then climbs until the parent
    /// is a type; the node directly below that type is the member. Null when no type encloses it.
    /// </summary>
    public LanguageElement ActiveMember {
        get {
            // Skip Xml 
            LanguageElement node = Active;
            while(node is XmlNode)
                node = node.Parent;
            if(node is Comment) {
                Comment comment = (Comment)node;
                node = comment.TargetNode;
            }
            while(node != null) {
                LanguageElement parent = node.Parent;
                if(IsType(parent))
                    return node;
                node = parent;
            }
            return null;
        }
    }
    /// <summary>
    /// A null element gives null; otherwise the element finds its enclosing method.
    /// </summary>
    public Method GetActiveMethod(LanguageElement activeElement) {
        LanguageElement result = activeElement;
        if(result == null)
            return null;
        return result.GetMethod();
    }
    public Method ActiveMethod {
        get { return GetActiveMethod(Active); }
    }
    public Property ActiveProperty {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetProperty();
        }
    }
    public PropertyAccessor ActivePropertyAccessor {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetPropertyAccessor();
        }
    }
    public Class ActiveClass {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetClass();
        }
    }
    /// <summary>
    /// Nearest enclosing managed class or managed struct.
    /// </summary>
    public TypeDeclaration ActiveRefType {
        get {
            LanguageElement current = Active;
            while(current != null) {
                switch(current.ElementType) {
                    case LanguageElementType.ManagedClass:
                        return current.GetManagedClass();

                    case LanguageElementType.ManagedStruct:
                        return current.GetManagedStruct();
                }
                current = current.Parent;
            }
            return null;
        }
    }
    /// <summary>
    /// Nearest enclosing value class or value struct.
    /// </summary>
    public TypeDeclaration ActiveValueType {
        get {
            LanguageElement current = Active;
            while(current != null) {
                switch(current.ElementType) {
                    case LanguageElementType.ValueClass:
                        return current.GetValueClass();

                    case LanguageElementType.ValueStruct:
                        return current.GetValueStruct();
                }
                current = current.Parent;
            }
            return null;
        }
    }
    public LanguageElement ActiveEvent {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetEvent();
        }
    }
    public LanguageElement ActiveAnonymousExpression {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetAnonymousExpression();
        }
    }
    public EventAccessor ActiveEventAccessor {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetEventAccessor();
        }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public SourceModelCache ActiveCache {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.SourceModelCache;
        }
    }
    public Struct ActiveStruct {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetStruct();
        }
    }
    public TextString ActiveString {
        get { return GetStringAt(SolriNex.Caret.SourcePoint); }
    }
    public RegionDirective ActiveRegion {
        get {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return null;
            return GetRegionAt(textView.Caret.Line,
                textView.Caret.Offset);
        }
    }
    /// <summary>
    /// Nearest enclosing interface of any of the three interface kinds.
    /// </summary>
    public Interface ActiveInterface {
        get {
            LanguageElement node = Active;
            while(node != null) {
                switch(node.ElementType) {
                    case LanguageElementType.Interface: {
                        return node.GetInterface();
                    }
                    case LanguageElementType.InterfaceClass: {
                        return node.GetInterfaceClass();
                    }
                    case LanguageElementType.InterfaceStruct: {
                        return node.GetInterfaceStruct();
                    }
                }
                node = node.Parent;
            }
            return null;
        }
    }
    public Namespace ActiveNamespace {
        get {
            LanguageElement result = Active;
            if(result == null)
                return null;
            return result.GetNamespace();
        }
    }
    /// <summary>
    /// Nearest enclosing node of the listed class, interface or struct kinds; ModuleDef and Union
    /// are not among them.
    /// </summary>
    public TypeDeclaration GetActiveClassInterfaceOrStruct(LanguageElement activeElement) {
        LanguageElement node = activeElement;
        while(node != null) {
            if((node.ElementType == LanguageElementType.Class)
                || (node.ElementType == LanguageElementType.Interface)
                || (node.ElementType == LanguageElementType.Struct)
                || (node.ElementType == LanguageElementType.ManagedClass)
                || (node.ElementType == LanguageElementType.ManagedStruct)
                || (node.ElementType == LanguageElementType.InterfaceClass)
                || (node.ElementType == LanguageElementType.InterfaceStruct)
                || (node.ElementType == LanguageElementType.ValueStruct)
                || (node.ElementType == LanguageElementType.ValueClass))
                return node as TypeDeclaration;
            node = node.Parent;
        }
        return null;
    }
    public TypeDeclaration ActiveClassInterfaceOrStruct {
        get {
            return GetActiveClassInterfaceOrStruct(Active);
        }
    }
    /// <summary>
    /// Same list as GetActiveClassInterfaceOrStruct plus ModuleDef.
    /// </summary>
    public TypeDeclaration ActiveClassInterfaceStructOrModule {
        get {
            LanguageElement node = Active;
            while(node != null) {
                if((node.ElementType == LanguageElementType.Class)
                    || (node.ElementType == LanguageElementType.Interface)
                    || (node.ElementType == LanguageElementType.Struct)
                    || (node.ElementType == LanguageElementType.ModuleDef)
                    || (node.ElementType == LanguageElementType.ManagedClass)
                    || (node.ElementType == LanguageElementType.ManagedStruct)
                    || (node.ElementType == LanguageElementType.InterfaceClass)
                    || (node.ElementType == LanguageElementType.InterfaceStruct)
                    || (node.ElementType == LanguageElementType.ValueStruct)
                    || (node.ElementType == LanguageElementType.ValueClass))
                    return node as TypeDeclaration;
                node = node.Parent;
            }
            return null;
        }
    }
    /// <summary>
    /// Widest of these lists: it also accepts Enum, Delegate and Union, though InterfaceStruct is
    /// not listed.
    /// </summary>
    public LanguageElement ActiveType {
        get {
            LanguageElement node = Active;
            while(node != null) {
                if((node.ElementType == LanguageElementType.Class)
                    || (node.ElementType == LanguageElementType.Interface)
                    || (node.ElementType == LanguageElementType.Enum)
                    || (node.ElementType == LanguageElementType.Delegate)
                    || (node.ElementType == LanguageElementType.Struct)
                    || (node.ElementType == LanguageElementType.ModuleDef)
                    || (node.ElementType == LanguageElementType.ManagedClass)
                    || (node.ElementType == LanguageElementType.ManagedStruct)
                    || (node.ElementType == LanguageElementType.InterfaceClass)
                    || (node.ElementType == LanguageElementType.ValueStruct)
                    || (node.ElementType == LanguageElementType.ValueClass)
                    || (node.ElementType == LanguageElementType.Union))
                    return node;
                node = node.Parent;
            }
            return null;
        }
    }
    /// <summary>
    /// Accepts event accessors and function pointers alongside methods and property accessors.
    /// </summary>
    public LanguageElement GetActiveMethodOrPropertyAccessor(LanguageElement activeElement) {
        LanguageElement node = activeElement;
        while(node != null) {
            if((node.ElementType == LanguageElementType.PropertyGetAccessor) ||
                (node.ElementType == LanguageElementType.PropertySetAccessor) ||
                (node.ElementType == LanguageElementType.PropertyAccessor) ||
                (node.ElementType == LanguageElementType.EventAccessor) ||
                (node.ElementType == LanguageElementType.FunctionPointer) ||
                (node.ElementType == LanguageElementType.Method))
                return node;
            node = node.Parent;
        }
        return null;
    }

    public LanguageElement ActiveMethodOrPropertyAccessor {
        get {
            return GetActiveMethodOrPropertyAccessor(Active);
        }
    }
    /// <summary>
    /// Nearest enclosing property or method, so a property accessor reports its property.
    /// </summary>
    public LanguageElement GetActiveMethodOrProperty(LanguageElement activeElement) {
        LanguageElement node = activeElement;
        while(node != null) {
            if((node.ElementType == LanguageElementType.Property) ||
                (node.ElementType == LanguageElementType.Method))
                return node;
            node = node.Parent;
        }
        return null;
    }
    public LanguageElement ActiveMethodOrProperty {
        get { return GetActiveMethodOrProperty(Active); }
    }
    public LanguageElement ActiveMethodPropertyOrEvent {
        get {
            LanguageElement node = Active;
            while(node != null) {
                if((node.ElementType == LanguageElementType.Property) ||
                    (node.ElementType == LanguageElementType.Method) ||
                    (node.ElementType == LanguageElementType.Event))
                    return node;
                node = node.Parent;
            }
            return null;
        }
    }
    MacroInfo GetActiveMacro(IElement element, SourcePoint point) {
        return SourceModelUtils.GetMacroInfo(GetFileNode(element), point);
    }
    /// <summary>
    /// The #define at the caret in the active source file; null without a view or source file.
    /// </summary>
    public DefineDirective ActiveDefineDirective {
        get {
            TextView textView = SolriNex.TextViews.Active;
            SourceFile file = this.ActiveFileNode as SourceFile;
            if(textView == null || file == null)
                return null;
            return GetDefineDirective(file, textView.Caret.SourcePoint);
        }
    }
    /// <summary>
    /// Uses CodeActive, so inside ASP files the element comes from the code tree.
    /// </summary>
    public MacroInfo ActiveMacroInfo {
        get {
            LanguageElement element = CodeActive;
            TextView textView = SolriNex.TextViews.Active;
            if(element == null || textView == null)
                return null;
            return GetActiveMacro(element, textView.Caret.SourcePoint);
        }
    }
    public NameValueCollection Aliases {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.Aliases;
        }
    }
    /// <summary>
    /// Distinct namespace names in the solution; their order follows the hashtable and is not
    /// defined.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string[] AllNamespaces {
        get {
            Hashtable hashtable = GetAllNamespacesHashtable();
            string[] result = new string[hashtable.Count];
            hashtable.Keys.CopyTo(result, 0);
            return result;
        }
    }

    public CompilerDirectiveCollection CompilerDirectives {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.CompilerDirectives;
        }
    }
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public CompilerDirective CompilerDirectiveRootNode {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.CompilerDirectiveRootNode;
        }
    }
    /// <summary>
    /// Both selection-end properties rebuild the selected node list on every access.
    /// </summary>
    public LanguageElement FirstSelectedNode {
        get {
            LanguageElement[] selected = GetSelectedNodes();
            int count = selected.Length;
            if(count > 0)
                return selected[0];
            return null;
        }
    }
    public bool InsideMethodOrPropertyAccessor {
        get {
            return ActiveMethodOrPropertyAccessor != null;
        }
    }
    public bool InsideClassInterfaceOrStruct {
        get {
            return ActiveClassInterfaceOrStruct != null;
        }
    }
    public bool InsideClassInterfaceStructOrModule {
        get {
            return ActiveClassInterfaceStructOrModule != null;
        }
    }
    public bool InsideType {
        get {
            return ActiveType != null;
        }
    }
    public bool InsideInterface {
        get {
            return ActiveInterface != null;
        }
    }
    /// <summary>
    /// A plain comment node counts; otherwise the caret must be inside an XML doc comment.
    /// </summary>
    public bool InsideComment {
        get {
            LanguageElement node = Active;
            if(node == null)
                return false;
            if(node.ElementType == LanguageElementType.Comment)
                return true;
            return InsideXMLDocComment;
        }
    }
    /// <summary>
    /// The doc comment found must actually contain the caret.
    /// </summary>
    public bool InsideXMLDocComment {
        get {
            LanguageElement xmlDocComment = ActiveXMLDocComment;
            return (xmlDocComment != null)
                && (xmlDocComment.Contains(SolriNex.Caret.SourcePoint));
        }
    }
    public bool InsideAttribute {
        get {
            LanguageElement element = Active;
            if(element == null)
                return false;
            return element.ElementType == LanguageElementType.Attribute
                || element.ElementType == LanguageElementType.AttributeList;
        }
    }
    /// <summary>
    /// True only when the caret node is a string literal.
    /// </summary>
    public bool InsideString {
        get {
            LanguageElement element = Active;
            if(element == null)
                return false;
            return (element is PrimitiveExpression)
                && (((PrimitiveExpression)element).IsStringLiteral);
        }
    }
    /// <summary>
    /// Update nesting depth managed by BeginUpdate and EndUpdate and reset to zero by
    /// FinalizeService.
    /// </summary>
    int _SourceUpdateCount = 0;
    public bool IsUpdating {
        get { return _SourceUpdateCount > 0; }
    }
    public LanguageElement LastSelectedNode {
        get {
            LanguageElement[] selected = GetSelectedNodes();
            int count = selected.Length;
            if(count > 0)
                return selected[count - 1];
            return null;
        }
    }
    /// <summary>
    /// Rebuilt from the model on every access.
    /// </summary>
    public MiscFiles MiscFiles {
        get { return GetMiscFiles(); }
    }
    public SortedList NamespaceReferences {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.NamespaceReferences;
        }
    }
    public SortedList IncludeDirectives {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.IncludeDirectives;
        }
    }
    public RegionDirectiveCollection Regions {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.Regions;
        }
    }
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public RegionDirective RegionRootNode {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.RegionRootNode;
        }
    }
    [Obsolete("Use ActiveSolution instead.", false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public SolutionElement SolutionNode {
        get { return ActiveSolution; }
    }
    /// <summary>
    /// Never null, because the model is created lazily here.
    /// </summary>
    public SolutionElement ActiveSolution {
        get {
            if(_SolutionNode == null)
                _SolutionNode = new SolutionElement();
            return _SolutionNode;
        }
    }
    public TextStringCollection Strings {
        get {
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(document == null)
                return null;
            return document.Strings;
        }
    }

    public Expression SelectedExpression {
        get {
            TextView view = SolriNex.TextViews.Active;
            TextDocument document = SolriNex.Documents.ActiveTextDocument;
            if(view == null || document == null)
                return null;
            TextViewSelection selection = view.Selection;
            if(!selection.Exists)
                return null;
            return GetSelectedExpression(document, view,
                new SourceRange(selection.StartSourcePoint,
                selection.EndSourcePoint));
        }
    }
    /// <summary>
    /// In ASP files the search runs in the code tree. Nodes at the two ends that are not code
    /// elements are moved inward to the nearest code elements, and their common parent is returned
    /// when it is an Expression, otherwise null.
    /// </summary>
    public Expression GetSelectedExpression(TextDocument document,
        TextView view, SourceRange selectionRange) {
        if(view == null || document == null)
            return null;
        if(selectionRange.IsEmpty)
            return null;
        LanguageElement rootElement = document.FileNode;
        if(rootElement == null)
            return null;

        if(rootElement is IAspSourceFile) {
            LanguageElement language =
                ((IAspSourceFile)rootElement).Code;
            if(language != null)
                rootElement = language;
        }

        LanguageElement startNode = rootElement.GetChildAt(selectionRange.Start);
        LanguageElement endNode = rootElement.GetChildAt(selectionRange.End);
        if(startNode != null && !(startNode is CodeElement))
            startNode = startNode.GetNextCodeElementSibling();
        if(endNode != null && !(endNode is CodeElement))
            endNode = endNode.GetPreviousCodeElementSibling();
        if(startNode == null || endNode == null)
            return null;

        LanguageElement commonParent = GetCommonParent(startNode, endNode, true);

        return commonParent as Expression;
    }

    void ehAfterParse(AfterParseEventArgs ea) {
    }

    /// <summary>
    /// Flags the document's cache so its next parse knows a text expansion happened.
    /// </summary>
    void ehAfterTextExpansion(AfterTextExpansionEventArgs ea) {
        TextDocument document = ea.TextDocument;
        if(document == null)
            return;
        document.SourceModelCache.TextExpanded = true;
    }

    /// <summary>
    /// The file's symbols are invalidated before every parse.
    /// </summary>
    void ehBeforeParse(BeforeParseEventArgs ea) {
        InvalidateProjectSymbols(ea.TextDocument);
    }
    void ehDocumentActivated(DocumentEventArgs e) {
    }
    /// <summary>
    /// Parses on deactivation only for documents that are not being disposed, have a parse state
    /// other than None, and are not in sync from an incremental parse.
    /// </summary>
    void ehDocumentDeactivated(DocumentEventArgs ea) {
        if(ea.Document as TextDocument == null) return;

        TextDocument doc = (TextDocument)(ea.Document as TextDocument);

        if(doc.IsDisposing || doc.IsDisposed)
            return;

        if(doc.ParseState == DocumentParseState.None)
            return;

        if(doc.ParseState == DocumentParseState.InSyncFromIncrementalParse)
            return;

        doc.ParseIfNeeded();
    }
    /// <summary>
    /// Opening, renaming and closing documents go through the matching methods above.
    /// </summary>
    void ehDocumentOpened(DocumentEventArgs e) {
        OpenDocument(e.Document);
    }
    void ehDocumentRenamed(DocumentRenamedEventArgs e) {
        RenameDocument(e.Document, e.OldName, e.NewName);
    }
    void ehDocumentClosing(DocumentEventArgs e) {
        CloseDocument(e.Document);
    }
    void ehEditorIdle(EditorIdleEventArgs ea) {
    }
    /// <summary>
    /// While a text expansion or linked identifiers are active, committed line changes are not
    /// recorded; otherwise the active cache is flagged.
    /// </summary>
    void ehLineChangesCommitted(EnvDTE.TextPoint startPoint, EnvDTE.TextPoint aEndPoint,
        LineChangedHints aHint) {
        if((SolriNex.TextExpansions.IsExpanding) || (SolriNex.LinkedIdentifiers.Active)) {
        }
        else {
            SourceModelCache SourceModelCache = ActiveCache;
            if(SourceModelCache == null)
                return;
            SourceModelCache.LineChangesCommitted = true;
        }
    }
    /// <summary>
    /// Project add, remove and rename events go through the matching methods above.
    /// </summary>
    void ehProjectAdded(EnvDTE.Project project) {
        AddProject(project);
    }
    void ehProjectRemoved(EnvDTE.Project project) {
        RemoveProject(project);
    }
    void ehProjectRenamed(EnvDTE.Project project, string oldName) {
        RenameProject(project, oldName);
    }
    /// <summary>
    /// Flags the active cache so the next parse knows a redo happened.
    /// </summary>
    void ehRedoExecuted(RedoExecutedEventArgs e) {
        SourceModelCache SourceModelCache = ActiveCache;
        if(SourceModelCache == null)
            return;
        SourceModelCache.Redo = true;
    }

    void ehSolutionOpened() {
        OpenSolution();
    }

    void ehReferenceAdded(ReferenceEventArgs ea) {
        if(ea == null)
            return;
        AddReference(ea.Reference);
    }
    void ehReferenceRemoved(ReferenceEventArgs ea) {
        if(ea == null)
            return;
        RemoveReference(ea.Reference);
    }
    void ehReferenceChanged(ReferenceEventArgs ea) {
        if(ea == null)
            return;
        ChangeReference(ea.Reference);
    }
    void ehProjectItemAdded(EnvDTE.ProjectItem projectItem) {
        AddProjectItem(projectItem);
    }
    void ehProjectItemRemoved(EnvDTE.ProjectItem projectItem) {
        RemoveProjectItem(projectItem);
    }
    void ehProjectItemRenamed(EnvDTE.ProjectItem projectItem, string oldName) {
        RenameProjectItem(projectItem, oldName);
    }
    /// <summary>
    /// Notifies the model only when one exists; the log scope is closed in finally.
    /// </summary>
    void ehSolutionBuildStarting(SolutionBuildStartingEventArgs ea) {
        DevExpress.SolriNex.Diagnostics.Parser.Log.Enter("Build starting");
        try {
            if(_SolutionNode != null)
                _SolutionNode.NotifyOnBuildBegin();
        }
        finally {
            DevExpress.SolriNex.Diagnostics.Parser.Log.Exit();
        }
    }
    void ehSolutionBuildDone(SolutionBuildDoneEventArgs ea) {
        DevExpress.SolriNex.Diagnostics.Parser.Log.Enter("Build done");
        try {
            if(_SolutionNode != null)
                _SolutionNode.NotifyOnBuildDone();
        }
        finally {
            DevExpress.SolriNex.Diagnostics.Parser.Log.Exit();
        }
    }

    void ehImportAdded(ImportEventArgs ea) {
        AddImport(ea);
    }
    void ehImportRemoved(ImportEventArgs ea) {
        RemoveImport(ea);
    }
    void ehTextBufferChanged(TextBufferChangedEventArgs ea) {
        ITextBuffer textBuffer = ea.TextBuffer;
        if(textBuffer == null)
            return;
        InvalidateProjectSymbols(textBuffer);
    }

    /// <summary>
    /// Closing the solution clears the model and the opened flag.
    /// </summary>
    void ehAfterSolutionClosing() {
        CloseSolution();
    }
    /// <summary>
    /// Renaming only renames the model; no reparse is queued.
    /// </summary>
    void ehSolutionRenamed(string oldName) {
        NameSolution();
    }
    /// <summary>
    /// The multi-line flag is set only outside text expansions, when the deleted or inserted text
    /// spans more than one line; the text-changed flag and symbol invalidation happen every time.
    /// </summary>
    void ehTextChanged(TextChangedEventArgs ea) {
        if(ea.TextDocument == null)
        {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendStackTrace(DevExpress.SolriNex.Diagnostics.Parser.ImageType.Warning, "ea.TextDocument is null inside SourceModelServices.ehTextChanged! Unable to update cache");
            return;
        }
        if(!SolriNex.TextExpansions.IsExpanding) {
            SourceRange delRange = ea.Deletion;
            if(delRange.Height > 1 || ea.Insertion.Height > 1)
                ea.TextDocument.SourceModelCache.MultiLineTextChange = true;
        }
        ea.TextDocument.SourceModelCache.TextChanged = true;
        InvalidateProjectSymbols(ea.TextDocument);
    }

    /// <summary>
    /// A null document is logged with a stack trace; otherwise the cache is flagged as reloaded and
    /// the file's symbols are invalidated.
    /// </summary>
    void ehTextDocumentReloaded(TextDocumentEventArgs e)
    {
        if(e.TextDocument == null)
        {
            DevExpress.SolriNex.Diagnostics.Parser.Log.SendStackTrace(DevExpress.SolriNex.Diagnostics.Parser.ImageType.Warning, "e.TextDocument is null inside SourceModelServices.ehTextDocumentReloaded! Unable to update cache");
            return;
        }
        e.TextDocument.SourceModelCache.TextReloaded = true;
        InvalidateProjectSymbols(e.TextDocument);
    }

    /// <summary>
    /// Cache for GetAjaxAssemblyName: null before the first lookup, empty when nothing was found.
    /// </summary>
    string _AjaxAssemblyName;
    /// <summary>
    /// Flags the active cache so the next parse knows an undo happened.
    /// </summary>
    void ehUndoExecuted(UndoExecutedEventArgs e) {
        SourceModelCache SourceModelCache = ActiveCache;
        if(SourceModelCache == null)
            return;
        SourceModelCache.Undo = true;
    }
    /// <summary>
    /// A null document is ignored; otherwise the document clears its namespaces.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void RemoveNamespaces(TextDocument document) {
        if(document == null)
            return;
        document.CleanUpNamespaces();
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void OnAfterPreprocessMacro(string fileName,
        IDocument document, LanguageElement aElement) {
        EventNexus.OnAfterPreprocessMacro(fileName, document as TextDocument,
            aElement);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement GetIdentifierDeclaration(string identifier) {
        return GetIdentifierDeclaration(identifier, new IdentifierList());
    }
    /// <summary>
    /// Returns the first item that declares an identifier whose name matches under the active
    /// language's rules; an empty list gives null.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement GetIdentifierDeclaration(string identifier,
        IdentifierList identifiers) {
        foreach(LanguageElement item in identifiers) {
            if((item.DeclaresIdentifier) &&
                (SolriNex.Language.IdentifiersMatch(item.Name, identifier))) {
                return item;
            }
        }
        return null;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement GetIdentifierDeclaration(string identifier,
        LanguageElement startNode, int startLine, int startOffset) {
        return GetIdentifierDeclaration(identifier,
            new IdentifierList(startNode, startLine, startOffset));
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindElement(LanguageElementCollection elements,
        string name) {
        return SourceModelUtils.FindElement(elements, name);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection FindElements(LanguageElementCollection elements,
        string name) {
        return SourceModelUtils.FindElements(elements, name);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindElementByFullName(LanguageElementCollection elements,
        string fullName) {
        return SourceModelUtils.FindElementByFullName(elements, fullName);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindMember(LanguageElement element,
        string name) {
        return SourceModelUtils.FindMember(element, name);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection FindMembers(LanguageElement element,
        string name) {
        return SourceModelUtils.FindMembers(element, name);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindTypeOrNamespace(LanguageElement element,
        string name) {
        return SourceModelUtils.FindTypeOrNamespace(element, name);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindTypeOrNamespace(LanguageElement element,
        string name, bool recursive) {
        return SourceModelUtils.FindTypeOrNamespace(element, name, recursive, true);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindElementByLocation(LanguageElementCollection elements,
        string location) {
        return SourceModelUtils.FindElementByLocation(elements, location,
            true);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public Namespace FindNamespaceByLocation(LanguageElement element,
        string location) {
        return SourceModelUtils.FindNamespaceByLocation(element, location);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElement FindTypeOrNamespaceByLocation(
        LanguageElement element, string location) {
        return SourceModelUtils.FindTypeOrNamespaceByLocation(element,
            location, true);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetTypes(LanguageElement element) {
        return SourceModelUtils.GetTypes(element, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetTypes(LanguageElement element,
        bool findRecursive) {
        return SourceModelUtils.GetTypes(element, findRecursive);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetNamespaces(LanguageElement element) {
        return SourceModelUtils.GetNamespaces(element, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetNamespaces(LanguageElement element,
        bool findRecursive) {
        return SourceModelUtils.GetNamespaces(element, findRecursive);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetTypesOrNamespaces(LanguageElement element) {
        return SourceModelUtils.GetTypesOrNamespaces(element, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetTypesOrNamespaces(LanguageElement element,
        bool findRecursive) {
        return SourceModelUtils.GetTypesOrNamespaces(element, findRecursive);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetMembers(LanguageElement element) {
        return SourceModelUtils.GetMembers(element, false);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public LanguageElementCollection GetMembers(LanguageElement element,
        bool findRecursive) {
        return SourceModelUtils.GetMembers(element, findRecursive);
    }
    /// <summary>
    /// Clears the solution's resolving cache and the global string storage before listeners hear
    /// that the solution is parsed.
    /// </summary>
    public void OnSolutionParsed() {
        SolutionElement solution = ActiveSolution;
        if(solution != null)
            solution.ClearResolvingCache();
        DevExpress.SolriNex.StructuralParser.GlobalStringStorage.Clear();
        EventNexus.OnSolutionParsed();
    }
    public void OnProjectParsed(ProjectElement project) {
        if(project == null)
            return;
        EventNexus.OnProjectParsed(project);
    }
    /// <summary>
    /// Each change names a project path and the files added to it; unknown projects are skipped,
    /// and each file is added and queued for parsing.
    /// </summary>
    void ehAfterAddSolutionFiles(SolutionItemsChangedEventArgs ea) {
        ChangedSolutionItem[] changes = ea.Changes;
        if(changes == null)
            return;

        foreach(ChangedSolutionItem item in changes) {
            ProjectElement project = GetProject(item.Name);
            if(project == null)
                continue;

            string[] files = item.Items;
            foreach(string file in files) {
                AddProjectItem(project, file);
            }
        }
    }
    /// <summary>
    /// Each change names a project path and the files removed from it; unknown projects are
    /// skipped.
    /// </summary>
    void ehAfterRemoveSolutionFiles(SolutionItemsChangedEventArgs ea) {
        ChangedSolutionItem[] changes = ea.Changes;
        if(changes == null)
            return;

        foreach(ChangedSolutionItem item in changes) {
            ProjectElement project = GetProject(item.Name);
            if(project == null)
                continue;

            string[] files = item.Items;
            foreach(string file in files) {
                project.RemoveDiskFile(file);
            }
        }
    }
    /// <summary>
    /// Items and NewNames are parallel arrays: the file at each index is renamed to the new name at
    /// the same index.
    /// </summary>
    void ehAfterRenameSolutionFiles(SolutionItemsRenamedEventArgs ea) {
        RenamedSolutionItem[] changes = ea.Changes;
        if(changes == null)
            return;

        foreach(RenamedSolutionItem item in changes) {
            ProjectElement project = GetProject(item.Name);
            if(project == null)
                continue;

            string[] files = item.Items;
            for(int i = 0; i < files.Length; i++) {
                RenameProjectItem(project, files[i], item.NewNames[i]);
            }
        }
    }
    /// <summary>
    /// The cache and parse notifications below wrap their arguments and forward them to EventNexus
    /// unchanged.
    /// </summary>
    public void OnAfterCacheElementUpdate(ProjectElement project,
        string fileName) {
        CacheElementUpdateEventArgs args =
            new CacheElementUpdateEventArgs(project, fileName);
        EventNexus.OnAfterCacheElementUpdate(args);
    }
    public void OnBeforeCacheElementUpdate(ProjectElement project,
        string fileName) {
        CacheElementUpdateEventArgs args =
            new CacheElementUpdateEventArgs(project, fileName);
        EventNexus.OnBeforeCacheElementUpdate(args);
    }
    public void OnProjectItemParsed(ProjectElement project,
        string fileName) {
        CacheElementUpdateEventArgs args =
            new CacheElementUpdateEventArgs(project, fileName);
        EventNexus.OnProjectItemParsed(args);
    }
    public void OnProjectItemLoaded(ProjectElement project,
        string fileName) {
        CacheElementUpdateEventArgs args =
            new CacheElementUpdateEventArgs(project, fileName);
        EventNexus.OnProjectItemLoaded(args);
    }
    public void OnFileChanged(string filePath) {
        EventNexus.OnFileChanged(filePath);
    }
    /// <summary>
    /// Rebuilds a generic name with its arguments. Each parameter contributes its activated type,
    /// or its own name when it is not activated, and the active language generates the text. Types
    /// that are not activated generics, or that have no parameters, keep typeName.
    /// </summary>
    string GetGenericTypePart(ITypeElement genericType, string typeName) {
        if(genericType == null || !genericType.IsActivatedGeneric)
            return typeName;

        ITypeParameterCollection typeParameters = genericType.TypeParameters;
        if(typeParameters == null || typeParameters.Count == 0)
            return typeName;

        TypeReferenceExpressionCollection typeReferences =
            new TypeReferenceExpressionCollection();
        foreach(ITypeParameter typeParameter in typeParameters) {
            if(typeParameter != null) {
                TypeReferenceExpression tre = null;
                if(typeParameter.IsActivated) {
                    ITypeReferenceExpression le = typeParameter.ActivatedType;
                    if(le != null)
                        tre = le.ToLanguageElement() as TypeReferenceExpression;
                }
                if(tre == null)
                    tre = new TypeReferenceExpression(typeParameter.Name);
                typeReferences.Add(tre);
            }
        }
        TypeReferenceExpression root = new TypeReferenceExpression(
            typeName, typeReferences, SourceRange.Empty);
        return SolriNex.Language.GenerateElement(root);
    }
    /// <summary>
    /// Primitive types give the language's simple name, and type parameters give their own name.
    /// Otherwise the names of the type and its enclosing types are joined with the type access
    /// operator, so Outer and Inner give Outer.Inner with '.'. Generic types then get their
    /// arguments added. Null for an empty name or a type that is not found.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal string GetTypePart(string fullTypeName) {
        if(string.IsNullOrEmpty(fullTypeName))
            return null;

        if(PrimitiveTypeUtils.IsPrimitiveType(fullTypeName))
            return SolriNex.Language.GetSimpleTypeName(fullTypeName);

        ITypeElement type = SolriNex.Source.FindType(fullTypeName);

        if(type == null)
            return null;

        if(type.IsTypeParameter)
            return type.Name;

        string result = string.Empty;
        for(ITypeElement current = type; current != null;
            current = current.Parent as ITypeElement) {
            if(result != string.Empty)
                result = SolriNex.Language.TypeAccessOperator + result;
            result = current.Name + result;
        }

        if(!type.IsGeneric)
            return result;
        return GetGenericTypePart(type, result);
    }
    /// <summary>
    /// Full name of the type's nearest enclosing namespace; null for primitives, types that are not
    /// found, and types outside any namespace.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal string GetNamespacePart(string fullTypeName) {
        if(string.IsNullOrEmpty(fullTypeName))
            return null;

        if(PrimitiveTypeUtils.IsPrimitiveType(fullTypeName))
            return null;

        ITypeElement type = SolriNex.Source.FindType(fullTypeName);

        if(type == null)
            return null;

        for(IElement current = type.Parent; current != null;
            current = current.Parent) {
            INamespaceElement ns = current as INamespaceElement;
            if(ns != null)
                return ns.FullName;
        }
        return null;
    }

    /// <summary>
    /// Static, so one setting is shared by all instances; it starts at Default.
    /// </summary>
    public static ParseTriggers ParseTrigger = ParseTriggers.Default;

} // end of SourceModelServices
}
