/*
 * Base for every parsed signature part: the constructor checks its arguments, stores the owner and
 * then calls the derived Parse, so each element is fully read as soon as it is built. Derived
 * classes supply Parse and BuildDisplayText, and GetDisplayText wraps the latter with a builder
 * from MemoryHelper.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	internal abstract class SignatureElement : BaseObject, IMetaDataScopeItem, IMetaDataSignature, IDisplayableItem
	{
		private IMetaDataScopeItem m_Owner;

		public SignatureElement(IMetaDataScopeItem owner, SignatureParser parser)
		{
			if (owner == null)
				throw new ArgumentNullException("owner");

			if (parser == null)
				throw new ArgumentNullException("parser");

			// Because Parse runs inside the base constructor, derived constructor bodies run after
			// it, and any field they assign replaces what Parse stored.
			m_Owner = owner;
			// This call is last to make sure we don't reference anything that hasn't already been setup.
			this.Parse(parser);
		}

		protected abstract void Parse(SignatureParser parser);

		/// <summary>
		/// Returns the owner when it is a type, the owner's ParentType for a member, the member
		/// reference's Parent when that is a type, and null otherwise.
		/// </summary>
		protected ITypeInfo GetParentType()
		{
			ITypeInfo parentType = null;
			if (m_Owner is ITypeInfo)
				parentType = m_Owner as ITypeInfo;
			else if (m_Owner is IMemberInfo)
				parentType = ((IMemberInfo)m_Owner).ParentType;
			else if (m_Owner is IMemberRefInfo)
				parentType = ((IMemberRefInfo)m_Owner).Parent as ITypeInfo;

			return parentType;
		}

		internal IMetaDataScopeItem Owner { get { return m_Owner; } }

		/// <summary>
		/// Unlike the explicit IMetaDataScopeItem.Scope, this casts to MetaDataScope, which throws
		/// InvalidCastException for any other scope implementation.
		/// </summary>
		internal MetaDataScope Scope { get { return (MetaDataScope)m_Owner.Scope; } }

		protected abstract void BuildDisplayText(StringBuilder builder, DisplayTextOptions options);

		void IDisplayableItem.BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			this.BuildDisplayText(builder, options);
		}

		IMetaDataScope IMetaDataScopeItem.Scope { get { return m_Owner.Scope; } }

		public string GetDisplayText()
		{
			return GetDisplayText(DisplayTextOptions.None);
		}

		public string GetDisplayText(DisplayTextOptions options)
		{
			// The builder is released in finally, so it goes back to MemoryHelper even when
			// BuildDisplayText throws.
			StringBuilder builder = MemoryHelper.RequestStringBuilder();
			try
			{
				this.BuildDisplayText(builder, options);
				return builder.ToString();
			}
			finally
			{
				MemoryHelper.ReleaseStringBuilder(builder);
			}
		}
	}
}
