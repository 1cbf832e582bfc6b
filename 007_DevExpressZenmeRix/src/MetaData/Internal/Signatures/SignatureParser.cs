/*
 * Reads compressed integers, as used in CLI metadata signatures, from a signature blob and turns
 * them into signature element objects. A parser holds the blob and a read position. Peek methods
 * decode the next unsigned, signed or token value without moving, and Read methods decode it and
 * advance by its encoded length. ReadType and ReadTypeSpec only peek at the next element type to
 * choose which element to build; the element they construct receives the parser. Parsers are
 * pooled: New takes one from a locked static queue or creates one and binds it to the blob, and
 * Release puts it back. The subclass created depends on the framework's major version, and version
 * 1 parsers do not recognise generic element types.
 */
using System;
using System.Collections;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	/// <summary>
	/// The private constructor means the only subclasses are the nested ones, and instances come
	/// only from New.
	/// </summary>
	internal abstract class SignatureParser
	{
		/// <summary>
		/// Indexed by the low two bits of a compressed token to choose the token type passed to
		/// TokenFromRid.
		/// </summary>
		private static readonly UInt32[] g_tkCorEncodeToken = new UInt32[] {0x02000000, 0x01000000, 0x1B000000, 0x72000000};

		private byte[] m_Data;
		/// <summary>
		/// Cached blob length; IncrementPosition keeps m_Position from passing it.
		/// </summary>
		private int m_DataSize;
		private int m_Position;

		/// <summary>
		/// The idle-parser queue is shared by all threads, and every access goes through this lock.
		/// </summary>
		private static object m_ParsersLock = new object();
		private static Queue m_Parsers;

		private SignatureParser() 
		{
		}

		/// <summary>
		/// Binds a pooled parser to a new blob and rewinds it to the start. Null or empty blobs are
		/// rejected, so a parser in use always has at least one byte.
		/// </summary>
		private void Init(byte[] data)
		{
			if (data == null)
				throw new ArgumentNullException("data");
			if (data.Length == 0)
				throw new ArgumentException("Array contains no elements.", "data");
			m_Data = data;
			m_DataSize = m_Data.Length;
			Reset();
		}

		/// <summary>
		/// Decodes the value at the current position without moving. The first byte's high bits
		/// give the length: 0xxxxxxx is one byte, 10xxxxxx two, 110xxxxx four, with the remaining
		/// bits read big-endian. For example, 0x81 0x02 gives (0x01 &lt;&lt; 8) | 0x02 = 0x102 as
		/// Word. BadData is returned at the end of the data, when fewer bytes remain than the
		/// length needs, or when the first byte starts with 111.
		/// </summary>
		private DataSize UncompressData(out UInt32 data)
		{
			data = 0;
			int size = RemainingDataSize;
			if (size <= 0)
				return DataSize.BadData;
			byte b1 = m_Data[m_Position];
			if ((b1 & 0x80) == 0)
			{
				if (size < sizeof(byte))
					return DataSize.BadData;
				data = (UInt32)b1;
				return DataSize.Byte;
			}
			if ((b1 & 0xc0) == 0x80)
			{
				if (size < sizeof(UInt16))
					return DataSize.BadData;
				data = (UInt32)(((b1 & 0x3f) << 8) | m_Data[m_Position + 1]);
				return DataSize.Word;
			}
			if ((b1 & 0xe0) == 0xc0)
			{
				if (size < sizeof(UInt32))
					return DataSize.BadData;
				data = (UInt32)(((b1 & 0x1f) << 24) | (m_Data[m_Position + 1] << 16) | (m_Data[m_Position + 2] << 8) | m_Data[m_Position + 3]);
				return DataSize.DWord;
			}
			return DataSize.BadData;
		}

		/// <summary>
		/// The low bit of the unsigned value is the sign, and the rest is shifted down; negatives
		/// get their high bits filled according to the encoded width. For example, the byte 0x7B
		/// gives x = 1 and data = 0x3D, then 0xFFFFFFC0 | 0x3D = 0xFFFFFFFD, which is -3; the byte
		/// 0x06 gives +3.
		/// </summary>
		private DataSize UncompressSignedData(out Int32 value)
		{
			value = 0;
			UInt32 data;
			DataSize size = UncompressData(out data);
			if (size != DataSize.BadData)
			{
				UInt32 x = data & (UInt32)1;
				data = data >> 1;
				if (x > 0)
				{
					switch (size)
					{
						case DataSize.Byte:
							data = 0xffffffc0 | data;
							break;
						case DataSize.Word:
							data = 0xffffe000 | data;
							break;
						case DataSize.DWord:
							data = 0xf0000000 | data;
							break;
					}
				}
				value = (int)data;
			}
			return size;
		}

		/// <summary>
		/// For a compressed value of 0x0D, the low bits 01 select the second table entry, and 0x0D
		/// &gt;&gt; 2 = 3 is the row id combined with it.
		/// </summary>
		private DataSize UncompressToken(out UInt32 token)
		{
			token = 0;
			UInt32 data;
			DataSize size = UncompressData(out data);
			if (size != DataSize.BadData)
			{
				UInt32 tk = g_tkCorEncodeToken[data & 0x3];
				token = Interop.MetaDataToken.TokenFromRid(data >> 2, tk);
			}
			return size;
		}

		/// <summary>
		/// DataSize values equal byte counts, so the enum converts directly.
		/// </summary>
		private void IncrementPosition(DataSize value)
		{
			IncrementPosition((int)value);
		}

		/// <summary>
		/// Only forward moves inside the blob are allowed. Zero or negative moves throw
		/// ArgumentOutOfRangeException, and moves past the end throw ArgumentException.
		/// </summary>
		private void IncrementPosition(int value)
		{
			if (value <= 0)
				throw new ArgumentOutOfRangeException("value", value, "Argument is out of range.");
			if (value > RemainingDataSize)
				throw new ArgumentException("Cannot incremenet position past end of data.", "value");
			m_Position += value;
		}

		private void Reset()
		{
			m_Position = 0;
		}

		private int RemainingDataSize
		{
			get
			{
				return m_DataSize - m_Position;
			}
		}

		/// <summary>
		/// Peeks the calling convention, without consuming it, to choose between a method and a
		/// field signature; the value stays in place for the signature object built next. Any other
		/// convention throws InvalidOperationException.
		/// </summary>
		public SignatureElement ReadMemberRefSig(IMetaDataScopeItem owner)
		{
			UInt32 value = CorCallingConvention.GetCallingConvention(PeekValue());
			switch (value)
			{
				case CorCallingConvention.IMAGE_CEE_CS_CALLCONV_DEFAULT:
				case CorCallingConvention.IMAGE_CEE_CS_CALLCONV_VARARG:
					return ReadMethodSig(owner);
				case CorCallingConvention.IMAGE_CEE_CS_CALLCONV_FIELD:
					return ReadFieldSig(owner);
				default:
					throw new InvalidOperationException("Invalid signature type for member ref.");
			}
		}

		public MethodSig ReadMethodSig(IMetaDataScopeItem owner)
		{
			return MethodSig.New(owner, this);
		}

		public FieldSig ReadFieldSig(IMetaDataScopeItem owner)
		{
			return new FieldSig(owner, this);
		}

		public LocalVarSig ReadLocalVarSig(IMetaDataScopeItem owner)
		{
			return new LocalVarSig(owner, this);
		}

		public PropertySig ReadPropertySig(IMetaDataScopeItem owner)
		{
			return new PropertySig(owner, this);
		}

		/// <summary>
		/// Returns a new empty array when the next value is neither a required nor an optional
		/// modifier marker. Otherwise each CustomModifierInfo built on this parser must consume its
		/// modifier, because the loop only peeks and would never end if nothing advanced.
		/// </summary>
		public CustomModifierInfo[] ReadCustomMods(IMetaDataScopeItem owner)
		{
			UInt32 value = PeekValue();
			if (value != CorSignatureElementType.ELEMENT_TYPE_CMOD_REQD && value != CorSignatureElementType.ELEMENT_TYPE_CMOD_OPT)
				return new CustomModifierInfo[0];
			ArrayList list = MemoryHelper.RequestArrayList();
			try
			{
				while (value == CorSignatureElementType.ELEMENT_TYPE_CMOD_REQD || value == CorSignatureElementType.ELEMENT_TYPE_CMOD_OPT)
				{
					list.Add(new CustomModifierInfo(owner, this));
					value = PeekValue();
				}
				return (CustomModifierInfo[])list.ToArray(typeof(CustomModifierInfo));
			}
			finally
			{
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		public ParamElement ReadParam(IMetaDataScopeItem owner)
		{
			return new ParamElement(owner, this);
		}

		public RetTypeElement ReadRetType(IMetaDataScopeItem owner)
		{
			return new RetTypeElement(owner, this);
		}

		public TypedByRefElement ReadTypedByRef(IMetaDataScopeItem owner)
		{
			return new TypedByRefElement(owner, this);
		}

		public VoidElement ReadVoid(IMetaDataScopeItem owner)
		{
			return new VoidElement(owner, this);
		}

		public LocalVarElement ReadLocalVar(IMetaDataScopeItem owner)
		{
			return new LocalVarElement(owner, this);
		}

		public ByRefType ReadByRefType(IMetaDataScopeItem owner)
		{
			return new ByRefType(owner, this);
		}

		/// <summary>
		/// The position is unchanged, so repeated peeks return the same value; invalid data throws
		/// InvalidOperationException.
		/// </summary>
		public UInt32 PeekValue()
		{
			UInt32 value;
			DataSize size = UncompressData(out value);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			return value;
		}

		public Int32 PeekSignedData()
		{
			Int32 value;
			DataSize size = UncompressSignedData(out value);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			return value;
		}

		public UInt32 PeekToken()
		{
			UInt32 token;
			DataSize size = UncompressToken(out token);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			return token;
		}

		/// <summary>
		/// Advances by the encoded length (1, 2 or 4 bytes) only after a successful decode, so on
		/// invalid data the position stays where it was. ReadSignedData and ReadToken behave the
		/// same way.
		/// </summary>
		public UInt32 ReadValue()
		{
			UInt32 value;
			DataSize size = UncompressData(out value);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			IncrementPosition(size);
			return value;
		}

		public Int32 ReadSignedData()
		{
			Int32 value;
			DataSize size = UncompressSignedData(out value);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			IncrementPosition(size);
			return value;
		}

		public UInt32 ReadToken()
		{
			UInt32 token;
			DataSize size = UncompressToken(out token);
			if (size == DataSize.BadData)
				throw new InvalidOperationException("Signature contains invalid data.");
			IncrementPosition(size);
			return token;
		}

		/// <summary>
		/// True only once every byte of the blob has been consumed.
		/// </summary>
		public bool AtEndOfSignature
		{
			get
			{
				return m_Position == m_DataSize;
			}
		}

		/// <summary>
		/// Implementations peek the next element type and construct the matching element with this
		/// parser; unknown values throw InvalidOperationException.
		/// </summary>
		public abstract TypeElement ReadTypeSpec(IMetaDataScopeItem owner);

		public abstract TypeElement ReadType(IMetaDataScopeItem owner);

		/// <summary>
		/// Recognises only non-generic element types, so GENERICINST, VAR and MVAR fall to the
		/// error branch.
		/// </summary>
		private class SignatureParser1: SignatureParser
		{
			public override TypeElement ReadType(IMetaDataScopeItem owner)
			{
				UInt32 value = PeekValue();
				switch (value)
				{
					case CorElementType.ELEMENT_TYPE_BOOLEAN:
					case CorElementType.ELEMENT_TYPE_CHAR:
					case CorElementType.ELEMENT_TYPE_I1:
					case CorElementType.ELEMENT_TYPE_U1:
					case CorElementType.ELEMENT_TYPE_I2:
					case CorElementType.ELEMENT_TYPE_U2:
					case CorElementType.ELEMENT_TYPE_I4:
					case CorElementType.ELEMENT_TYPE_U4:
					case CorElementType.ELEMENT_TYPE_R4:
					case CorElementType.ELEMENT_TYPE_R8:
					case CorElementType.ELEMENT_TYPE_I8:
					case CorElementType.ELEMENT_TYPE_U8:
					case CorElementType.ELEMENT_TYPE_I:
					case CorElementType.ELEMENT_TYPE_U:
						return new PrimitiveTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_ARRAY:
						return new ArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_CLASS:
						return new ClassTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_FNPTR:
						return new FunctionPtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_OBJECT:
						return new ObjectTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_PTR:
						return new PtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_STRING:
						return new StringTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_SZARRAY:
						return new SZArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_VALUETYPE:
						return new ValueTypeElement(owner, this);
					default:
						throw new InvalidOperationException("Next element in signature is not a type.");
				}
			}

			/// <summary>
			/// Type specs here are limited to pointers, function pointers and the two array forms.
			/// </summary>
			public override TypeElement ReadTypeSpec(IMetaDataScopeItem owner)
			{
				UInt32 value = PeekValue();
				switch (value)
				{
					case CorElementType.ELEMENT_TYPE_PTR:
						return new PtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_FNPTR:
						return new FunctionPtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_ARRAY:
						return new ArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_SZARRAY:
						return new SZArrayTypeElement(owner, this);
					default:
						throw new InvalidOperationException("Next element in signature is not a type spec.");
				}
			}
		}

		/// <summary>
		/// Adds generic instances and type and method generic parameters to both switches. It
		/// derives from SignatureParser1 but fully replaces both methods.
		/// </summary>
		private class SignatureParser2: SignatureParser1
		{
			public override TypeElement ReadType(IMetaDataScopeItem owner)
			{
				UInt32 value = PeekValue();
				switch (value)
				{
					case CorElementType.ELEMENT_TYPE_BOOLEAN:
					case CorElementType.ELEMENT_TYPE_CHAR:
					case CorElementType.ELEMENT_TYPE_I1:
					case CorElementType.ELEMENT_TYPE_U1:
					case CorElementType.ELEMENT_TYPE_I2:
					case CorElementType.ELEMENT_TYPE_U2:
					case CorElementType.ELEMENT_TYPE_I4:
					case CorElementType.ELEMENT_TYPE_U4:
					case CorElementType.ELEMENT_TYPE_R4:
					case CorElementType.ELEMENT_TYPE_R8:
					case CorElementType.ELEMENT_TYPE_I8:
					case CorElementType.ELEMENT_TYPE_U8:
					case CorElementType.ELEMENT_TYPE_I:
					case CorElementType.ELEMENT_TYPE_U:
						return new PrimitiveTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_ARRAY:
						return new ArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_CLASS:
						return new ClassTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_FNPTR:
						return new FunctionPtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_GENERICINST:
						return new GenericInstanceTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_MVAR:
						return new GenericMVarTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_OBJECT:
						return new ObjectTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_PTR:
						return new PtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_STRING:
						return new StringTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_SZARRAY:
						return new SZArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_VALUETYPE:
						return new ValueTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_VAR:
						return new GenericVarTypeElement(owner, this);
					default:
						throw new InvalidOperationException("Next element in signature is not a type.");
				}
			}

			public override TypeElement ReadTypeSpec(IMetaDataScopeItem owner)
			{
				UInt32 value = PeekValue();
				switch (value)
				{
					case CorElementType.ELEMENT_TYPE_PTR:
						return new PtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_FNPTR:
						return new FunctionPtrTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_ARRAY:
						return new ArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_SZARRAY:
						return new SZArrayTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_GENERICINST:
						return new GenericInstanceTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_VAR:
						return new GenericVarTypeElement(owner, this);
					case CorElementType.ELEMENT_TYPE_MVAR:
						return new GenericMVarTypeElement(owner, this);
					default:
						throw new InvalidOperationException("Next element in signature is not a type spec.");
				}
			}
		}

		/// <summary>
		/// Non-error values double as the byte counts passed to IncrementPosition.
		/// </summary>
		private enum DataSize
		{
			BadData = -1,
			Byte = sizeof(byte),
			Word = sizeof(UInt16),
			DWord = sizeof(UInt32)
		}

		/// <summary>
		/// Under the lock, the queue is created on first use, a parser is created only when none is
		/// idle, and the dequeued parser is bound to data. If Init throws for null or empty data,
		/// that parser has already been dequeued and is not returned to the pool.
		/// </summary>
		public static SignatureParser New(byte[] data)
		{
			lock (m_ParsersLock)
			{
				if (m_Parsers == null)
					m_Parsers = new Queue();
				if (m_Parsers.Count == 0)
					m_Parsers.Enqueue(CreateNewParser());
				SignatureParser parser = (SignatureParser)m_Parsers.Dequeue();
				parser.Init(data);
				return parser;
			}
		}

		/// <summary>
		/// Chosen from ScopeManager.FrameworkVersion at creation time; parsers already pooled keep
		/// the type they were created with.
		/// </summary>
		private static SignatureParser CreateNewParser()
		{
			switch (ScopeManager.FrameworkVersion.Major)
			{
				case 1:
					return new SignatureParser1();
				default:
					return new SignatureParser2();
			}
		}

		/// <summary>
		/// Puts the parser back for reuse; the caller must not use it afterwards, because New may
		/// hand it to another caller with a different blob.
		/// </summary>
		public static void Release(SignatureParser parser)
		{
			lock (m_ParsersLock)
				m_Parsers.Enqueue(parser);
		}
	}
}
