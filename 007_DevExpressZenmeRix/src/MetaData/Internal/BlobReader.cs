/*
 * Reads compressed unsigned integers, signed integers, coded tokens and packed strings from a
 * metadata signature blob, using the ECMA-335 compressed integer encoding. Every reader works from
 * the single cursor m_Position: UncompressData and its signed and token variants decode at the
 * cursor without moving it, the Peek methods return that result, and the Read methods also advance
 * the cursor by the encoded width. Malformed or truncated data makes the public Peek and Read
 * methods throw InvalidOperationException.
 */
using System;
using System.Diagnostics;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.Diagnostics.MetaData;

namespace DevExpress.ZenmeRix.MetaData.Internal {
	[DebuggerStepThrough]
	internal class BlobReader {
		/// <summary>
		/// Each value equals the encoded width in bytes, so a size can be added straight to the
		/// position. BadData marks an encoding that is truncated or has an unknown lead pattern.
		/// </summary>
		private enum DataSize {
			BadData = -1,
			Byte = 1,
			Word = 2,
			DWord = 4
		};
		private byte[] m_Data;
		private int m_Length;
		private int m_Position;
		public BlobReader(Byte[] data) {
			if (data == null) {
				throw new ArgumentNullException("data");
			}
			m_Data = data;
			m_Length = data.Length;
			m_Position = 0;
		}

		/// <summary>
		/// The lead-byte bits pick the width: 0xxxxxxx holds 7 bits in one byte, 10xxxxxx holds 14
		/// bits in two, and 110xxxxx holds 29 bits in four, big-endian. For example, bytes 0x81
		/// 0x23 give (0x01 &lt;&lt; 8) | 0x23 = 0x123. Any lead byte of the form 111xxxxx,
		/// including 0xFF, is BadData.
		/// </summary>
		private DataSize UncompressData(out UInt32 data) {
			data = 0;
			Int32 remainingLength = RemainingLength;
			if (remainingLength <= 0) {
				return DataSize.BadData;
			}
			Byte firstByte = m_Data[m_Position];
			if ((firstByte & 0x80) == 0) {
				if (remainingLength < sizeof(Byte)) {
					return DataSize.BadData;
				}
				data = firstByte;
				return DataSize.Byte;
			} else if ((firstByte & 0xC0) == 0x80) {
				if (remainingLength < sizeof(UInt16)) {
					return DataSize.BadData;
				}
				data = (UInt32)(((firstByte & 0x3F) << 8) | m_Data[m_Position + 1]);
				return DataSize.Word;
			} else if ((firstByte & 0xE0) == 0xC0) {
				if (remainingLength < sizeof(UInt32)) {
					return DataSize.BadData;
				}
				data = (UInt32)(((firstByte & 0x1F) << 24) | (m_Data[m_Position + 1] << 16) | (m_Data[m_Position + 2] << 8) | m_Data[m_Position + 3]);
				return DataSize.DWord;
			}
			return DataSize.BadData;
		}

