/*
 * Parses a local variable signature: after checking the header for the local-signature convention
 * it reads a count and then that many entries, each either a typed-by-reference element or a local
 * variable read by the parser. BuildDisplayText prints each entry on its own line.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal class LocalVarSig : SignatureElement
	{
		private SignatureElement[] m_Vars;

		public LocalVarSig(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser)
		{
		}

		protected override void Parse(SignatureParser parser)
		{
			uint header = parser.ReadValue();
			if (CorCallingConvention.GetCallingConvention(header) != CorCallingConvention.LOCAL_SIG)
				throw new InvalidOperationException("Not a valid local var signature.");

			uint count = parser.ReadValue();
			m_Vars    = new SignatureElement[count];

			for (int index = 0; index < count; index++)
			{
				// The element type is only peeked, leaving it for the chosen reader to read.
				uint elementType = parser.PeekValue();
				if (elementType == ElementType.TypedByRef)
					m_Vars[index] = parser.ReadTypedByRef(Owner);
				else
					m_Vars[index] = parser.ReadLocalVar(this.Owner);
			}
		}

		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			foreach (SignatureElement element in m_Vars)
			{
				((IDisplayableItem)element).BuildDisplayText(builder, options);
				// Every entry, the last included, is followed by CRLF; a count of zero gives an
				// empty string.
				builder.Append("\r\n");
			}
		}

		public SignatureElement[] Vars { get { return m_Vars; } }
	}
}
