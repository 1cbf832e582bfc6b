/*
 * Base for info objects that belong to a module. It requires a non-null ModuleInfo and takes the
 * assembly from module.Assembly rather than from a parameter. The interface Module property goes
 * through the virtual GetModule.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal abstract class ModuleItem : AssemblyItem, IModuleItem {
		private ModuleInfo m_Module;
		/// <summary>
		/// Null goes to the base constructor as the assembly. The module check runs only after the
		/// base constructors have validated the token, and SetAssembly then fills in the module's
		/// assembly.
		/// </summary>
		public ModuleItem(MetaDataScope scope, UInt32 token, ModuleInfo module) : base(scope, token, null) {
			if (module == null) {
				throw new ArgumentNullException("module");
			}
			SetAssembly(module.Assembly);
			m_Module = module;
		}
		public ModuleItem(MetaDataScope scope, MetaDataTableRow row, ModuleInfo module) : base(scope, row, null) {
			if (module == null) {
				throw new ArgumentNullException("module");
			}
			SetAssembly(module.Assembly);
			m_Module = module;
		}
		protected virtual IModuleInfo GetModule() {
			return m_Module;
		}
		internal ModuleInfo Module { get { return m_Module; } }
	
		IModuleInfo IModuleItem.Module { get { return GetModule(); } }
	}
}
