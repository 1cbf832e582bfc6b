/*
 * Parses a property signature: Parse requires the property calling convention in the header,
 * records its has-this flag, then reads a parameter count, the property type as a return type and
 * that many parameters. Modifiers and Type are forwarded from that return-type element.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class PropertySig : SignatureElement, IPropertySignature, IMetaDataSignature
	{
		private bool              m_HasThis;
		private RetTypeElement    m_ReturnType;
		private ParamElement[]    m_Parameters;

		public PropertySig(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			uint convention = parser.ReadValue();

			if (CorCallingConvention.GetCallingConvention(convention) != CorCallingConvention.PROPERTY)
				throw new InvalidOperationException("Not a valid property signature.");

			m_HasThis = CorCallingConvention.HasThis(convention);
			
			uint count = parser.ReadValue();

			m_ReturnType = parser.ReadRetType(Owner);

			m_Parameters = new ParamElement[count];
			// No sentinel check here, unlike method signatures; each entry goes straight to
			// ReadParam.
			for (int index = 0; index < count; index++)
				m_Parameters[index] = parser.ReadParam(Owner);
		}

		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			// Indexer parameters are shown in brackets only when present, so a plain property
			// renders as " : " plus its type, and one parameter gives "[p] : r".
			if (m_Parameters.Length > 0)
				MethodSig.BuildParametersDisplayText(m_Parameters, builder, options, '[', ']');

			builder.Append(" : ");
			((IDisplayableItem)m_ReturnType).BuildDisplayText(builder, options);
		}

		public bool HasThis { get { return m_HasThis; } }

		public ICustomModifier[] Modifiers { get { return m_ReturnType.Modifiers; } }

		public ITypeInfo Type { get { return m_ReturnType.Type; } }

		public IParameterSignature[] Parameters { get { return m_Parameters; } }
	}
}
