/*
 * Reads fixed-layout PE and CLI structures and wraps the metadata heaps. Header subclasses take
 * values from the PEImage's shared reader at its current cursor in field order, so constructing
 * one consumes its bytes and leaves the cursor after them. CLIHeader seeks first, while
 * DataDirectory and FileHeader read wherever the cursor already is. Each heap class holds a window
 * over one named metadata stream and reads by offset, and small containers hold accessor and
 * semantics row ids for properties, events and method semantics.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace DevExpress.ZenmeRix.AssemblyParser {
    /// <summary>
    /// Every read helper goes through PEImage.Reader, so subclasses read at that one cursor and
    /// advance it.
    /// </summary>
    abstract class Header {
        private PEImage m_PEImage;
        internal Header(PEImage peImage) {
            if(peImage == null) {
                throw new ArgumentNullException("peImage");
            }
            m_PEImage = peImage;
        }
        protected byte[] ReadBytes(int count) {
            return m_PEImage.Reader.Read(count);
        }
        protected byte ReadByte() {
            return m_PEImage.Reader.ReadByte();
        }
        protected Int16 ReadInt16() {
            return m_PEImage.Reader.ReadInt16();
        }
        protected UInt16 ReadUInt16() {
            return m_PEImage.Reader.ReadUInt16();
        }
        protected Int32 ReadInt32() {
            return m_PEImage.Reader.ReadInt32();
        }
        protected UInt32 ReadUInt32() {
            return m_PEImage.Reader.ReadUInt32();
        }
        protected Int64 ReadInt64() {
            return m_PEImage.Reader.ReadInt64();
        }
        protected UInt64 ReadUInt64() {
            return m_PEImage.Reader.ReadUInt64();
        }
        protected PEImage PEImage {
            get { return m_PEImage; }
        }
    }

    class CLIHeader : Header {
        private uint m_Cb;
        private Int16 m_MajorRuntimeVersion;
        private Int16 m_MinorRuntimeVersion;
        private DataDirectory m_MetaData;
        private ulong m_Flags;
        private uint m_EntryPoint;
        private DataDirectory m_Resources;
        private DataDirectory m_StrongNameSignature;
        private DataDirectory m_CodeManagerTable;
        private DataDirectory m_VTableFixups;
        private DataDirectory m_ExportAddressTableJumps;
        private DataDirectory m_ManagedNativeHeader;

        /// <summary>
        /// Seeks to the file offset of data directory 14 and reads 72 bytes: a four-byte size, two
        /// two-byte versions, the 8-byte metadata directory, four-byte flags and entry point, and
        /// six more 8-byte directories. Each DataDirectory constructor consumes 8 bytes, so
        /// reordering these statements changes which bytes each field receives.
        /// </summary>
        internal CLIHeader(PEImage peImage)
            : base(peImage) {
            peImage.Reader.Position = peImage.ResolveRVA(peImage.OptionalHeader.DataDirectories[14].VirtualAddress);
            m_Cb = ReadUInt32();
            m_MajorRuntimeVersion = ReadInt16();
            m_MinorRuntimeVersion = ReadInt16();
            m_MetaData = new DataDirectory(peImage);    //NOTE: Most important metadata header for our needs
            m_Flags = ReadUInt32();
            m_EntryPoint = ReadUInt32();
            m_Resources = new DataDirectory(peImage);
            m_StrongNameSignature = new DataDirectory(peImage);
            m_CodeManagerTable = new DataDirectory(peImage);
            m_VTableFixups = new DataDirectory(peImage);
            m_ExportAddressTableJumps = new DataDirectory(peImage);
            m_ManagedNativeHeader = new DataDirectory(peImage);
        }

        internal Int16 MajorRuntimeVersion {
            get { return m_MajorRuntimeVersion; }
        }
        internal Int16 MinorRuntimeVersion {
            get { return m_MinorRuntimeVersion; }
        }
        internal DataDirectory MetaData {
            get { return m_MetaData; }
        }
    }

    class MappingContainer {
        public uint Start;
        public uint End;
        public MappingContainer(uint start, uint end) {
            Start = start;
            End = end;
        }
    }
    /// <summary>
    /// Keeps two parallel lists filled by separate methods, so entries pair up by index only when
    /// AddSemantics and AddEventsOrProperties are called in matching order.
    /// </summary>
    class MethodSemanticsContainer {
        List<uint> _EventsOrProperties = new List<uint>();
        List<uint> _Semantics = new List<uint>();

        internal void AddEventsOrProperties(uint eventOrProperty)
        {
            _EventsOrProperties.Add(eventOrProperty);
        }

        internal void AddSemantics(uint association)
        {
            _Semantics.Add(association);
        }

        /// <summary>
        /// Hands out the internal lists themselves, so changes made through the out parameters
        /// affect this container.
        /// </summary>
        internal void GetMethodSemanticsValues(out List<uint> semanticsFlag, out List<uint> eventsOrProperties) {
            semanticsFlag = _Semantics;
            eventsOrProperties = _EventsOrProperties;
        }
    }
    class PropertyContainer {
        private uint _Setter;
        private uint _Getter;

        /// <summary>
        /// Converts the stored row ids into MethodDef tokens with TokenFromRid; a row id of 0 is
        /// what GetAccessorsIfVisible treats as absent.
        /// </summary>
        internal void GetAccessors(out uint setter, out uint getter)
        {
            setter = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(Setter, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            getter = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(Getter, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
        }

        /// <summary>
        /// Clears each accessor the scope reports as invisible by writing 0 back into its field, so
        /// the change also affects later GetAccessors calls. Returns false only when both accessors
        /// end up 0. Example: a visible getter and an invisible setter return true, with the setter
        /// cleared.
        /// </summary>
        internal bool GetAccessorsIfVisible(out uint setter, out uint getter, DevExpress.ZenmeRix.MetaData.Internal.MetaDataScope scope)
        {
            if (scope.IsInvisibleMember(_Setter))
                _Setter = 0u;
            if (scope.IsInvisibleMember(_Getter))
                _Getter = 0u;
            setter = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(_Setter, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            getter = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(_Getter, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            if (_Setter == 0u && _Getter == 0u)
                return false;
            return true;
        }

        internal uint Setter {
            get { return _Setter; }
            set { _Setter = value; }
        }

        internal uint Getter {
            get { return _Getter; }
            set { _Getter = value; }
        }
    }
    class EventContainer {
        private uint _AddMethod;
        private uint _RemoveMethod;
        private uint _RaiseMethod;

        internal void GetAccessors(out uint addMethod, out uint removeMethod, out uint raiseMethod)
        {
            addMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(AddMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            removeMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(RemoveMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            raiseMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(RaiseMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
        }

        /// <summary>
        /// Works like the property version but for three accessors: invisible ones are cleared in
        /// place, and false is returned only when add, remove and raise are all 0.
        /// </summary>
        internal bool GetAccessorsIfVisible(out uint addMethod, out uint removeMethod, out uint raiseMethod, DevExpress.ZenmeRix.MetaData.Internal.MetaDataScope scope)
        {
            if (scope.IsInvisibleMember(_AddMethod))
                _AddMethod = 0u;
            if (scope.IsInvisibleMember(_RemoveMethod))
                _RemoveMethod = 0u;
            if (scope.IsInvisibleMember(_RaiseMethod))
                _RaiseMethod = 0u;
            addMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(_AddMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            removeMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(_RemoveMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            raiseMethod = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid(_RaiseMethod, (uint)DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType.MethodDef);
            if (_AddMethod == 0u && _RemoveMethod == 0u && _RaiseMethod == 0u)
                return false;
            return true;
        }

        internal uint AddMethod {
            get { return _AddMethod; }
            set { _AddMethod = value; }
        }

        internal uint RemoveMethod {
            get { return _RemoveMethod; }
            set { _RemoveMethod = value; }
        }

        internal uint RaiseMethod {
            get { return _RaiseMethod; }
            set { _RaiseMethod = value; }
        }
    }

    /// <summary>
    /// Reads a 4-byte address and then a 4-byte size at the shared cursor, 8 bytes in all.
    /// </summary>
    internal sealed class DataDirectory : Header {
        private Int32 m_VirtualAddress;
        private Int32 m_Size;

        internal DataDirectory(PEImage peImage)
            : base(peImage) {
            m_VirtualAddress = ReadInt32();
            m_Size = ReadInt32();
        }

        internal Int32 VirtualAddress {
            get { return m_VirtualAddress; }
        }
        internal Int32 Size {
            get { return m_Size; }
        }
    }

    internal sealed class FileHeader : Header {
        private Machine m_Machine;
        private UInt16 m_NumberOfSections;
        private UInt32 m_TimeDateStamp;
        private UInt32 m_PointerToSymbolTable;
        private UInt32 m_NumberOfSymbols;
        private UInt16 m_SizeOfOptionalHeader;
        private UInt16 m_Characteristics;

        /// <summary>
        /// Reads 20 bytes from the cursor in field order: two-byte machine and section count, three
        /// four-byte values, then two-byte optional-header size and characteristics.
        /// </summary>
        internal FileHeader(PEImage peImage)
            : base(peImage) {
            m_Machine = (Machine)ReadUInt16();
            m_NumberOfSections = ReadUInt16();
            m_TimeDateStamp = ReadUInt32();
            m_PointerToSymbolTable = ReadUInt32();
            m_NumberOfSymbols = ReadUInt32();
            m_SizeOfOptionalHeader = ReadUInt16();
            m_Characteristics = ReadUInt16();
        }

        internal Machine Machine {
            get { return m_Machine; }
        }

        internal Int32 NumberOfSections {
            get { return m_NumberOfSections; }
        }
    }

    /// <summary>
    /// Each heap class gets a reader windowed to one named stream, and offsets passed in are
    /// relative to that stream's start. After CleanUp drops the reader, the getters return null or
    /// Guid.Empty instead of throwing.
    /// </summary>
    class BlobHeap {
        private ByteReader m_Reader;

        /// <summary>
        /// If MetaData supplies no reader for the stream, m_Reader is null and GetBlob returns
        /// null, the same as after CleanUp.
        /// </summary>
        internal BlobHeap(MetaData metaData) {
            if(metaData == null) {
                throw new ArgumentNullException("metaData");
            }
            m_Reader = metaData.GetByteReaderForStream("#Blob");
        }

        public void CleanUp() {
            m_Reader = null;
        }

        internal byte[] GetBlob(int offset) {
            if(m_Reader == null)
                return null;
            return m_Reader.ReadBlob(offset);
        }
    }
    class GuidHeap {
        private ByteReader m_Reader;

        internal GuidHeap(MetaData metaData) {
            if(metaData == null) {
                throw new ArgumentNullException("metaData");
            }
            m_Reader = metaData.GetByteReaderForStream("#GUID");
        }

        public void CleanUp() {
            m_Reader = null;
        }

        /// <summary>
        /// Reads 16 bytes at the given offset without moving the heap reader's cursor.
        /// </summary>
        public Guid GetGuid(int offset) {
            if(m_Reader == null)
                return Guid.Empty;
            return m_Reader.ReadGuid(offset);
        }
    }
    class StringsHeap {
        private ByteReader m_Reader;

        internal StringsHeap(MetaData metaData) {
            if(metaData == null) {
                throw new ArgumentNullException("metaData");
            }
            m_Reader = metaData.GetByteReaderForStream("#Strings");
        }

        public void CleanUp() {
            m_Reader = null;
        }

        /// <summary>
        /// Returns null when no terminator precedes the end of the stream.
        /// </summary>
        internal string GetString(int offset) {
            if(m_Reader == null)
                return null;
            return m_Reader.ReadString(offset);
        }
    }
    class USHeap {
        private ByteReader m_Reader;

        internal USHeap(MetaData metaData) {
            if(metaData == null) {
                throw new ArgumentNullException("metaData");
            }
            m_Reader = metaData.GetByteReaderForStream("#US");
        }

        public void CleanUp() {
            m_Reader = null;
        }

        /// <summary>
        /// Decodes the blob as UTF-16 little-endian through Encoding.Unicode, leaving out its final
        /// byte. ReadBlob returns one byte for a zero-length entry, so that entry decodes to an
        /// empty string.
        /// </summary>
        internal string GetUserString(int offset) {
            if(m_Reader == null)
                return null;
            byte[] strBytes = m_Reader.ReadBlob(offset);
            if(strBytes == null)
                return null;
            return Encoding.Unicode.GetString(strBytes, 0, strBytes.Length - 1);
        }
    }
}
