/*
 * Keeps a process-wide registry of opened metadata scopes and provides the entry points that open
 * them from a file path, a full or partial assembly name, or raw bytes. Path-based opens reuse a
 * scope registered under the lower-cased file name unless ScopeOptions.OpenLocal is set.
 * Name-based opens resolve a path through Resolver and then go through FromFile, and opens by path
 * or bytes end with ForceLoad. Scope lifetime notifications arrive through the internal OnScope
 * methods, which log and raise static events whose sender is null.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

using DevExpress.ZenmeRix.MetaData.Internal;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.Diagnostics.MetaData;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.AssemblyResolver;

namespace DevExpress.ZenmeRix.MetaData {
	/// <include file='MetaData.doc.xml' path='docs/class[@name="ScopeManager"]/*'/>
	public sealed class ScopeManager {
		/// <summary>
		/// Guarded by locking the dictionary itself, and every read and write of it in this class
		/// takes that lock. Keys are lower-cased paths as passed in, not normalized, so a relative
		/// and an absolute path to one file get separate entries.
		/// </summary>
		static Dictionary<string/*lcfilename*/, IMetaDataScope> g_AllScopes = new Dictionary<string, IMetaDataScope>();
		static Version g_Version;	//Framework version.
		#region Events
		static ScopeClosedEventHandler g_ScopeClosed;
		static ScopeOpenedEventHandler g_ScopeOpened;
		static ScopeLoadedEventHandler g_ScopeLoaded;
		static ScopeUnloadedEventHandler g_ScopeUnloaded;
		/// <summary>
		/// One lock object per event, so adding or removing handlers on one event never waits on
		/// another.
		/// </summary>
		static readonly object g_ScopeClosedLock = new object();
		static readonly object g_ScopeOpenedLock = new object();
		static readonly object g_ScopeLoadedLock = new object();
		static readonly object g_ScopeUnloadedLock = new object();
		#endregion
		/// <summary>
		/// Reads the runtime version once, before any member of the class is first used.
		/// </summary>
		static ScopeManager() {
			InitFrameworkVersion();
		}
		/// <summary>
		/// Private, so the class is used only through its static members.
		/// </summary>
		ScopeManager() {
		}
		#region Private
		/// <summary>
		/// Registers the scope under its lower-cased path; if that key already exists the existing
		/// entry is kept and the new scope is not stored.
		/// </summary>
		static void AddScope(string fileName, IMetaDataScope scope) {
			if (fileName == null) {
				throw new ArgumentNullException("fileName");
			}
			else if (scope == null) {
				throw new ArgumentNullException("scope");
			}
			// ToLower makes the lookup case-insensitive, so A.DLL and a.dll share one entry.
			string lcFileName = fileName.ToLower();
			lock (g_AllScopes) {
				if (g_AllScopes.ContainsKey(lcFileName)) {
					return;
				}
				g_AllScopes.Add(lcFileName, scope);
			}
		}
		/// <summary>
		/// Closes the scope before dropping it from the registry; a null or unregistered name is
		/// ignored.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static void RemoveScope(string fileName) {
			if (fileName == null) { 
				return;
			}
			string lcFileName = fileName.ToLower();
			lock (g_AllScopes) {
				if (!g_AllScopes.ContainsKey(lcFileName)) { 
					return;
				}
				IMetaDataScope scope = g_AllScopes[lcFileName];
				scope.Close();
				g_AllScopes.Remove(lcFileName);
			}
		}
		/// <summary>
		/// Returns null when nothing is registered under the lower-cased path.
		/// </summary>
		static IMetaDataScope GetScope(string fileName) {
			if (fileName == null) {
				throw new ArgumentNullException("fileName");
			}
			string lcFileName = fileName.ToLower();
			lock (g_AllScopes) { 
				IMetaDataScope scope;
				if (!g_AllScopes.TryGetValue(lcFileName, out scope)) {
					return null;
				}
				return scope;
			}
		}
		/// <summary>
		/// Linear scan comparing Assembly.FullName exactly and case-sensitively; scopes without an
		/// assembly are skipped and the first match wins.
		/// </summary>
		static IMetaDataScope FindScope(string assemblyName) {
			if (assemblyName == null) {
				throw new ArgumentNullException("assemblyName");
			}
			lock (g_AllScopes) {
				foreach (IMetaDataScope scope in g_AllScopes.Values) {
					if (scope.Assembly != null && scope.Assembly.FullName == assemblyName)
						return scope;
				}
			}
			return null;
		}
		/// <summary>
		/// RuntimeEnvironment.GetSystemVersion returns a string such as v4.0.30319; the leading v
		/// is removed so Version can parse 4.0.30319.
		/// </summary>
		static void InitFrameworkVersion() {
			string clrVersion = RuntimeEnvironment.GetSystemVersion();
			if (clrVersion.StartsWith("v")) { 
				clrVersion = clrVersion.Substring(1);
			}
			g_Version = new Version(clrVersion);
		}
		#endregion
		#region Event handling
		/// <summary>
		/// Each of the four raisers copies the delegate to a local first, so a handler removed on
		/// another thread between the null check and the call cannot leave a null to invoke.
		/// </summary>
		static void OnScopeClosed(ScopeClosedEventArgs e) {
			ScopeClosedEventHandler eh = g_ScopeClosed;
			if (eh != null) { 
				eh(null, e);
			}
		}
		static void OnScopeOpened(ScopeOpenedEventArgs e) {
			ScopeOpenedEventHandler eh = g_ScopeOpened;
			if (eh != null) {
				eh(null, e);
			}
		}
		static void OnScopeLoaded(ScopeLoadedEventArgs e) {
			ScopeLoadedEventHandler eh = g_ScopeLoaded;
			if (eh != null) {
				eh(null, e);
			}
		}
		static void OnScopeUnloaded(ScopeUnloadedEventArgs e) {
			ScopeUnloadedEventHandler eh = g_ScopeUnloaded;
			if (eh != null) {
				eh(null, e);
			}
		}
		/// <summary>
		/// Raises the event before logging, while the opened, loaded and unloaded variants log
		/// first.
		/// </summary>
		internal static void OnScopeClosed(IMetaDataScope scope) {
			if (scope == null) { 
				throw new ArgumentNullException("scope");
			}
			OnScopeClosed(new ScopeClosedEventArgs(scope));
			Log.SendMsg("Scope closed: '{0}'", scope.Location);
		}
		internal static void OnScopeOpened(IMetaDataScope scope) { 
			if (scope == null) { 
				throw new ArgumentNullException("scope");
			}
			Log.SendMsg("Scope opened: '{0}'", scope.Location);
			OnScopeOpened(new ScopeOpenedEventArgs(scope));
		}
		internal static void OnScopeLoaded(IMetaDataScope scope) { 
			if (scope == null) {
				throw new ArgumentNullException("scope");
			}
			Log.SendMsg("Scope loaded: '{0}'", scope.Location);
			OnScopeLoaded(new ScopeLoadedEventArgs(scope));
		}
		internal static void OnScopeUnloaded(IMetaDataScope scope) {
			if (scope == null) {
				throw new ArgumentNullException("scope");
			}
			Log.SendMsg("Scope unloaded: '{0}'", scope.Location);
			OnScopeUnloaded(new ScopeUnloadedEventArgs(scope));
		}
		#endregion
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.CloseAll"]/*'/>
		public static void CloseAll() {
			CloseAll(false);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.CloseAll1"]/*'/>
		public static void CloseAll(bool release) {
			// Closes every registered scope but leaves it registered, holding the registry lock
			// for the whole loop.
			lock (g_AllScopes) {
				// The cast holds for entries added by FromFile, the only place here that registers
				// scopes, and it always passes a MetaDataScope.
				foreach (MetaDataScope scope in g_AllScopes.Values) {
					scope.Close(release);
				}
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.ClearAll"]/*'/>
		public static void ClearAll() {
			lock (g_AllScopes) {
				// The lock taken inside CloseAll re-enters the one already held here, so closing
				// and clearing happen as one step.
				CloseAll(true);
				g_AllScopes.Clear();
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromFile"]/*'/>
		public static IMetaDataScope FromFile(string fileName) {
			return FromFile(fileName, ScopeOptions.None);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromFile1"]/*'/>
		public static IMetaDataScope FromFile(string fileName, ScopeOptions options) {
			return FromFile(fileName, options, null);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromFile2"]/*'/>
		static IMetaDataScope FromFile(string fileName, ScopeOptions options, IAssemblyResolver assemblyResolver) {
			// Validation runs before the registry is consulted, so a registered scope whose file
			// no longer exists is not returned.
			if (fileName == null) {
				throw new ArgumentNullException("fileName");
			}
			else if (fileName.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty string.", "fileName");
			}
			else if (!File.Exists(fileName)) {
				throw new FileNotFoundException("File does not exist", fileName);
			}
			// With OpenLocal the registry is neither read nor written, so each call gets a new,
			// unshared scope.
			bool localOpen = (options & ScopeOptions.OpenLocal) == ScopeOptions.OpenLocal;
			// A reused scope is returned as it is; this call's options and resolver apply only
			// when a new scope is created.
			MetaDataScope scope = (localOpen ? null : GetScope(fileName) as MetaDataScope);
			if (scope == null) {
				scope = new MetaDataScope(fileName, assemblyResolver, options);
				if (!localOpen) { 
					AddScope(fileName, scope);
				}
			}
			// Runs on reused scopes as well as new ones.
			scope.ForceLoad();
			return scope;
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromName"]/*'/>
		public static IMetaDataScope FromName(string assemblyName) {
			return FromName(assemblyName, ScopeOptions.None);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromName1"]/*'/>
		public static IMetaDataScope FromName(string assemblyName, ScopeOptions options) {
			if (assemblyName == null) {
				throw new ArgumentNullException("assemblyName");
			}
			else if (assemblyName.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty string.", "assemblyName");
			}
			bool localOpen = (options & ScopeOptions.OpenLocal) == ScopeOptions.OpenLocal;
			// Matching by FullName finds only registered scopes whose assembly is known; otherwise
			// the name is resolved to a path.
			IMetaDataScope scope = (localOpen ? null : FindScope(assemblyName));
			if (scope == null) {
				string path = GetAssemblyPath(assemblyName);
				// An unresolvable name is logged and thrown as MetaDataException.
				if (path == null) {
					string msg = string.Format("Assembly could not be resolved: '{0}'", assemblyName);
					Log.SendError(msg);
					throw new MetaDataException(msg);
				}
				// This overload passes no resolver and can still return a scope already registered
				// under the resolved path.
				scope = FromFile(path, options);
			}
			return scope;
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.GetAssemblyPath"]/*'/>
		public static string GetAssemblyPath(string assemblyName) {
			// A null result means the name could not be resolved, which is how FromName treats it.
			return Resolver.Instance.GetAssemblyPath(assemblyName);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromPartialName"]/*'/>
		public static IMetaDataScope FromPartialName(string assemblyName) {
			return FromPartialName(assemblyName, ScopeOptions.None);
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FromPartialName1"]/*'/>
		public static IMetaDataScope FromPartialName(string assemblyName, ScopeOptions options) {
			if (assemblyName == null) {
				throw new ArgumentNullException("assemblyName");
			}
			else if (assemblyName.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty string.", "assemblyName");
			}
			// Unlike FromName, the registry is not searched by name first; the resolved path then
			// goes through FromFile, which can still reuse a registered scope.
			string assemblyPath = Resolver.Instance.GetAssemblyPath(assemblyName, true);
			if (assemblyPath == null) {
				string msg = string.Format("Assembly could not be resolved from partial name: '{0}'", assemblyName);
				Log.SendErrorWithStackTrace(msg);
				throw new MetaDataException(msg);
			}
			return FromFile(assemblyPath, options);
		}
		/// <summary>
		/// Creates a new scope from a byte array.
		/// </summary>
		/// <param name="bytes">A byte array representing an assembly file.</param>
		/// <param name="options">The scope creation options.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static IMetaDataScope FromBytes(byte[] bytes, ScopeOptions options, IAssemblyResolver assemblyResolver, bool hasInternalVisibleAttr) {
			if (bytes == null) {
				throw new ArgumentNullException("bytes");
			}
			else if (bytes.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty byte array.", "bytes");
			}
			// Scopes built from bytes are never registered, so All and the path lookups do not see
			// them.
			MetaDataScope scope = new MetaDataScope(bytes, assemblyResolver, options, hasInternalVisibleAttr);
			scope.ForceLoad();
			return scope;
		}
		/// <summary>
		/// Returns null for a null scope instead of throwing; otherwise it loads the scope and
		/// returns the same instance.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static IMetaDataScope ForceLoad(IMetaDataScope scope) {
			if (scope == null) {
				return null;
			}
			scope.ForceLoad();
			return scope;
		}
		/// <summary>
		/// Reads the metadata schemes from a byte array.
		/// </summary>
		/// <param name="bytes">A byte array representing an assembly file.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static List<ISchemeList> SchemeFromBytes(byte[] bytes) {
			if (bytes == null) {
				throw new ArgumentNullException("bytes");
			}
			else if (bytes.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty byte array.", "bytes");
			}
			// The scope exists only to read AllSchemes, and the finally closes it even when
			// reading throws.
			MetaDataScope scope = new MetaDataScope(bytes);
			try {
				return scope.MetaData.AllSchemes;
			}
			finally {
				scope.Close();
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.FrameworkVersion"]/*'/>
		public static Version FrameworkVersion {
			get {
				return ScopeManager.g_Version;
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.All"]/*'/>
		public static IEnumerable<IMetaDataScope> All {
			get {
				// Copies the values under the lock, so callers enumerate the copy without holding
				// the lock while other threads open or remove scopes.
				lock (g_AllScopes) {
					IMetaDataScope[] scopes = new IMetaDataScope[g_AllScopes.Count];
					g_AllScopes.Values.CopyTo(scopes, 0);
					return scopes;
				}
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.ScopeClosed"]/*'/>
		public static event ScopeClosedEventHandler ScopeClosed {
			// Handlers are combined under this event's own lock so that concurrent adds and
			// removes do not lose updates.
			add {
				lock (ScopeManager.g_ScopeClosedLock) {
					ScopeManager.g_ScopeClosed += value;
				}
			}
			remove {
				lock (ScopeManager.g_ScopeClosedLock) {
					ScopeManager.g_ScopeClosed -= value;
				}
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.ScopeOpened"]/*'/>
		public static event ScopeOpenedEventHandler ScopeOpened {
			add {
				lock (ScopeManager.g_ScopeOpenedLock) {
					ScopeManager.g_ScopeOpened += value;
				}
			}
			remove {
				lock (ScopeManager.g_ScopeOpenedLock) {
					ScopeManager.g_ScopeOpened -= value;
				}
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.ScopeLoaded"]/*'/>
		public static event ScopeLoadedEventHandler ScopeLoaded {
			add {
				lock (ScopeManager.g_ScopeLoadedLock) {
					ScopeManager.g_ScopeLoaded += value;
				}
			}
			remove {
				lock (ScopeManager.g_ScopeLoadedLock) {
					ScopeManager.g_ScopeLoaded -= value;
				}
			}
		}
		/// <include file='MetaData.doc.xml' path='docs/member[@name="ScopeManager.ScopeClosed"]/*'/>
		public static event ScopeUnloadedEventHandler ScopeUnloaded {
			add {
				lock (ScopeManager.g_ScopeUnloadedLock) {
					ScopeManager.g_ScopeUnloaded += value;
				}
			}
			remove {
				lock (ScopeManager.g_ScopeUnloadedLock) {
					ScopeManager.g_ScopeUnloaded -= value;
				}
			}
		}
		/// <summary>
		/// Only mscorlib is listed.
		/// </summary>
		static string[] _CoreScopes = new string[]{"mscorlib"};
		public static bool IsCoreScope(string name) {
			if (_CoreScopes == null)
				return false;
			int count = _CoreScopes.Length;
			for (int i = 0; i < count; i++) {
				string scopeName = _CoreScopes[i];
				// The == comparison is exact and case-sensitive, so a full assembly name with
				// version does not match.
				if (scopeName == name)
					return true;
			}
			return false;
		}
	}
}
