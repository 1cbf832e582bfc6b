/*
 * Parses method signatures into a calling convention, this-flags, a return type and parameters.
 * MethodSig is abstract with a private constructor, so the only concrete forms are the nested
 * MethodSig1 and MethodSig2, and New picks between them by the major framework version in
 * ScopeManager. Both read the header, the parameter count, the return type and then each parameter
 * in order; MethodSig2 additionally reads a generic parameter count when the header's generic flag
 * is set. BuildDisplayText renders the result as a parenthesized parameter list followed by the
 * return type.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal abstract class MethodSig : SignatureElement, IMethodSignature, IMetaDataSignature
	{
		bool                    m_HasThis;
		bool                    m_ExplicitThis;
		CallingConvention       m_CallingConvention;
		RetTypeElement          m_ReturnType;
		ParamElement[]          m_Parameters;

		#region Framework Specific Classes

		#region MethodSig1
		/// <summary>
		/// Used when the framework major version is 1; it never reads a generic parameter count, so
		/// its IsGeneric is always false.
		/// </summary>
		private class MethodSig1 : MethodSig
		{
			public MethodSig1(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
			{
			}

			protected override void Parse(SignatureParser parser)
			{
				uint header = parser.ReadValue();
				// Header conventions outside the six mapped by ConvertCallingConvention, such as
				// field or property headers, become Invalid and stop parsing here.
				this.m_CallingConvention = this.ConvertCallingConvention(CorCallingConvention.GetCallingConvention(header));
				if (this.m_CallingConvention == CallingConvention.Invalid)
					throw new InvalidOperationException("Not a valid method signature.");

				this.m_HasThis       = CorCallingConvention.HasThis(header);
				this.m_ExplicitThis  = CorCallingConvention.ExplicitThis(header);

				// The parameter count comes before the return type in the blob, so it is read
				// first even though it is used only after ReadRetType.
				uint count = parser.ReadValue();

				m_ReturnType = parser.ReadRetType(Owner);

				bool hasVarArg = m_CallingConvention == CallingConvention.VarArg;

				m_Parameters = new ParamElement[count];
				for (int index = 0; index < count; index++)
				{
					uint elementType = parser.PeekValue();
					// A sentinel marks where the variable arguments begin; it is consumed and the
					// parameter after it fills the same index, so the sentinel itself takes no
					// slot in count.
					if (elementType == ElementType.Sentinel)
					{
						if (!hasVarArg)
							throw new InvalidOperationException("Sentinal element encountered but is not valid in a method signature without the VARARG calling convention.");
						parser.ReadValue();
					}
					m_Parameters[index] = parser.ReadParam(this.Owner);
				}
			}

			public override bool IsGeneric				{ get { return false; } }
			public override bool HasGenericParameters	{ get { return false; } }
		}
		#endregion MethodSig1

		#region MethodSig2
		/// <summary>
		/// Used for major version 2 and any other version; it adds the generic parameter count
		/// between the header and the parameter count.
		/// </summary>
		private class MethodSig2 : MethodSig
		{
			bool    m_IsGeneric;
			uint    m_GenericParamCount;

			public MethodSig2(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
			{
			}

			protected override void Parse(SignatureParser parser)
			{
				uint header = parser.ReadValue();
				this.m_CallingConvention = this.ConvertCallingConvention(CorCallingConvention.GetCallingConvention(header));
				if (this.m_CallingConvention == CallingConvention.Invalid)
					throw new InvalidOperationException("Not a valid method signature.");

				this.m_HasThis       = CorCallingConvention.HasThis(header);
				this.m_ExplicitThis  = CorCallingConvention.ExplicitThis(header);

				this.m_IsGeneric = CorCallingConvention.Generic(header);
				if (m_IsGeneric)
					m_GenericParamCount = parser.ReadValue();

				uint count = parser.ReadValue();

				m_ReturnType = parser.ReadRetType(Owner);

				bool hasVarArg = m_CallingConvention == CallingConvention.VarArg;

				m_Parameters = new ParamElement[count];
				for (int index = 0; index < count; index++)
				{
					uint elementType = parser.PeekValue();
					if (elementType == ElementType.Sentinel)
					{
						if (!hasVarArg)
							throw new InvalidOperationException("Sentinal element encountered but is not valid in a method signature without the VARARG calling convention.");
						parser.ReadValue();
					}
					m_Parameters[index] = parser.ReadParam(this.Owner);
				}
			}

			public override bool  IsGeneric				{ get { return m_IsGeneric; } }
			public          uint  GenericParamCount		{ get { return m_GenericParamCount; } }
			/// <summary>
			/// HasGenericParameters is false in both forms regardless of the parsed header.
			/// </summary>
			public override bool  HasGenericParameters	{ get { return false; } }
		}
		#endregion MethodSig2

		#endregion Framework Specific Classes

		public abstract bool IsGeneric				{ get; }
		public abstract bool HasGenericParameters	{ get; }

		private MethodSig(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		/// <summary>
		/// The argument is the convention already extracted from the header by
		/// GetCallingConvention; anything not listed maps to Invalid.
		/// </summary>
		private CallingConvention ConvertCallingConvention(uint value)
		{
			switch (value)
			{
				case CorCallingConvention.DEFAULT:     return CallingConvention.Default;
				case CorCallingConvention.VARARG:      return CallingConvention.VarArg;
				case CorCallingConvention.C:           return CallingConvention.C;
				case CorCallingConvention.STDCALL:     return CallingConvention.StdCall;
				case CorCallingConvention.THISCALL:    return CallingConvention.ThisCall;
				case CorCallingConvention.FASTCALL:    return CallingConvention.FastCall;
			}
			return CallingConvention.Invalid;
		}

		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			// The result reads like (p1, p2) : ret.
			BuildParametersDisplayText(m_Parameters, builder, options, '(', ')');
			builder.Append(" : ");
			((IDisplayableItem)m_ReturnType).BuildDisplayText(builder, options);
		}

		/// <summary>
		/// Shared with PropertySig, which passes brackets; null or empty parameters give just the
		/// two delimiters, e.g. "()", and two parameters give "(a, b)" with each part rendered by
		/// its own BuildDisplayText.
		/// </summary>
		public static void BuildParametersDisplayText(ParamElement[] parameters, StringBuilder builder, DisplayTextOptions options, char openParen, char closeParen)
		{
			builder.Append(openParen);

			if (parameters != null && parameters.Length > 0)
			{
				((IDisplayableItem)parameters[0]).BuildDisplayText(builder, options);
				for (int index = 1; index < parameters.Length; index++)
				{
					builder.Append(", ");
					((IDisplayableItem)parameters[index]).BuildDisplayText(builder, options);
				}
			}

			builder.Append(closeParen);
		}

		public bool HasThis { get { return m_HasThis; } }

		public bool ExplicitThis { get { return m_ExplicitThis; } }

		public CallingConvention CallingConvention { get { return m_CallingConvention; } }

		public IReturnTypeSignature ReturnType { get { return m_ReturnType; } }

		public IParameterSignature[] Parameters { get { return m_Parameters; } }

		private static MethodSig CreateNewMethodSig(IMetaDataScopeItem owner, SignatureParser parser)
		{
			// Selection runs on every call, so the form follows whatever version ScopeManager
			// reports at that moment.
			switch (ScopeManager.FrameworkVersion.Major)
			{
				case 1:
					return new MethodSig1(owner, parser);

				case 2:
				default:
					return new MethodSig2(owner, parser);
			}
		}

		public static MethodSig New(IMetaDataScopeItem owner, SignatureParser parser)
		{
			return CreateNewMethodSig(owner, parser);
		}
	}
}
