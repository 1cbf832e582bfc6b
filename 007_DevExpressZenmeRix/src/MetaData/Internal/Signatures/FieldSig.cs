/*
 * Parses a field signature: Parse checks that the first value is the field calling convention,
 * then reads any custom modifiers and the field type through the SignatureParser. BuildDisplayText
 * prints the modifiers, each followed by a space, only when IncludeCustomModifiers is set, and
 * then the type.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class FieldSig : SignatureElement, IFieldSignature, IMetaDataSignature
	{
		private CustomModifierInfo[]    m_Modifiers;
		private TypeElement             m_Type;

		public FieldSig(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			uint callingConvention = parser.ReadValue();

			if (CorCallingConvention.GetCallingConvention(callingConvention) != CorCallingConvention.FIELD)
				throw new InvalidOperationException("Not a valid field signature.");

			// Modifiers precede the type in the blob and the parser is consumed strictly in order,
			// so this read must come before ReadType.
			m_Modifiers = parser.ReadCustomMods(this.Owner);
			m_Type = parser.ReadType(this.Owner);
		}

		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			if ((options & DisplayTextOptions.IncludeCustomModifiers) == DisplayTextOptions.IncludeCustomModifiers)
			{
				foreach (CustomModifierInfo modifier in m_Modifiers)
				{
					((IDisplayableItem)modifier).BuildDisplayText(builder, options);
					builder.Append(' ');
				}
			}

			((IDisplayableItem)m_Type).BuildDisplayText(builder, options);
		}

		public ICustomModifier[] Modifiers { get { return m_Modifiers; } }

		public ITypeInfo Type { get { return m_Type; } }
	}
}
