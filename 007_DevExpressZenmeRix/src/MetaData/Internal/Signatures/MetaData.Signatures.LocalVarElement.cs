/*
 * Parses one local variable from a signature in this order: custom modifiers, any number of Pinned
 * markers, then either a by-ref type or an ordinary type. BuildDisplayText writes the modifiers
 * only when IncludeCustomModifiers is set, then "pinned " if applicable, then the type.
 * ILocalVariable exposes the same type element.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a local variable signature.
	/// </summary>
	internal class LocalVarElement : SignatureElement, ILocalVariable {
		#region Constructors
		public LocalVarElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		protected override void Parse(SignatureParser parser) {
			m_Modifiers = parser.ReadCustomMods(this.Owner);
			uint type = parser.PeekValue();
			// The loop consumes repeated Pinned markers one at a time. The flag ends up true
			// whether there is one marker or several.
			while(type == (uint)CorElementType.Pinned) {
				parser.ReadValue();
				m_Pinned = true;
				type = parser.PeekValue();
			}
			// The ByRef value is only peeked, not read, so it stays in the stream for
			// ReadByRefType to handle.
			if(type == (uint)CorElementType.ByRef)
				m_Type = parser.ReadByRefType(this.Owner);
			else
				m_Type = parser.ReadType(this.Owner);
		}
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if((options & DisplayTextOptions.IncludeCustomModifiers) == DisplayTextOptions.IncludeCustomModifiers) {
				// Each modifier's text is followed by a single space so it separates cleanly from
				// "pinned " or the type that comes next.
				foreach(CustomModifierInfo mod in m_Modifiers) {
					((IDisplayableItem)mod).BuildDisplayText(builder, options);
					builder.Append(' ');
				}
			}
			if(m_Pinned)
				builder.Append("pinned ");
			((IDisplayableItem)m_Type).BuildDisplayText(builder, options);
		}
		#endregion
		#region Internals
		private CustomModifierInfo[] m_Modifiers;
		private bool                         m_Pinned;
		private TypeElement                  m_Type;
		#endregion

		#region Public Properties
		/// <summary>
		/// Represents the custom modifiers of the local variable.
		/// </summary>
		public CustomModifierInfo[] Modifiers { get { return m_Modifiers; } }
		/// <summary>
		/// The indication whether the variable is pinned or not.
		/// </summary>
		public bool Pinned { get { return m_Pinned; } }
		/// <summary>
		/// The type of the local variable.
		/// </summary>
		public TypeElement Type { get { return m_Type; } }
		#endregion
		#region ILocalVariable Members
		ITypeInfo ILocalVariable.Type { get { return this.Type; } }
		#endregion
	}

}