		/// <summary>
		/// Indexed by the low two bits of a compressed token; the fourth entry is used when those
		/// bits are 3.
		/// </summary>
		private static UInt32[] g_tkCorEncodeToken = {
			MetaDataTokenType.TypeDef,
			MetaDataTokenType.TypeRef,
			MetaDataTokenType.TypeSpec,
			0x72000000
		};
		/// <summary>
		/// The lowest bit is the sign. After that bit is shifted out, a set sign fills every bit
		/// above the payload width of 6, 13 or 28 bits. For example, byte 0x7B gives sign 1 and
		/// payload 0x3D, and 0x3D ORed with 0xFFFFFFC0 is 0xFFFFFFFD, or -3.
		/// </summary>
		private DataSize UncompressSignedData(out Int32 value) {
			value = 0;
			UInt32 unsignedValue;
			DataSize size = UncompressData(out unsignedValue);
			if (size == DataSize.BadData) {
				return size;
			}
			UInt32 signBit = (unsignedValue & 0x00000001);
			unsignedValue >>= 1;
			if (signBit > 0) {
				switch (size) {
					case DataSize.Byte:
						unsignedValue |= 0xFFFFFFC0;
						break;
					case DataSize.Word:
						unsignedValue |= 0xFFFFE000;
						break;
					case DataSize.DWord:
						unsignedValue |= 0xF0000000;
						break;
				}
			}
			value = (Int32)unsignedValue;
			return size;
		}
		/// <summary>
		/// For example, value 0x49 has low bits 01, which select TypeRef, and its row id is 0x49
		/// &gt;&gt; 2 = 0x12.
		/// </summary>
		private DataSize UncompressToken(out UInt32 token) {
			token = 0;
			UInt32 unsignedValue;
			DataSize size = UncompressData(out unsignedValue);
			if (size == DataSize.BadData) {
				return size;
			}
			UInt32 tokenType = g_tkCorEncodeToken[unsignedValue & 0x03];
			token = MetaDataToken.TokenFromRid(unsignedValue >> 2, tokenType);
			return size;
		}
		private void IncrementPosition(DataSize value) {
			IncrementPosition((Int32)value);
		}
		/// <summary>
		/// Rejects zero or negative steps and any step past the end, so the position always stays
		/// within 0..Length.
		/// </summary>
		public void IncrementPosition(Int32 value) {
			if (value <= 0) {
				throw new ArgumentOutOfRangeException("value", value, "Argument is out of range.");
			}
			if (value > RemainingLength) {
				throw new ArgumentException("Cannot incremenet position past end of data.", "value");
			}
			m_Position += value;
		}
		/// <summary>
		/// Decodes at the cursor without moving it; ReadValue consumes the same value.
		/// </summary>
		public UInt32 PeekValue() {
			UInt32 peek;
			DataSize size = UncompressData(out peek);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			return peek;
		}
		public Int32 PeekSignedData() {
			Int32 peek;
			DataSize size = UncompressSignedData(out peek);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			return peek;
		}
		public UInt32 PeekToken() {
			UInt32 peek;
			DataSize size = UncompressToken(out peek);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			return peek;
		}
		/// <summary>
		/// Advances by 1, 2 or 4 bytes, which is the width just decoded.
		/// </summary>
		public UInt32 ReadValue() {
			UInt32 value;
			DataSize size = UncompressData(out value);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			IncrementPosition(size);
			return value;
		}
		public Int32 ReadSignedData() {
			Int32 value;
			DataSize size = UncompressSignedData(out value);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			IncrementPosition(size);
			return value;
		}
		public UInt32 ReadToken() {
			UInt32 token;
			DataSize size = UncompressToken(out token);
			if (size == DataSize.BadData) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			IncrementPosition(size);
			return token;
		}
		/// <summary>
		/// A marker byte of 0xFF marks a null string. Each byte becomes one char, so only single-byte
		/// text comes out intact. The position does not move past the string bytes.
		/// </summary>
		public String ReadPackedString() {
			// The 0xFF null marker is tested before ReadValue because that lead byte would decode
			// as BadData.
			if (RemainingLength > 0 && m_Data[m_Position] == 0xFF) {
				IncrementPosition(1);
				return null;
			}
			UInt32 length = ReadValue();
			// A zero length yields an empty string, which callers can tell apart from the null
			// result of the marker.
			if (length == 0) {
				return String.Empty;
			}
			// Keeps the copy loop from reading past the end of the blob.
			if (length > RemainingLength) {
				throw new InvalidOperationException("Signature contains invalid data.");
			}
			Char[] charArr = new Char[length];
			for (Int32 i = 0; i < length; i++) {
				charArr[i] = (Char)m_Data[m_Position + i];
			}
			return new String(charArr);
		}
		public Int32 Length { get { return m_Length; } }
		/// <summary>
		/// This becomes zero once every byte is consumed, and Current then indexes past the array
		/// and throws.
		/// </summary>
		public Int32 RemainingLength { get { return m_Length - m_Position; } }
		public Byte Current { get { return m_Data[m_Position]; } }
	}
}
