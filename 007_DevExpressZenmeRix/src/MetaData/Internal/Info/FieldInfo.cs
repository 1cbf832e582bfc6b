/*
 * Wraps one field row as an IFieldInfo of its declaring type. The flag properties read the row's
 * Flags on every call, while the signature and the constant value are computed once and cached.
 * The signature, which also supplies the field's Type, is parsed from the row's blob on first use;
 * constant state is fetched from the scope by row ID the first time IsConst or Value is read.
 */
using System;
using System.Text;

using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Signatures;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.FieldInfo
	//
	//////////////////////////////////////////////////
	internal class FieldInfo
		: MemberInfo, IFieldInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataFieldRow m_Row;
		/// <summary>
		/// Parsed field signature; null until Signature or Type is first read.
		/// </summary>
		private FieldSig m_Signature;

		private object _Value;
		/// <summary>
		/// Three states: null means the scope has not been asked yet, otherwise it records whether
		/// a constant value was found.
		/// </summary>
		private bool? _IsConst = null;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public FieldInfo(
			MetaDataScope scope,
			uint token,
			TypeInfo type
			)
			: base(scope, token, type)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataFieldRow;
			this.m_Row.ParentInfo = this;
		}

		public FieldInfo(
			MetaDataScope scope,
			MetaDataTableRow row,
			TypeInfo type)
			: base(scope, row, type)
		{
			this.m_Row = row as MetaDataFieldRow;
			this.m_Row.ParentInfo = this;
		}


		//////////////////////////////////////////////////
		//
		// Private methods.
		//

		private void LoadSignature()
		{
			if (this.m_Signature != null)
				return;

			// The parser is obtained with New and handed back with Release once the signature has
			// been read.
			SignatureParser parser =
				SignatureParser.New(this.m_Row.Blob);

			this.m_Signature = parser.ReadFieldSig(this);

			SignatureParser.Release(parser);
		}


		//////////////////////////////////////////////////
		//
		// Custom attributes.
		//

		protected override System.Collections.Generic.List<uint> GetCustomAttributes()
		{
			// Attribute tokens stored on the row; the as cast yields null when the row's
			// collection is not a List<uint>.
			return this.m_Row.CustomAttributes as System.Collections.Generic.List<uint>;
		}

		internal override MemberInfo Clone(TypeInfo type)
		{
			return new FieldInfo(
				base.Scope,
				this.m_Row,
				type
				);
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		public FieldSig Signature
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
			builder.Append(this.Name);
			builder.Append(@" : ");
			(Signature as IDisplayableItem).BuildDisplayText(builder, options);
		}

		public override string Name
		{
			get { return this.m_Row.Name; }
		}

		public ITypeInfo Type
		{
			get { return this.Signature.Type; }
		}

		public Visibility Visibility
		{
			get { return CorFieldAttr.GetVisibility(this.m_Row.Flags); }
		}

		public bool IsInitOnly
		{
			get { return CorFieldAttr.IsFdInitOnly(this.m_Row.Flags); }
		}

		public bool IsLiteral
		{
			get { return CorFieldAttr.IsFdLiteral(this.m_Row.Flags); }
		}

		public bool IsNotSerialized
		{
			get { return CorFieldAttr.IsFdNotSerialized(this.m_Row.Flags); }
		}

		public bool IsStatic
		{
			get { return CorFieldAttr.IsFdStatic(this.m_Row.Flags); }
		}

		IFieldSignature IFieldInfo.Signature
		{
			get { return this.Signature; }
		}

		private void SetConstProps()
		{
			int rowID = this.m_Row.ID;

			// A null answer from the scope counts as no constant, so IsConst becomes false and
			// Value stays null.
			object value = this.Scope.GetConstFieldValue(rowID);
			if (value == null)
			{
				this._IsConst = false;
				return;
			}

			this._IsConst = true;
			this._Value = value;
		}

		public bool IsConst
		{
			get
			{
				if (!this._IsConst.HasValue)
					SetConstProps();
				return this._IsConst.Value;
			}
		}

		public object Value
		{
			get
			{
				// Reading Value first also fills in IsConst, so either order of access gives the
				// same pair of answers.
				if (!this._IsConst.HasValue)
					SetConstProps();
				return this._Value;
			}
		}
	}
}
