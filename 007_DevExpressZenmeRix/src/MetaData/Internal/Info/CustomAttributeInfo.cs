/*
 * Info for a custom attribute row. It finds the attribute's type from the row's constructor token:
 * for a MethodDef it takes the method row's Parent, and for a MemberRef the member row's Parent,
 * then looks that token up with Scope.Module.GetType. Name prefers the row's own FullName, falls
 * back to the resolved type's FullName, and caches whichever it finds.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.Diagnostics.MetaData;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class CustomAttributeInfo : RowBasedInfo, ICustomAttributeInfo {
		private MetaDataCustomAttributeRow m_Row;
		private TypeInfo m_Type;
		private string _FullName;

		public CustomAttributeInfo(MetaDataScope scope, UInt32 token) : base(scope, token) {
			m_Row = (MetaDataCustomAttributeRow)Scope.FindRowByToken(token);
		}
		/// <summary>
		/// If the row found for the token has an unexpected row type, m_Type stays null. Type
		/// reloads while the field is null, so every access repeats the lookup.
		/// </summary>
		private void LoadType() {
			UInt32 type = m_Row.Type;
			switch (MetaDataToken.TypeFromToken(type)) {
				case MetaDataTokenType.MethodDef:
					MetaDataMethodDefRow methodRow = Scope.FindRowByToken(type) as MetaDataMethodDefRow;
					if (methodRow == null) {
						return;
					}
					UInt32 methodParent = methodRow.Parent;
					m_Type = Scope.Module.GetType(methodParent);
					break;
				case MetaDataTokenType.MemberRef:
					MetaDataMemberRefRow memberRow = Scope.FindRowByToken(type) as MetaDataMemberRefRow;
					if (memberRow == null) {
						return;
					}
					UInt32 memberParent = memberRow.Parent;
					m_Type = Scope.Module.GetType(memberParent);
					break;
				default:
					// Tokens of any other type throw MetaDataException instead of returning null.
					throw new MetaDataException("Invalid custom attribute type.");
			}
		}
		/// <summary>
		/// Appends nothing, so GetDisplayText and ToString return an empty string for attributes.
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
		}
		public override String Name { get {
			if (_FullName != null) return _FullName;

			String name = m_Row.FullName;
			if (name != null) {
				_FullName = name;
				return _FullName;
			}
			
			// A null name is not cached, so later calls retry resolving the type.
			if (Type == null) return null;
			_FullName = Type.FullName;
			return _FullName;
		} }
		public TypeInfo Type {
			get {
				if (m_Type == null) {
					LoadType();
				}
				return m_Type;
			}
		}
		ITypeInfo ICustomAttributeInfo.Type { get { return Type; } }
	}
}
