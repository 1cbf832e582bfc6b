/*
 * Resolves assemblies by full or partial name through ScopeManager. It returns the Assembly of the
 * scope that is found, or null when no scope is found.
 */
using System;
using System.Security.Permissions;

namespace DevExpress.ZenmeRix.MetaData.Internal {
	internal class DefaultAssemblyResolver : IAssemblyResolver {
		public IAssemblyInfo ResolvePartial(String partialName) {
			return ResolvePartial(partialName, ScopeOptions.None);
		}
		/// <summary>
		/// The one-argument overloads forward here, or to Resolve, with ScopeOptions.None.
		/// </summary>
		public IAssemblyInfo ResolvePartial(String partialName, ScopeOptions options) {
			IMetaDataScope scope = ScopeManager.FromPartialName(partialName, options);
			if (scope == null) {
				return null;
			}
			return scope.Assembly;
		}
		public IAssemblyInfo Resolve(String fullName) {
			return Resolve(fullName, ScopeOptions.None);
		}
		public IAssemblyInfo Resolve(String fullName, ScopeOptions options) {
			IMetaDataScope scope = ScopeManager.FromName(fullName, options);
			if (scope == null) {
				return null;
			}
			return scope.Assembly;
		}
	}
}
