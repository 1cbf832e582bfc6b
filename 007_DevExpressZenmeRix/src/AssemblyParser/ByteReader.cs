/*
 * Provides a bounded cursor over a byte array for parsing PE and CLI metadata: a window from start
 * to end limits every read, sequential reads move the cursor forward, and offset-based reads of
 * strings, GUIDs and blobs leave it alone. Index-width helpers turn heap-size flags and table row
 * counts into a ReadMode of two or four bytes, which then drives ReadByMode, SkipByMode and
 * GetByModeSize, so reading a row and computing its width follow the same rule. A PEImage may be
 * attached to the reader, and RVA seeks work only on the image's own reader.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.ZenmeRix.AssemblyParser {
    internal class ByteReader {
        /// <summary>
        /// Largest value a two-byte index can hold, 65535; row counts or shifted coded values above
        /// it force four-byte indexes.
        /// </summary>
        private const int CONST_TwoBytes = (1 << 16) - 1;

        private byte[] m_Data;
        /// <summary>
        /// m_Start, m_End and m_Position are absolute indexes into m_Data; the Position property
        /// exposes the cursor relative to m_Start.
        /// </summary>
        private int m_Start;
        private int m_End;
        private int m_Position;
        private PEImage m_PEImage;

        /// <summary>
        /// Checks that start and length fit inside the array; a zero length is allowed and starts
        /// at end of stream. Example: with 100 bytes, start 90 and length 10 are accepted, while
        /// length 11 throws.
        /// </summary>
        internal ByteReader(byte[] data, int start, int length, PEImage peImage) {
            if(data == null)
                throw new ArgumentNullException("data");
            if(start < 0 || start > data.Length)
                throw new ArgumentOutOfRangeException("start");
            if(length < 0 || length > data.Length - start)
                throw new ArgumentOutOfRangeException("length");
            m_Data = data;
            m_Start = start;
            m_End = start + length;
            m_Position = m_Start;
            m_PEImage = peImage;
        }
        internal ByteReader(byte[] data)
            : this(data, (PEImage)null) {
        }
        /// <summary>
        /// The window covers the whole array.
        /// </summary>
        internal ByteReader(byte[] data, PEImage peImage) {
            if(data == null)
                throw new ArgumentNullException("data");
            m_Data = data;
            m_Start = 0;
            m_End = data.Length;
            m_Position = 0;
            m_PEImage = peImage;
        }

        /// <summary>
        /// Goes through SetPosition, so moving past either end clamps instead of throwing.
        /// </summary>
        public void AdjustPosition(int adjustment) {
            SetPosition(m_Position + adjustment);
        }

        /// <summary>
        /// Seeks only when image is non-null and its Reader is this same instance; otherwise
        /// returns false and leaves the cursor untouched. The resolved offset is applied as an
        /// absolute array index and clamped to the window.
        /// </summary>
        internal bool SetRVAPosition(uint rva, PEImage image) {
            if(image == null) {
                return false;
            }
            if(image.Reader != this) {
                return false;
            }
            int p = image.ResolveRVA((int)rva);
            SetPosition(p);
            return true;
        }

        /// <summary>
        /// Clamps the absolute cursor to the window and never throws. Example: with a window of 10
        /// to 20, a value of 25 leaves the cursor at 20 and a value of 3 leaves it at 10.
        /// </summary>
        internal void SetPosition(int value) {
            m_Position = value;
            if(m_Position < m_Start) {
                m_Position = m_Start;
                return;
            }
            if(m_Position > m_End) {
                m_Position = m_End;
                return;
            }
        }

        /// <summary>
        /// Unlike SetPosition, this throws when count is zero or negative or would pass m_End, so
        /// the cursor moves only within the window.
        /// </summary>
        internal void Skip(int count) {
            if(count <= 0 || m_Position + count > m_End) {
                throw new ArgumentOutOfRangeException("count");
            }
            AdjustPosition(count);
        }

        /// <summary>
        /// Copies count bytes at the cursor and then advances; count must be positive and must end
        /// at or before m_End.
        /// </summary>
        internal byte[] Read(int count) {
            if(count <= 0 || m_Position + count > m_End) {
                throw new ArgumentOutOfRangeException("count");
            }
            byte[] readBytes = ArrayEx.Copy(m_Data, m_Position, count);
            AdjustPosition(count);
            return readBytes;
        }

        /// <summary>
        /// Consumes bytes from the cursor up to, but not including, the first byte the predicate
        /// rejects, or to the window end if none is rejected. The count is zero when the first byte
        /// is rejected. Throws if the cursor is already at the end.
        /// </summary>
        internal byte[] ReadWhile(Predicate<byte> predicate) {

            if(AtEndOfStream) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            int count = m_End - m_Position;
            for(int k = m_Position; k < m_End; k++) {
                if(!predicate(m_Data[k])) {
                    count = k - m_Position;
                    break;
                }
            }
            byte[] overoll = ArrayEx.Copy(m_Data, m_Position, count);
            AdjustPosition(count);
            return overoll;
        }

        /// <summary>
        /// Reads a NUL-terminated UTF-8 string at an offset relative to the window start without
        /// moving the cursor. The copy includes the terminator, which Bytes.ToString trims. Returns
        /// null when no zero byte appears before m_End. Example: the bytes A, B, 0 at offset 4
        /// yield "AB".
        /// </summary>
        internal string ReadString(int offset) {
            offset += m_Start;
            CheckRange(offset, 1);
            for(int k = offset; k < m_End; k++) {
                byte b = m_Data[k];
                if(b == 0) {
                    byte[] bytes = ArrayEx.Copy(m_Data, offset, (k - offset) + 1);
                    return Bytes.ToString(bytes);
                }
            }
            return null;
        }

        /// <summary>
        /// Reads 16 bytes at a window-relative offset through the Guid byte-array constructor; the
        /// cursor does not move.
        /// </summary>
        internal Guid ReadGuid(int offset) {
            offset += m_Start;
            CheckRange(offset, 16);
            byte[] bytes = ArrayEx.Copy(m_Data, offset, 16);
            Guid guid = new Guid(bytes);
            return guid;
        }

        /// <summary>
        /// Reads a length-prefixed blob at a window-relative offset without moving the cursor;
        /// DecodeLenghtByte advances the local offset past the length bytes, so the copy starts at
        /// the payload.
        /// </summary>
        internal byte[] ReadBlob(int offset) {
            offset += m_Start;
            CheckRange(offset, 1);

            byte firstByte = m_Data[offset];
            offset++;

            // Example: lead byte 0x03 gives 3 payload bytes starting at the next offset; lead
            // bytes 0x81 0x02 give 258, and the payload starts two bytes after the lead.
            int valuesCount = DecodeLenghtByte(firstByte, ref offset);
            if(valuesCount == 0)            // value is 0, and encoded in single byte
            {
                // A zero length returns a one-element array holding the lead byte, not an empty
                // array.
                return new byte[] { firstByte };
                
            }
            CheckRange(offset, valuesCount);
            return ArrayEx.Copy(m_Data, offset, valuesCount);
        }

        /// <summary>
        /// Throws unless count bytes starting at an absolute offset lie inside the window; the test
        /// offset &gt; m_End - count avoids adding offset and count together.
        /// </summary>
        private void CheckRange(int offset, int count) {
            if(offset < m_Start || count < 0 || offset > m_End - count) {
                throw new ArgumentOutOfRangeException("offset");
            }
        }

        /// <summary>
        /// Decodes a compressed length whose lead byte was already consumed; offset points just
        /// past that byte. If the top bit is clear, the result is the byte itself (0 to 127). If
        /// the top bits are 10, the result is the low six bits followed by one more byte. Otherwise
        /// it is the low six bits followed by three more bytes. The finally block moves offset past
        /// the extra bytes used, but not when the range check throws. Example: 0xC0 followed by
        /// 0x00 0x01 0x00 gives 256, and offset grows by 3.
        /// </summary>
        internal int DecodeLenghtByte(byte encodedByte, ref int offset) {
            int adjustment = 0;
            try {
                if((encodedByte & 0x80) == 0) {
                    return encodedByte;
                }
                if((encodedByte & 0xC0) == 0x80) {
                    CheckRange(offset, 1);
                    adjustment = 1;
                    return ((encodedByte & 0x3F) << 8 | m_Data[offset]);
                }
                CheckRange(offset, 3);
                adjustment = 3;
                return ((encodedByte & 0x3F) << 24 | m_Data[offset] << 16 | (m_Data[offset + 1] << 8 | m_Data[offset + 2]));
            } finally {
                offset += adjustment;
            }
        }

        /// <summary>
        /// Reads a NUL-terminated name at the cursor, then skips zero to three padding bytes so the
        /// cursor moves a multiple of four from the name's start. Example: a two-character name
        /// plus its terminator is 3 bytes, padded by 1, so the cursor moves 4. Throws if no
        /// terminator occurs before m_End, while the padding step clamps at m_End instead of
        /// throwing.
        /// </summary>
        internal string ReadHeaderName() {
            if(AtEndOfStream)
                throw new InvalidOperationException("Can't read past end of stream.");

            int bytesCount = 0;
            byte stringEnd;
            do {
                if(m_Position + bytesCount >= m_End)
                    throw new InvalidOperationException("Can't read past end of stream.");
                stringEnd = m_Data[m_Position + bytesCount];
                bytesCount++;
            } while(stringEnd != 0);

            byte[] bytes = ArrayEx.Copy(m_Data, m_Position, bytesCount);
            string name = Bytes.ToString(bytes);
            int paddingsNum = GetPaddingBytes(bytesCount);

            bytesCount += paddingsNum;
            AdjustPosition(bytesCount);
            return name;
        }

        /// <summary>
        /// Returns how many bytes bring bytesCount up to a multiple of four: 0 for zero or exact
        /// multiples, otherwise 4 minus the remainder. Example: 9 gives 3.
        /// </summary>
        public int GetPaddingBytes(int bytesCount) {
            if(bytesCount == 0) {
                return 0;
            }
            int mod = bytesCount % 4;
            if(mod == 0) {
                return 0;
            }
            return 4 - mod;
        }

        /// <summary>
        /// Sequential reads advance m_Position directly instead of calling SetPosition, because the
        /// bounds check has already kept them inside the window.
        /// </summary>
        internal byte ReadByte() {
            if(AtEndOfStream)
                throw new InvalidOperationException("Can't read past end of stream.");

            byte b = m_Data[m_Position];
            m_Position++;
            return b;
        }

        /// <summary>
        /// Returns null, not an empty array, for a non-positive count; a read that runs out throws
        /// partway, after the earlier bytes are already consumed.
        /// </summary>
        internal byte[] ReadBytes(int bytesNumber) {
            if(bytesNumber <= 0)
                return null;
            byte[] returnedBytes = new byte[bytesNumber];
            for(int k = 0; k < bytesNumber; k++) {
                returnedBytes[k] = ReadByte();
            }
            return returnedBytes;
        }

        /// <summary>
        /// The test m_Position &gt; m_End - 2 rejects a read that would cross m_End, and
        /// BitConverter interprets the bytes in host byte order. The four- and eight-byte readers
        /// below follow the same pattern.
        /// </summary>
        internal short ReadInt16() {
            if(m_Position > m_End - 2) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            short value = BitConverter.ToInt16(m_Data, m_Position);
            m_Position += 2;
            return value;
        }

        internal ushort ReadUInt16() {
            if(m_Position > m_End - 2) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            ushort value = BitConverter.ToUInt16(m_Data, m_Position);
            m_Position += 2;
            return value;
        }

        internal int ReadInt32() {
            if(m_Position > m_End - 4) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            int value = BitConverter.ToInt32(m_Data, m_Position);
            m_Position += 4;
            return value;
        }

        internal uint ReadUInt32() {
            if(m_Position > m_End - 4) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            uint value = BitConverter.ToUInt32(m_Data, m_Position);
            m_Position += 4;
            return value;
        }

        internal long ReadInt64() {
            if(m_Position > m_End - 8) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            long value = BitConverter.ToInt64(m_Data, m_Position);
            m_Position += 8;
            return value;
        }

        internal ulong ReadUInt64() {
            if(m_Position > m_End - 8) {
                throw new InvalidOperationException("Can't read past end of stream.");
            }
            ulong value = BitConverter.ToUInt64(m_Data, m_Position);
            m_Position += 8;
            return value;
        }

        /// <summary>
        /// Decodes the same way as the instance overload, but takes continuation bytes from the
        /// reader's cursor, so they are consumed and end of stream throws from ReadByte.
        /// </summary>
        internal static int DecodeLenghtByte(ByteReader reader, byte encodedByte) {
            if((encodedByte & 0x80) == 0) {
                return encodedByte;
            }

            if((encodedByte & 0xC0) == 0x80) {
                return ((encodedByte & 0x3F) << 8 | reader.ReadByte());
            }

            return ((encodedByte & 0x3F) << 24 | reader.ReadByte() << 16 | (reader.ReadByte() << 8 | reader.ReadByte()));
        }

        /// <summary>
        /// The cursor relative to the window start; the setter clamps through SetPosition, so
        /// values outside the window never throw.
        /// </summary>
        internal int Position {
            get { return m_Position - m_Start; }
            set { SetPosition(m_Start + value); }
        }

        internal bool AtStartOfStream {
            // Compares the raw position with m_Start, so a sub-window starting at a nonzero
            // offset is at its start when the cursor is at that offset.
            get { return m_Position == m_Start; }
        }

        /// <summary>
        /// True only when the cursor sits exactly on m_End; no read moves it past that point.
        /// </summary>
        internal bool AtEndOfStream {
            get { return m_Position == m_End; }
        }

        internal PEImage PEImage {
            get {
                return m_PEImage;
            }
        }


        /// <summary>
        /// Buffers the entire stream into a new array and attaches no PEImage.
        /// </summary>
        internal static ByteReader FromStream(Stream stream) {
            if(stream == null)
                throw new ArgumentNullException("stream");
            return new ByteReader(Bytes.FromStream(stream));
        }

        /// <summary>
        /// The heap-size byte carries one flag per heap: 0x01 for strings, 0x02 for GUIDs and 0x04
        /// for blobs, and a set flag means four-byte indexes into that heap. Example: 0x05 gives
        /// four-byte string and blob indexes and two-byte GUID indexes.
        /// </summary>
        internal static ReadMode GetModeByIndexSizeForStringHeap(byte heapSize) {
            if((heapSize & 0x01) == 0) {
                return ReadMode.UInt16;
            }
            return ReadMode.UInt32;
        }

        internal static ReadMode GetModeByIndexSizeForGuidHeap(byte heapSize) {
            if((heapSize & 0x02) == 0) {
                return ReadMode.UInt16;
            }
            return ReadMode.UInt32;
        }

        public static ReadMode GetModeByIndexSizeForBlobHeap(byte heapSize) {
            if((heapSize & 0x04) == 0) {
                return ReadMode.UInt16;
            }
            return ReadMode.UInt32;
        }

        /// <summary>
        /// Get...Size helpers return the width in bytes (2 or 4) without reading, for computing row
        /// sizes; the matching Read and Skip helpers use the same mode, so computed widths and
        /// actual reads agree.
        /// </summary>
        internal uint GetIndexForStringHeapSize(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForStringHeap(heapSize);
            uint rowSize = GetByModeSize(readingMode);
            return rowSize;
        }

        internal uint ReadIndexForStringHeap(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForStringHeap(heapSize);
            uint value = ReadByMode(readingMode);
            return value;
        }

        internal void SkipIndexForGuidHeap(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForGuidHeap(heapSize);
            SkipByMode(readingMode);
        }

        internal uint ReadIndexForGuidHeap(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForGuidHeap(heapSize);
            uint value = ReadByMode(readingMode);
            return value;
        }

        internal uint GetIndexForBlobHeapSize(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForBlobHeap(heapSize);
            uint rowSize = GetByModeSize(readingMode);
            return rowSize;
        }

        internal uint ReadIndexForBlobHeap(byte heapSize) {
            ReadMode readingMode = GetModeByIndexSizeForBlobHeap(heapSize);
            uint value = ReadByMode(readingMode);
            return value;
        }

        /// <summary>
        /// Each coded-index helper lists the tables the index can point into; only the number of
        /// tables listed and their row counts affect the chosen width, not their order.
        /// </summary>
        internal uint ReadHasSemantic(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Event, TableType.Property);
            return ReadByMode(readingMode);
        }

        internal uint GetMethodDefOrRefSize(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.MethodDef, TableType.MemberRef);
            return GetByModeSize(readingMode);
        }

        internal uint ReadMethodDefOrRef(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.MethodDef, TableType.MemberRef);
            return ReadByMode(readingMode);
        }

        internal uint ReadImplementation(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.File, TableType.AssemblyRef, TableType.ExportedType);
            return ReadByMode(readingMode);
        }

        internal uint ReadMethodDeclaration(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.MethodDef, TableType.MemberRef);
            return ReadByMode(readingMode);
        }

        internal uint ReadResolutionScope(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Module, TableType.ModuleRef, TableType.AssemblyRef, TableType.TypeRef);
            return ReadByMode(readingMode);
        }

        internal uint GetMemberForwarderSize(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Field, TableType.MethodDef);
            return GetByModeSize(readingMode);
        }

        internal uint ReadMemberForwarder(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Field, TableType.MethodDef);
            return ReadByMode(readingMode);
        }

        internal uint GetTypeDefOrRefSize(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.TypeDef, TableType.TypeRef, TableType.TypeSpec);
            return GetByModeSize(readingMode);
        }

        internal uint ReadTypeDefOrRef(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.TypeDef, TableType.TypeRef, TableType.TypeSpec);
            return ReadByMode(readingMode);
        }

        internal uint ReadMemberRefParent(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.TypeDef, TableType.TypeRef, TableType.ModuleRef, TableType.MethodDef, TableType.TypeSpec);
            return ReadByMode(readingMode);
        }

        internal uint GetHasConstantSize(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Param, TableType.Field, TableType.Property);
            return GetByModeSize(readingMode);
        }

        internal uint ReadHasConstant(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Param, TableType.Field, TableType.Property);
            return ReadByMode(readingMode);
        }

        internal uint ReadHasCustomAttribute(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers,
                TableType.MethodDef,
                TableType.Field,
                TableType.TypeRef,
                TableType.TypeDef,
                TableType.Param,
                TableType.InterfaceImpl,
                TableType.MemberRef,
                TableType.Module,
                TableType.DeclSecurity,
                TableType.Property,
                TableType.Event,
                TableType.StandAloneSig,
                TableType.ModuleRef,
                TableType.TypeSpec,
                TableType.Assembly,
                TableType.AssemblyRef,
                TableType.File,
                TableType.ExportedType,
                TableType.ManifestResource
            );
            return ReadByMode(readingMode);
        }

        internal uint ReadCustomAttributeType(TableRowsInfo rowsNumbers) {
            // TableType.None adds no rows but still counts toward the list length, so these five
            // entries reserve three tag bits.
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.TypeRef, TableType.TypeDef, TableType.MethodDef, TableType.MemberRef, TableType.None);
            return ReadByMode(readingMode);
        }

        /// <summary>
        /// SkipDeclSecurity and HasDeclSecurity use the same three-table width; the first advances
        /// past the index, and the second returns it.
        /// </summary>
        internal void SkipDeclSecurity(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers,
                TableType.TypeDef,
                TableType.MethodDef,
                TableType.Assembly);
            SkipByMode(readingMode);
        }

        internal uint HasDeclSecurity(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers,
                TableType.TypeDef,
                TableType.MethodDef,
                TableType.Assembly);
            return ReadByMode(readingMode);
        }

        internal uint GetHasFieldMarshalSize(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Field, TableType.Param);
            return GetByModeSize(readingMode);
        }

        internal uint ReadHasFieldMarshal(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.Field, TableType.Param);
            return ReadByMode(readingMode);
        }

        //TypeOrMethodDef
        internal uint ReadTypeOrMethodDef(TableRowsInfo rowsNumbers) {
            ReadMode readingMode = GetReadCodeTokenMode(rowsNumbers, TableType.TypeDef, TableType.MethodDef);
            return ReadByMode(readingMode);
        }

        /// <summary>
        /// Number of tag bits reserved for a coded index, looked up by how many tables it can
        /// reference. Example: two tables give 1 bit, three give 2, five give 3 and nineteen give
        /// 5.
        /// </summary>
        private static int[] CodedTokenBits = new int[]
        {
            0, 1, 1, 2, 2, 3, 3, 3, 3, 4, 4, 4, 4, 4, 4, 4, 4, 5, 5, 5,
            5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5, 5
        };

        /// <summary>
        /// A table count at or beyond the array length gets 0 bits.
        /// </summary>
        private int GetBitOffset(int tablesNumber) {
            if(CodedTokenBits.Length <= tablesNumber)
                return 0;
            return CodedTokenBits[tablesNumber];
        }

        /// <summary>
        /// A plain table index is two bytes unless the target table has more than 65535 rows.
        /// Example: 70000 rows gives 4.
        /// </summary>
        internal uint GetTableIndexSize(TableType type, TableRowsInfo rowsNumbers) {
            ReadMode mode = ReadMode.UInt16;
            TableInfo info = rowsNumbers[type];
            uint rowsNumber = info.RowsCount;
            if(rowsNumber > CONST_TwoBytes) {
                mode = ReadMode.UInt32;
            }
            return GetByModeSize(mode);
        }

        /// <summary>
        /// Uses the same rule as GetTableIndexSize, so computed row widths match actual reads.
        /// </summary>
        internal uint ReadTableIndex(TableType type, TableRowsInfo rowsNumbers) {
            ReadMode mode = ReadMode.UInt16;
            TableInfo info = rowsNumbers[type];
            uint rowsNumber = info.RowsCount;
            if(rowsNumber > CONST_TwoBytes) {
                mode = ReadMode.UInt32;
            }
            return ReadByMode(mode);
        }

        /// <summary>
        /// Picks the width of a coded index: the largest row count among the listed tables is
        /// shifted left by the tag bits and must stay at or below 65535 to fit in two bytes. Null
        /// arguments default to two bytes. Example: MethodDef with 40000 rows and MemberRef with
        /// 10000 need 1 tag bit, and 40000 shifted left by 1 is 80000, so four bytes are used.
        /// </summary>
        private ReadMode GetReadCodeTokenMode(TableRowsInfo rowsNumbers, params TableType[] types) {
            if(rowsNumbers == null || types == null) {
                return ReadMode.UInt16;
            }
            uint maxValue = 0;
            int offset = GetBitOffset(types.Length);
            foreach(TableType type in types) {
                switch(type) {
                    case TableType.None:
                        break;
                    default:
                        TableInfo info = rowsNumbers[type];
                        uint rowsCount = info.RowsCount;
                        if(rowsCount > maxValue) {
                            maxValue = rowsCount;
                        }
                        break;
                }
            }
            uint testValue = maxValue << offset;
            bool fitsIn16Bits = testValue <= CONST_TwoBytes;
            return fitsIn16Bits ? ReadMode.UInt16 : ReadMode.UInt32;
        }

        /// <summary>
        /// Width in bytes for a mode; any mode other than the three handled gives 0.
        /// </summary>
        private uint GetByModeSize(ReadMode mode) {
            switch(mode) {
                case ReadMode.UInt16:
                    return 2u;
                case ReadMode.UInt32:
                case ReadMode.Int32:
                    return 4u;
            }
            return 0u;
        }

        /// <summary>
        /// Any mode other than the three handled skips nothing.
        /// </summary>
        private void SkipByMode(ReadMode mode) {
            switch(mode) {
                case ReadMode.UInt16:
                    Skip(2);
                    break;
                case ReadMode.UInt32:
                case ReadMode.Int32:
                    Skip(4);
                    break;
            }
        }

        /// <summary>
        /// Int32 is read signed and cast back to uint, and any other mode falls back to a four-byte
        /// unsigned read. A new mode must therefore be added to all three switches so width, skip
        /// and read agree.
        /// </summary>
        private uint ReadByMode(ReadMode mode) {
            switch(mode) {
                case ReadMode.UInt16: {
                        ushort value = ReadUInt16();
                        return value;
                    }
                case ReadMode.UInt32: {
                        uint value = ReadUInt32();
                        return value;
                    }
                case ReadMode.Int32: {
                        int value = ReadInt32();
                        return (uint)value;
                    }
            }
            return ReadUInt32();
        }
    }
}
