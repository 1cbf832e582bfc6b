/*
 * Parses one parameter of a method or property signature: Parse reads any custom modifiers, then
 * peeks the next element type to choose a by-reference, typed-by-reference or ordinary type
 * reader. BuildDisplayText prints the modifiers only when IncludeCustomModifiers is set, each
 * followed by a space, and then the type.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Signatures;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class ParamElement : SignatureElement, IParameterSignature, IMetaDataSignature
	{
		private CustomModifierInfo[]    m_Modifiers;
		private TypeElement             m_Type;

		public ParamElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			m_Modifiers = parser.ReadCustomMods(Owner);

			// Only peeked, so the chosen reader sees the ByRef or TypedByRef marker itself; every
			// other value goes to ReadType.
			uint type = parser.PeekValue();
			switch (type)
			{
				case ElementType.ByRef:
					m_Type = parser.ReadByRefType(Owner);
					break;

				case ElementType.TypedByRef:
					m_Type = parser.ReadTypedByRef(Owner);
					break;

				default:
					m_Type = parser.ReadType(Owner);
					break;
			}
		}

		protected override void BuildDisplayText(System.Text.StringBuilder builder, DisplayTextOptions options)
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
