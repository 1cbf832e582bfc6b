/*
 * Wraps a host document object together with its entry in the running document table, found by
 * full name when the wrapper is built. NewDocument picks the TextDocument subclass when the
 * document exposes a text model and isn't a generated WPF file. Most members forward to the host
 * object through DocumentObject, which Dispose clears. The project file name and the project name
 * are looked up again in the table by cookie on each read. Two typed collections of documents
 * follow the class.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

using EnvDTE;

using Microsoft.VisualStudio;
using Microsoft.VisualStudio.TextManager.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio.Shell.Interop;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;

using DevExpress.ZenmeRix.Win32;

using DevExpress.SolriNex.Diagnostics.Documents;
using Window = EnvDTE.Window;
using Project = DevExpress.SolriNex.Core.Project;

namespace DevExpress.SolriNex.Core {
	// Inside the namespace, so that it comes before the global Windows namespace of the host's shell package.
	using Windows = EnvDTE.Windows;
	public class Document : DisposableObject {
		/// <summary>
		/// A snapshot of one table entry, read by cookie, so the hierarchy is current at the moment
		/// a project property is read.
		/// </summary>
		private struct DocumentInfo {
			public readonly _VSRDTFLAGS Flags;
			public readonly int ReadLocks;
			public readonly int EditLocks;
			public readonly string MkDocument;
			public readonly IVsHierarchy Hierarchy;
			public readonly int ItemID;
			public readonly object DocData;
			public DocumentInfo(int docCookie) {
				uint flags;
				uint readLocks;
				uint writeLocks;
				uint itemid;
				IntPtr docData;
				VisualStudioServices.VsRunningDocumentTable.GetDocumentInfo((uint)docCookie, out flags, out readLocks, out writeLocks, out MkDocument, out Hierarchy, out itemid, out docData);
				Flags = (_VSRDTFLAGS)flags;
				ReadLocks = (int)readLocks;
				EditLocks = (int)writeLocks;
				ItemID = (int)itemid;
				DocData = MarshalEx.GetObjectForIUnknownAndRelease(docData);
			}
		}
		internal Document(EnvDTE.Document doc) {
			if (doc == null)
				throw new ArgumentNullException("doc");

			_DocumentObject = doc;
			// Files with the .xafml extension get an empty language instead of the mapped one.
			if (IsXafmlLanguage(doc)) _Language = String.Empty;
			else _Language = SolriNex.Language.MapDocumentLanguage(doc.Language, doc.FullName);
			IVsHierarchy hierarchy;
			uint itemid;
			IntPtr docData;
			uint docCookie;
			// RDT_NoLock looks the entry up without taking a read or edit lock, so there is no
			// lock to release later.
			int hr = VisualStudioServices.VsRunningDocumentTable.FindAndLockDocument((uint)_VSRDTFLAGS.RDT_NoLock, doc.FullName,
				out hierarchy, out itemid, out docData, out docCookie);
			// ThrowExceptionForHR throws only for failure codes, so a nonzero success code passes
			// and the constructor goes on.
			if (hr != 0)
				System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(hr);
			_DocData = MarshalEx.GetObjectForIUnknownAndRelease(docData);
			_DocCookie = (int)docCookie;
		}
		internal static Document NewDocument(EnvDTE.Document doc) {
			// A non-null "TextDocument" model means the document has text content; generated WPF
			// files are still wrapped as plain documents.
			bool isTextDocument = doc.Object("TextDocument") != null && !IsWPFGenerated(doc);
			if (isTextDocument)
				return new TextDocument(doc);
			else
				return new Document(doc);
		}
		private static bool IsWPFGenerated(EnvDTE.Document doc) {
			if (doc == null)
				return false;
			string fileName = doc.FullName;
			// The suffix test is case-sensitive.
			return (fileName != null) && (fileName.EndsWith(".g.i.cs") || fileName.EndsWith(".g.i.vb") || fileName.EndsWith(".i.cache"));
		}
		private Project GetProjectFromDTE(EnvDTE.ProjectItem projectItem) {
			try {
				EnvDTE.DTE DTE = projectItem.DTE;
				Solution solution = DTE.Solution;
				// Used when ContainingProject throws: only the top-level items of each top-level
				// project are compared, and the method returns null when nothing matches or when a
				// call fails (the failure is logged).
				foreach (EnvDTE.Project p in solution.Projects)
					foreach (EnvDTE.ProjectItem pi in p.ProjectItems)
						if (pi == projectItem)
							return SolriNex.Project.GetProject(p);
			}
			catch (Exception ex) {
				Log.SendException(ex);
			}
			return null;
		}
		private DocumentInfo GetDocumentInfo() {
			return new DocumentInfo(_DocCookie);
		}
		private bool IsXafmlLanguage(EnvDTE.Document doc) {
			return doc != null && doc.FullName != null && String.Compare(System.IO.Path.GetExtension(doc.FullName), ".xafml", true) == 0;
		}
		internal virtual void Activated() {
		}
		internal void ResetFullName() {
			// FullName caches its value, so clearing it makes the next read fetch the name from
			// the host object again.
			_FullName = null;
		}
		#region Private vars
		private DevExpress.SolriNex.StructuralParser.ProjectElement _ProjectElement;
		private DocumentStorage _Storage;
		#endregion
		#region Internal vars
		private EnvDTE.Document _DocumentObject;
		private int _DocCookie;
		private object _DocData;
		#endregion

		#region Internal properties
		internal int DocCookie { get { return _DocCookie; } }
		internal object DocData { get { return _DocData; } }
		#endregion

		#region Public properties
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.Document DocumentObject {
			get {
				// The field is null after Dispose; the access is logged with the cached name or a
				// placeholder, and null is still returned to the caller.
				if (_DocumentObject == null) {
					string documentName = _FullName;
					if (string.IsNullOrEmpty(documentName)) {
						documentName = "Unknown file"; ;
					}
					Log.SendErrorWithStackTrace("Ducument '{0}' is null", documentName);
				}
				return _DocumentObject;
			}
		}
		#endregion
		/// <summary>
		/// The cookie is kept after Dispose, and aDisposing isn't checked, so the storage is
		/// released on either path.
		/// </summary>
		protected override void Dispose(bool aDisposing) {
			if (_Storage != null) {
				_Storage.Dispose();
				_Storage = null;
			}
			_DocumentObject = null;
			_DocData = null;
		}
		public override string ToString() {
			return FullName;
		}
		public void Activate() {
			DocumentObject.Activate();
		}
		public bool BelongsToValidProject() {
			try {
				// A document counts as belonging to a valid project only if its project has a
				// non-empty file name; any exception gives false.
				if (_DocumentObject != null
					&& _DocumentObject.ProjectItem != null
					&& _DocumentObject.ProjectItem.ContainingProject != null) {
					EnvDTE.Project p = _DocumentObject.ProjectItem.ContainingProject;
					return p.FileName != null && p.FileName != String.Empty;
				}
				return false;
			}
			catch { return false; }
		}
		public void Close() {
			DocumentObject.Close(vsSaveChanges.vsSaveChangesPrompt);
		}

		public void Close(vsSaveChanges save) {
			DocumentObject.Close(save);
		}
		public Window NewWindow() {
			return DocumentObject.NewWindow();
		}
		public object Object() {
			return DocumentObject.Object(String.Empty);
		}
		public object Object(string modelKind) {
			return DocumentObject.Object(modelKind);
		}
		public bool Redo() {
			return DocumentObject.Redo();
		}
		public vsSaveStatus Save() {
			return DocumentObject.Save(string.Empty);
		}
		public vsSaveStatus Save(string fileName) {
			return DocumentObject.Save(fileName);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void SetProjectElement(DevExpress.SolriNex.StructuralParser.ProjectElement project) {
			_ProjectElement = project;
		}

		public bool Undo() {
			return DocumentObject.Undo();
		}
		public Window ActiveWindow {
			get {
				IVsWindowFrame frame = SolriNex.Windows.ActiveDocumentFrame;
				if (frame == null)
					return null;
				object currentDocumentCookie;
				int hr = frame.GetProperty(
				(int)__VSFPROPID.VSFPROPID_DocCookie,
							out currentDocumentCookie);
				if (HResult.Failed(hr))
					return null;
				int currentCookie = (int)currentDocumentCookie;
				// The active frame is this document's window only if the frame's document cookie
				// equals this document's cookie; otherwise null is returned.
				if (currentCookie == _DocCookie)
					return SolriNex.Windows.GetWindowFromWindowFrame(frame);
				else
					return null;
			}
		}
		public string FullName {
			get {
				// Returns null once the wrapper is disposed or the host object is cleared, before
				// the cache is consulted.
				if (DocumentObject == null || IsDisposed || IsDisposing)
					return null;
				if (String.IsNullOrEmpty(_FullName))
					_FullName = DocumentObject.FullName;
				return _FullName;
			}
		}
		public string Kind {
			get { return DocumentObject.Kind; }
		}
		public int IndentSize {
			get { return DocumentObject.IndentSize; }
		}
		public string Language { 
			get { return _Language; } 
			set { _Language = value; }
		}
		private string _Language;
		public LanguageExtensionBase LanguageExtension {
			get {
				// Loaded on first read and kept, so a later change to Language doesn't replace an
				// extension that is already loaded.
				if (_LanguageExtension == null)
					_LanguageExtension = SolriNex.Language.GetLanguageExtension(Language);
				return _LanguageExtension;
			}
		}
		private LanguageExtensionBase _LanguageExtension;
		public string Name {
			get { return DocumentObject.Name; }
		}
		public string Path {
			get { return DocumentObject.Path; }
		}
		public Project Project {
			get {
				EnvDTE.ProjectItem projectItem = ProjectItem;
				if (projectItem == null)
					return null;
				// If ContainingProject throws, the fallback search over the solution's projects is
				// tried.
				try {
					return SolriNex.Project.GetProject(projectItem.ContainingProject);
				}
				catch {
					return GetProjectFromDTE(projectItem);
				}
			}
		}
		public ProjectElement ProjectElement {
			get {
				return _ProjectElement;
			}
		}
		public EnvDTE.ProjectItem ProjectItem {
			get {
				if (_DocumentObject == null)
					return null;
				try {
					return _DocumentObject.ProjectItem;
				}
				catch {
					return null;
				}
			}
		}
		public string ProjectFileName {
			get {
				DocumentInfo documentInfo = GetDocumentInfo();
				if (documentInfo.Hierarchy == null)
					return string.Empty;
				// The root item's document moniker is the project file; the result is empty when
				// there is no hierarchy or the call fails.
				IVsProject project = documentInfo.Hierarchy as IVsProject;
				string fileName;
				int result = project.GetMkDocument(VSConstants.VSITEMID_ROOT, out fileName);
				if (HResult.Failed(result))
					return string.Empty;
				return fileName;
			}
		}
		public string ProjectName {
			get {
				DocumentInfo documentInfo = GetDocumentInfo();
				if (documentInfo.Hierarchy == null)
					return string.Empty;
				object nameObject;
				// The name comes from the root item's name property, and is empty on failure or a
				// null value.
				int result = documentInfo.Hierarchy.GetProperty(VSConstants.VSITEMID_ROOT,
					(int)__VSHPROPID.VSHPROPID_Name, out nameObject);
				if (HResult.Failed(result))
					return string.Empty;
				if (nameObject == null)
					return string.Empty;
				return (string)nameObject;
			}
		}
		public bool ReadOnly {
			get { return DocumentObject.ReadOnly; }
			set { DocumentObject.ReadOnly = value; }
		}
		public string RegionStartKeyword {
			get { return LanguageExtension.RegionKeywords.Start; }
		}
		public string RegionEndKeyword {
			get { return LanguageExtension.RegionKeywords.End; }
		}
		public bool Saved {
			get {
				if (DocumentObject == null)
					return false;
				else
					return DocumentObject.Saved;
			}
			set { DocumentObject.Saved = value; }
		}
		public object Selection {
			get { return DocumentObject.Selection; }
		}
		public DocumentStorage Storage {
			get {
				// Created on first use; Dispose releases it and clears it.
				if (_Storage == null) _Storage = new DocumentStorage();
				return _Storage;
			}
		}
		public virtual int TabSize {
			get { return DocumentObject.TabSize; }
		}
		public string Type {
			get { return DocumentObject.Type; }
		}
		public Windows Windows {
			get { return DocumentObject.Windows; }
		}
		public static Document Active {
			get { return SolriNex.Documents.Active; }
		}
		private string _FullName;
	}
	public class DocumentCollection : CollectionBase {
		public void Add(Document doc) {
			List.Add(doc);
		}
		public bool Contains(Document doc) {
			return List.Contains(doc);
		}
		public int IndexOf(Document doc) {
			return List.IndexOf(doc);
		}
		public void Insert(int index, Document doc) {
			List.Insert(index, doc);
		}
		public void Remove(Document doc) {
			List.Remove(doc);
		}
		public void CloseAll() {
			CloseAll(vsSaveChanges.vsSaveChangesPrompt);
		}
		public void CloseAll(vsSaveChanges option) {
			// The loop runs backward so that, if closing a document removes it from this
			// collection, the indexes still to be visited stay valid.
			for (int index = Count - 1; index >= 0; index--)
				this[index].Close(option);
		}
		public Document this[int index] { get { return (Document)List[index]; } }
	}
	public class ReadOnlyDocumentCollection : System.Collections.ReadOnlyCollectionBase {
		/// <summary>
		/// The given documents are copied into the inner list once; later changes to the source
		/// collection don't show here.
		/// </summary>
		internal ReadOnlyDocumentCollection(System.Collections.ICollection docs) {
			base.InnerList.AddRange(docs);
		}
		public Document this[int index] { get { return (Document)base.InnerList[index]; } }
	}
}
