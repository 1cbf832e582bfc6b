/*
 * A base class holds the scope, set once in its constructor. The four subclasses add no members
 * and only give each notification (closed, loaded, opened, unloaded) a distinct type.
 */
using System;

namespace DevExpress.ZenmeRix.MetaData {
	/// <summary>
	/// Event args of the scope lifecycle notifications: each carries the scope concerned.
	/// </summary>
	public class ScopeEventArgs : EventArgs {
		/// <summary>
		/// Readonly and not checked for null in the constructor.
		/// </summary>
		readonly IMetaDataScope _Scope;
		public ScopeEventArgs(IMetaDataScope scope) {
			_Scope = scope;
		}
		public IMetaDataScope Scope { get { return _Scope; } }
	}
	public class ScopeClosedEventArgs : ScopeEventArgs {
		public ScopeClosedEventArgs(IMetaDataScope scope) : base(scope) { }
	}
	public class ScopeLoadedEventArgs : ScopeEventArgs {
		public ScopeLoadedEventArgs(IMetaDataScope scope) : base(scope) { }
	}
	public class ScopeOpenedEventArgs : ScopeEventArgs {
		public ScopeOpenedEventArgs(IMetaDataScope scope) : base(scope) { }
	}
	public class ScopeUnloadedEventArgs : ScopeEventArgs {
		public ScopeUnloadedEventArgs(IMetaDataScope scope) : base(scope) { }
	}
}
