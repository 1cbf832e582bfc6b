/*
 * Wraps a permission metadata row and exposes its stored action as a SecurityAction. That action's
 * enum name serves as both the name and the display text.
 */
using System;
using System.Security.Permissions;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class PermissionSetInfo : RowBasedInfo, IPermissionSetInfo {
		private MetaDataPermissionRow m_Row;

		public PermissionSetInfo(MetaDataScope scope, uint token)
			: base(scope, token) {
			m_Row = (MetaDataPermissionRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}

		public SecurityAction Action {
			// The stored value is cast without checking; a value outside the enum makes ToString
			// return its number.
			get { return (SecurityAction)m_Row.Action; }
		}

		// A permission set is named by its action.
		public override string Name {
			get { return Action.ToString(); }
		}

		public override void BuildDisplayText(System.Text.StringBuilder builder, DisplayTextOptions options) {
			builder.Append(Name);
		}
	}
}
