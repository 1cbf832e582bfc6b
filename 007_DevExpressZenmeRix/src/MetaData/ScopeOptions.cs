using System;
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData {
	/// <summary>
	/// Flags that control what is loaded from a scope. Combine them with a bitwise OR.
	/// </summary>
	[Flags]
	public enum ScopeOptions {
		/// <summary>
		/// None loads only the basic metadata.
		/// </summary>
		None = 0,
		/// <summary>
		/// Default is how a reference is opened when nothing else is asked: the basic metadata.
		/// </summary>
		Default = None,
		LoadAssemblyReferences = 1,
		OpenLocal = 2,
		LoadInternalElements = 4,
		[EditorBrowsable(EditorBrowsableState.Never)]
		LoadPrivateElements = 8,
		/// <summary>
		/// Array types are loaded even when they are not valid types.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		AlwaysLoadArrayTypes = 16,
		[EditorBrowsable(EditorBrowsableState.Never)]
		LoadInvalidTypes = 2 | LoadPrivateElements,
		[EditorBrowsable(EditorBrowsableState.Never)]
		LoadMethodBodies = 32,
	}
}
