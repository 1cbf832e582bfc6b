/*
 * Represents one custom modifier inside a signature: Parse, run from the base constructor, reads a
 * marker that must be the optional or required modifier value and then the type token that
 * follows. The referenced type is resolved from the owner's module on first Type access, and
 * BuildDisplayText uses it to print modopt or modreq with the type name in parentheses.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class CustomModifierInfo : SignatureElement, ICustomModifier
	{
		private CustomModifierKind m_Kind;
		private uint               m_Token;
		private ITypeInfo          m_Type;

		public CustomModifierInfo(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			uint value = parser.ReadValue();

			switch (value)
			{
				case CustomModifierElementType.Optional:
					m_Kind = CustomModifierKind.Optional;
					break;

				case CustomModifierElementType.Required:
					m_Kind = CustomModifierKind.Required;
					break;

				// Any other value means the parser is not positioned at a modifier; the throw
				// stops parsing before a token is read.
				default:
					throw new InvalidOperationException("Next element in signature is not a custom modifier.");
			}
			

			m_Token = parser.ReadToken();
		}

		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			switch (m_Kind)
			{
				case CustomModifierKind.Optional:
					builder.Append("modopt");
					break;

				case CustomModifierKind.Required:
					builder.Append("modreq");
					break;
			}
			builder.Append('(');

			// Output looks like modopt(Name), or modreq([Assembly]Namespace.Name) when both
			// QualifyNames and FullNames are set.
			if ((options & DisplayTextOptions.QualifyNames) == DisplayTextOptions.QualifyNames)
			{
				builder.Append('[');
				builder.Append(Type.Assembly.Name);
				builder.Append(']');
			}

			if ((options & DisplayTextOptions.FullNames) == DisplayTextOptions.FullNames)
				builder.Append(Type.FullName);
			else
				builder.Append(Type.Name);

			builder.Append(')');
		}

		public uint Token { get { return m_Token; } }

		public CustomModifierKind Kind { get { return m_Kind; } }

		public ITypeInfo Type
		{
			get
			{
				// A null result from GetType leaves m_Type null, so the lookup runs again on the
				// next access.
				if (m_Type == null)
					m_Type = this.Scope.Module.GetType(m_Token);
				return m_Type;
			}
		}
	}
}
