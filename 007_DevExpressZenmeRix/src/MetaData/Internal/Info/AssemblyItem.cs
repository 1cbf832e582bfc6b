/*
 * Base for info objects that belong to an assembly. It stores the owning AssemblyInfo, and the
 * interface Assembly property reads it through the virtual GetAssembly, which subclasses may
 * override.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal abstract class AssemblyItem : RowBasedInfo, IAssemblyItem {
		private AssemblyInfo m_Assembly;
		public AssemblyItem(MetaDataScope scope, UInt32 token, AssemblyInfo assembly) : base(scope, token) {
			SetAssembly(assembly);
		}
		public AssemblyItem(MetaDataScope scope, MetaDataTableRow row, AssemblyInfo assembly) : base(scope, row) {
			SetAssembly(assembly);
		}
		protected virtual IAssemblyInfo GetAssembly() {
			return m_Assembly;
		}
		/// <summary>
		/// Internal so that ModuleItem can pass null to the base constructor and fill in the
		/// module's assembly afterwards.
		/// </summary>
		internal void SetAssembly(AssemblyInfo assembly) {
			m_Assembly = assembly;
		}
		internal AssemblyInfo Assembly { get { return m_Assembly; } }

		IAssemblyInfo IAssemblyItem.Assembly { get { return GetAssembly(); } }
	}
}
