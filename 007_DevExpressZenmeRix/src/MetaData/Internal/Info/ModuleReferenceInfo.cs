/*
 * Wraps a module reference row, which the constructor links back to this object, and resolves it
 * by name. Resolve returns null when there is no owning assembly; otherwise it returns whatever
 * Assembly.GetModule gives for the reference's name.
 */
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class ModuleReferenceInfo : ModuleItem, IModuleReferenceInfo {
		private MetaDataModuleRefRow m_Row;

		public ModuleReferenceInfo(MetaDataScope scope, uint token, ModuleInfo module)
			: base(scope, token, module) {
			m_Row = (MetaDataModuleRefRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}

		internal ModuleInfo Resolve() {
			if (Assembly == null)
				return null;

			return Assembly.GetModule(Name);
		}

		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			builder.Append(Name);
		}
		public override string Name {
			get { return m_Row.Name; }
		}

		IModuleInfo IModuleReferenceInfo.Resolve()
		{
			return this.Resolve();
		}

	}
}
