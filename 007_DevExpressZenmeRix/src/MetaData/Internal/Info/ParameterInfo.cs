/*
 * Describes one parameter from its signature, with an optional Param row that supplies the name,
 * flags and custom attributes. The row is attached afterwards through SetParamToken. With no row,
 * Name is empty, Token is the nil Param token, and GetCustomAttributes returns an empty array;
 * IsIn, IsOut, IsOptional, IsParamArray and IsDynamic are all false. Type and display text always
 * come from the signature.
 */
using System;
using System.Collections.Generic;
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class ParameterInfo : BaseInfo, IParameterInfo {
		private MemberInfo m_ParentMember;
		private IParameterSignature m_Signature;
		/// <summary>
		/// Null whenever no Param row is attached; HasRow tests this.
		/// </summary>
		private MetaDataParamRow m_Row;
		private CustomAttributeInfo[] m_CustomAttributes;

		/// <summary>
		/// Unlike the row-based infos, no row is looked up here; the parameter has no row until
		/// SetParamToken gives it a non-nil token.
		/// </summary>
		public ParameterInfo(MetaDataScope scope, MemberInfo parentMember, IParameterSignature signature)
			: base(scope) {
			if (parentMember == null)
				throw new ArgumentNullException("parentMember");
			if (signature == null)
				throw new ArgumentNullException("signature");

			m_ParentMember = parentMember;
			m_Signature = signature;
		}

		/// <summary>
		/// Each token is resolved through the scope module's custom attribute cache, so the
		/// instances are shared with that module.
		/// </summary>
		private void LoadCustomAttributes() {
			List<uint> tokens = m_Row.CustomAttributes;
			int count = tokens.Count;

			m_CustomAttributes = new CustomAttributeInfo[count];
			for (int n = 0; n < count; n++) {
				m_CustomAttributes[n] = Scope.Module.GetCustomAttribute(tokens[n]);
			}
		}
		private bool HasRow {
			get { return (m_Row != null); }
		}

		/// <summary>
		/// A nil token clears the row; any other token replaces it with that Param row.
		/// </summary>
		internal void SetParamToken(uint token) {
			if (MetaDataToken.IsNilToken(token)) {
				m_Row = null;
			}
			else {
				m_Row = (MetaDataParamRow)Scope.FindRowByToken(token);
			}
		}
		/// <summary>
		/// Without a row, this reports the nil token of the Param table rather than failing.
		/// </summary>
		internal uint Token {
			get {
				if (!HasRow)
					return MetaDataToken.GetNilToken(MetaDataTokenType.Param);

				return m_Row.Token;
			}
		}
		internal MemberInfo ParentMember {
			get { return m_ParentMember; }
		}

		/// <summary>
		/// Produces "name : signature text", or only the signature text for an unnamed parameter.
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if (Name != null && Name.Length > 0) {
				builder.Append(Name);
				builder.Append(" : ");
			}
			((IDisplayableItem)m_Signature).BuildDisplayText(builder, options);
		}

		public override string Name {
			get {
				if (HasRow)
					return m_Row.Name;

				return String.Empty;
			}
		}

		public IAssemblyInfo Assembly { get { return Scope.Assembly; } }
		public IModuleInfo Module { get { return Scope.Module; } }

		public virtual ICustomAttributeInfo[] GetCustomAttributes(bool inherited) {
			if (HasRow) {
				if (m_CustomAttributes == null)
					LoadCustomAttributes();
				return m_CustomAttributes;
			}
			return MemoryHelper.EmptyCustomAttributeArray;
		}
		/// <summary>
		/// Matches only when an attribute type's FullName equals the given string exactly; without
		/// a row it is false without loading attributes.
		/// </summary>
		public virtual bool IsDefined(string attribute, bool inherited) {
			if (HasRow) {
				ICustomAttributeInfo[] attrs = GetCustomAttributes(inherited);
				foreach (ICustomAttributeInfo attr in attrs) {
					if (attr.Type.FullName == attribute)
						return true;
				}
			}
			return false;
		}
		public ITypeInfo Type {
			get { return m_Signature.Type; }
		}

		#region IParameterInfo Members

		IMemberInfo IParameterInfo.ParentMember {
			get { return m_ParentMember; }
		}
		public virtual bool IsIn {
			get { return ((HasRow) && (CorParamAttr.IsPdIn(m_Row.Flags))); }
		}
		public virtual bool IsOut {
			get { return ((HasRow) && (CorParamAttr.IsPdOut(m_Row.Flags))); }
		}
		public virtual bool IsOptional {
			get { return ((HasRow) && (CorParamAttr.IsPdOptional(m_Row.Flags))); }
		}
		/// <summary>
		/// A parameter array is recognised by System.ParamArrayAttribute, not by a row flag.
		/// </summary>
		public virtual bool IsParamArray {
			get { return ((HasRow) && (IsDefined("System.ParamArrayAttribute", false))); }
		}
		public IParameterSignature Signature {
			get { return m_Signature; }
		}

		/// <summary>
		/// IsDefined already returns false when there is no row, so no separate HasRow check is
		/// needed.
		/// </summary>
		public bool IsDynamic {
			get { return (IsDefined("System.Runtime.CompilerServices.DynamicAttribute", false)); }
		}

		#endregion
	}
}
