/*
 * Parses the return-type part of a method or property signature: custom modifiers first, then the
 * type, chosen by peeking the next element type. It matches ParamElement except that a void marker
 * is also accepted and read by ReadVoid. BuildDisplayText prints the modifiers, each followed by a
 * space, only when IncludeCustomModifiers is set, before the type.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class RetTypeElement : SignatureElement, IReturnTypeSignature, IMetaDataSignature
	{
		private CustomModifierInfo[]    m_Modifiers;
		private TypeElement             m_Type;

		public RetTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			m_Modifiers = parser.ReadCustomMods(Owner);

			uint type = parser.PeekValue();
			// Void is handled only here; in ParamElement the same marker falls through to
			// ReadType.
			switch (type)
			{
				case ElementType.ByRef:
					m_Type = parser.ReadByRefType(Owner);
					break;

				case ElementType.TypedByRef:
					m_Type = parser.ReadTypedByRef(Owner);
					break;

				case ElementType.Void:
					m_Type = parser.ReadVoid(Owner);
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
