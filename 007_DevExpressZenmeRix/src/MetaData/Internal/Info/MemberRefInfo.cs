/*
 * Wraps one MemberRef row, a reference to a field or method declared elsewhere. The parent it
 * belongs to and its signature are resolved on first access and cached. The signature is parsed
 * from the row blob, and whether it is a field signature decides how the display text is joined;
 * its size is added to the memory total only once it has been parsed.
 */
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Signatures;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.MemberRefInfo
	//
	//////////////////////////////////////////////////
	internal class MemberRefInfo
		: ModuleItem, IMemberRefInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataMemberRefRow m_Row;
		/// <summary>
		/// Type or module reference that declares the member; null until Parent is read.
		/// </summary>
		private BaseInfo m_Parent;
		private SignatureElement m_Signature;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public MemberRefInfo(MetaDataScope scope, uint token, ModuleInfo module)
			: base(scope, token, module)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataMemberRefRow;
		}


		//////////////////////////////////////////////////
		//
		// Private methods.
		//

		private void LoadParent()
		{
			// TypeDef, TypeRef and TypeSpec parents resolve to types, a ModuleRef to a module
			// reference, a MethodDef throws, and any other kind leaves the parent null.
			switch (MetaDataToken.TypeFromToken(m_Row.Parent))
			{
				case CorTokenType.mdtTypeDef:
				case CorTokenType.mdtTypeRef:
				case CorTokenType.mdtTypeSpec:
					this.m_Parent = Module.GetType(m_Row.Parent);
					break;

				case CorTokenType.mdtModuleRef:
					this.m_Parent = Module.GetModuleReference(m_Row.Parent);
					break;

				case CorTokenType.mdtMethodDef:
					throw new MetaDataException("MethodDef tokens not understood as parent of MemberRef.");
			}
		}

		private void LoadSignature()
		{
			if (this.m_Signature != null)
				return;

			SignatureParser parser =
				SignatureParser.New(this.m_Row.Blob);

			this.m_Signature = parser.ReadMemberRefSig(this);

			SignatureParser.Release(parser);
		}


		//////////////////////////////////////////////////
		//
		// Central memory manager polling methods.
		//

		internal override int GetTotalMemory()
		{
			// An unparsed signature adds nothing, so the total grows after the first read of
			// Signature.
			int size = base.GetTotalMemory();
			if (m_Signature != null)
				size += m_Signature.GetTotalMemory();

			return size;
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		internal SignatureElement Signature
		{
			get
			{
				if (this.m_Signature == null)
					LoadSignature();

				return this.m_Signature;
			}
		}

		public override void BuildDisplayText(StringBuilder builder,
			DisplayTextOptions options)
		{
			builder.Append(m_Row.Name);

			// Fields print as name : type, while for other signatures the signature text follows
			// the name directly.
			if (this.Signature is FieldSig)
				builder.Append(@" : ");

			(Signature as IDisplayableItem).BuildDisplayText(builder, options);
		}

		public override string Name
		{
			get { return this.m_Row.Name; }
		}

		public IMetaDataInfo Parent
		{
			get
			{
				if (this.m_Parent == null)
					LoadParent();
				return this.m_Parent;
			}
		}

		IMetaDataSignature IMemberRefInfo.Signature
		{
			get { return this.Signature; }
		}
	}
}
