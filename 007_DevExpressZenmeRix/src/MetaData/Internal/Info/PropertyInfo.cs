/*
 * Wraps a property row and loads its signature, getter, setter and parameters when they are first
 * read. The signature is parsed from the row's blob, and the accessors are found on ParentType
 * from the row's method tokens. Parameters are built from the signature, then linked by position
 * to the Param rows of the getter, or of the setter when there is no getter. Access, CanRead,
 * CanWrite, IsStatic and Visibility are all worked out from which accessors exist.
 */
using System;
using System.Collections.Generic;
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class PropertyInfo : MemberInfo, IPropertyInfo {
		private MetaDataPropertyRow m_Row;
		private PropertySig m_Signature;
		private ParameterInfo[] m_Parameters;
		private MethodInfo m_GetMethod;
		private MethodInfo m_SetMethod;

		/// <summary>
		/// Looks the row up by token; the other constructor takes an existing row, which Clone
		/// uses.
		/// </summary>
		public PropertyInfo(MetaDataScope scope, uint token, TypeInfo type)
			: base(scope, token, type) {
			m_Row = (MetaDataPropertyRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}
		public PropertyInfo(MetaDataScope scope, MetaDataTableRow row, TypeInfo type)
			: base(scope, row, type) {
			m_Row = (MetaDataPropertyRow)row;
			m_Row.ParentInfo = this;
		}

		/// <summary>
		/// A nil getter token leaves m_GetMethod null.
		/// </summary>
		private void LoadGetMethod() {
			if (MetaDataToken.IsNilToken(m_Row.GetMethod))
				return;

			m_GetMethod = ParentType.GetMethod(m_Row.GetMethod);
		}
		/// <summary>
		/// Creates one ParameterInfo per signature parameter, then copies Param tokens by position.
		/// The loop runs over the property's parameter count, so the accessor must have at least
		/// that many parameters. A setter's extra trailing value parameter falls outside the loop.
		/// </summary>
		private void LoadParameters() {
			IParameterSignature[] paramSigs = Signature.Parameters;
			int count = paramSigs.Length;

			m_Parameters = new ParameterInfo[count];
			for (int n = 0; n < count; n++) {
				m_Parameters[n] = new ParameterInfo(Scope, this, paramSigs[n]);
			}

			if (GetMethod != null) {
				ParameterInfo[] rowParams = GetMethod.Parameters;
				for (int n = m_Parameters.Length, i = 0; i < n; i++) {
					m_Parameters[i].SetParamToken(rowParams[i].Token);
				}
			}
			else if (SetMethod != null) {
				ParameterInfo[] rowParams = SetMethod.Parameters;
				for (int n = m_Parameters.Length, i = 0; i < n; i++) {
					m_Parameters[i].SetParamToken(rowParams[i].Token);
				}
			}
		}
		private void LoadSetMethod() {
			if (MetaDataToken.IsNilToken(m_Row.SetMethod))
				return;

			m_SetMethod = ParentType.GetMethod(m_Row.SetMethod);
		}
		/// <summary>
		/// The parser is taken with SignatureParser.New and given back with Release once the
		/// signature has been read.
		/// </summary>
		private void LoadSignature() {
			if (m_Signature != null)
				return;

			SignatureParser parser = SignatureParser.New(m_Row.Blob);
			m_Signature = parser.ReadPropertySig(this);
			SignatureParser.Release(parser);
		}

		protected override List<uint> GetCustomAttributes() {
			return m_Row.CustomAttributes;
		}

		/// <summary>
		/// The clone reuses this row, and its constructor points the row's ParentInfo at the clone.
		/// </summary>
		internal override MemberInfo Clone(TypeInfo type) {
			return new PropertyInfo(Scope, m_Row, type);
		}
		/// <summary>
		/// Adds the sizes of the signature and parameters only if they are already loaded, so
		/// calling it triggers no loading.
		/// </summary>
		internal override int GetTotalMemory() {
			int total = base.GetTotalMemory();
			if (m_Signature != null)
				total += m_Signature.GetTotalMemory();
			if (m_Parameters != null) {
				foreach (ParameterInfo param in m_Parameters) {
					total += param.GetTotalMemory();
				}
			}

			return total;
		}

		internal MethodInfo GetMethod {
			get {
				// Loading is attempted only for a non-nil token; if the lookup returns null, it is
				// tried again on the next read.
				if (m_GetMethod == null && MetaDataToken.IsNilToken(m_Row.GetMethod) == false)
					LoadGetMethod();
				return m_GetMethod;
			}
		}
		internal MethodInfo SetMethod {
			get {
				if (m_SetMethod == null && MetaDataToken.IsNilToken(m_Row.SetMethod) == false)
					LoadSetMethod();
				return m_SetMethod;
			}
		}
		internal ParameterInfo[] Parameters {
			get {
				if (m_Parameters == null)
					LoadParameters();
				return m_Parameters;
			}
		}
		internal PropertySig Signature {
			get {
				if (m_Signature == null)
					LoadSignature();

				return m_Signature;
			}
		}

		/// <summary>
		/// The signature text follows the name directly, with no separator.
		/// </summary>
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			builder.Append(m_Row.Name);
			((IDisplayableItem)Signature).BuildDisplayText(builder, options);
		}

		public override string Name {
			get { return m_Row.Name; }
		}
		public ITypeInfo Type {
			get { return Signature.Type; }
		}
		IParameterInfo[] IPropertyInfo.Parameters {
			get { return Parameters; }
		}
		/// <summary>
		/// Getter and setter give ReadWrite, getter alone ReadOnly, setter alone WriteOnly, and
		/// neither gives None.
		/// </summary>
		public PropertyAccess Access {
			get {
				if (GetMethod != null) {
					if (SetMethod != null) {
						return PropertyAccess.ReadWrite;
					}
					return PropertyAccess.ReadOnly;
				}
				if (SetMethod != null) {
					return PropertyAccess.WriteOnly;
				}
				return PropertyAccess.None;
			}
		}
		public bool CanRead {
			get { return (GetMethod != null); }
		}
		public bool CanWrite {
			get { return (SetMethod != null); }
		}
		IMethodInfo IPropertyInfo.GetMethod {
			get { return GetMethod; }
		}
		IMethodInfo IPropertyInfo.SetMethod {
			get { return SetMethod; }
		}
		/// <summary>
		/// True when either accessor is static.
		/// </summary>
		public bool IsStatic {
			get { return ((GetMethod != null && GetMethod.IsStatic) || (SetMethod != null && SetMethod.IsStatic)); }
		}
		/// <summary>
		/// With both accessors, the larger Visibility value by enum order wins. With one accessor,
		/// its visibility is used. With none, the result is NotReferenceable.
		/// </summary>
		public Visibility Visibility {
			get {
				if (GetMethod != null) {
					Visibility visibility = GetMethod.Visibility;
					if (SetMethod != null && SetMethod.Visibility > visibility)
						visibility = SetMethod.Visibility;
					return visibility;
				}
				if (SetMethod != null)
					return SetMethod.Visibility;
				return Visibility.NotReferenceable;
			}
		}
		IPropertySignature IPropertyInfo.Signature {
			get { return this.Signature; }
		}

	}
}
