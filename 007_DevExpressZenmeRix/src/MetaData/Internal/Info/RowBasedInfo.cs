/*
 * Base for info objects tied to one metadata table row. It stores that row's token, given either
 * directly or through the row's Token, and rejects nil tokens with ArgumentException.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal abstract class RowBasedInfo : BaseInfo {
		private UInt32 m_Token;
		public RowBasedInfo(MetaDataScope scope, UInt32 token) : base(scope) {
			Initialize(token);
		}
		public RowBasedInfo(MetaDataScope scope, MetaDataTableRow row) : base(scope) {
			// A null row raises ArgumentException, not ArgumentNullException.
			if (row == null) {
				throw new ArgumentException("Row cannot be NULL.");
			}
			Initialize(row.Token);
		}
		private void Initialize(UInt32 token) {
			if (MetaDataToken.IsNilToken(token)) {
				throw new ArgumentException("Argument cannot be a nil token.", "token");
			}
			m_Token = token;
		}
		internal UInt32 Token { get { return m_Token; } }
	}
}
