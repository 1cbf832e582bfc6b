/*
 * Locates and parses the CLI metadata of a PE image. FromImageStream and FromBytes build a
 * PEImage, follow the CLI header to the metadata block and copy it into m_Data, so every stream
 * offset is relative to that block. The constructor checks the signature, reads the version string
 * and stream headers, then builds the four heaps and the table stream on top of itself. Heap row
 * accessors turn raw indexes into values; CleanUp drops everything except the PEImage.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
using System.ComponentModel;

    // http://www.ecma.ch/ecma1/STAND/ECMA-335.HTM describes the ECMA CLI format.
    // CLI Partition II, sections 24 describe the metadata format (24.1 - overview)
    internal class MetaData {
        byte[] m_Data;
        string m_Version;
        ReadOnlyCollection<StreamHeader> m_StreamHeaders;
        TableStream m_TableStream;
        StringsHeap m_StringHeap;
        BlobHeap m_BlobHeap;
        GuidHeap m_GuidHeap;
        USHeap m_USHeap;
        PEImage _PEImage;
        public MetaData(byte[] data, PEImage peImage) {
            if(data == null)
                throw new ArgumentNullException("data");
            if(peImage == null)
                throw new ArgumentNullException("peImage");

            m_Data = data;
            _PEImage = peImage;
            ByteReader reader = new ByteReader(data, peImage);

            // The signature sits at offset 0 of the metadata block; any other value rejects the
            // input before further reads.
            uint signature = reader.ReadUInt32();
            if(signature != 0x424A5342)
                throw new ArgumentException("Invalid metadata signature.", "reader");

            // Offset 12 holds the length of the version string, which starts at offset 16.
            reader.Position = 12;
            int length = reader.ReadInt32();
            // A length that is negative or reaches past the block after the 16-byte fixed part is
            // rejected before any buffer is read.
            if(length < 0 || length > data.Length - 16)
                throw new ArgumentException("Invalid metadata version length.", "data");
            byte[] bytes = reader.Read(length);
            m_Version = Bytes.ToString(bytes);

            // Skips the version bytes and a two-byte field to reach the stream count; with a
            // 12-byte version the count is at 16 + 12 + 2 = 30 and headers start at 32.
            reader.Position = 16 + length + 2;
            short numStreams = reader.ReadInt16();
            if(numStreams < 0)
                throw new ArgumentException("Invalid metadata stream count.", "data");
            StreamHeader[] headers = new StreamHeader[numStreams];
            // Each header reads from where the previous one stopped on the shared reader, so they
            // must be built in order.
            for(int i = 0; i < numStreams; i++)
                headers[i] = new StreamHeader(this, reader);

            m_StreamHeaders = new ReadOnlyCollection<StreamHeader>(headers);

            // Heaps and the table stream receive this object only after m_StreamHeaders is set, so
            // any stream lookup they make through it already sees the headers.
            m_StringHeap = new StringsHeap(this);
            m_BlobHeap = new BlobHeap(this);
            m_GuidHeap = new GuidHeap(this);
            m_USHeap = new USHeap(this);

            m_TableStream = new TableStream(this);
        }

        /// <summary>
        /// Linear, case-sensitive search; the first header with the name wins and null means no
        /// such stream.
        /// </summary>
        StreamHeader StreamHeaderByName(string name) {
            if(name == null)
                throw new ArgumentNullException("name");

            foreach(StreamHeader header in m_StreamHeaders) {
                if(header.Name == name)
                    return header;
            }
            return null;
        }
        public ByteReader GetByteReaderForStream(string name) {
            if(name == null)
                throw new ArgumentNullException("name");

            StreamHeader streamHeader = StreamHeaderByName(name);
            if(streamHeader == null)
                return null;

            // Offsets in stream headers are relative to the metadata block, which is why the
            // reader is created over m_Data rather than the whole image.
            return new ByteReader(m_Data, streamHeader.Offset, streamHeader.Size, _PEImage);
        }

        public ReadOnlyCollection<StreamHeader> StreamHeaders { get { return m_StreamHeaders; } }
        internal TableStream TableStream { get { return m_TableStream; } }
        public string Version { get { return m_Version; } }

        public static MetaData FromImageStream(Stream stream) {
            ByteReader reader = ByteReader.FromStream(stream);
            PEImage peImage = new PEImage(reader);
            return GetMetaData(peImage);
        }
        public static MetaData FromBytes(byte[] data) {
            ByteReader reader = new ByteReader(data);
            PEImage peImage = new PEImage(reader);
            return GetMetaData(peImage);
        }
        /// <summary>
        /// Returns null for a null image; otherwise throws when the CLI header directory (entry 14)
        /// or the metadata directory is empty.
        /// </summary>
        static MetaData GetMetaData(PEImage peImage) {
            if(peImage == null)
                return null;

            if(peImage.OptionalHeader.DataDirectories[14].VirtualAddress == 0)
                throw new ArgumentException("Image does not contain a CLI header.", "peImage");

            CLIHeader cliHeader = new CLIHeader(peImage);
            if(cliHeader.MetaData.VirtualAddress == 0)
                throw new ArgumentException("Image does not contain any metadata.", "peImage");

            // The metadata directory holds a virtual address, so it is mapped to a file offset
            // before the block is copied.
            peImage.Reader.Position = peImage.ResolveRVA(cliHeader.MetaData.VirtualAddress);

            return new MetaData(peImage.Reader.Read(cliHeader.MetaData.Size), peImage);
        }

        public PEImage PEImage {
            get {
                return _PEImage;
            }
        }
        public string GetStringsHeapRow(uint offset) {
            if(m_StringHeap == null)
                return null;
            return m_StringHeap.GetString((int)offset);
        }
        public string GetUSHeapRow(uint offset) {
            if(m_USHeap == null)
                return null;
            return m_USHeap.GetUserString((int)offset);
        }
        public byte[] GetBlobHeapRow(uint offset) {
            if(m_BlobHeap == null)
                return null;
            return m_BlobHeap.GetBlob((int)offset);
        }
        public Guid GetGuidHeapRow(uint offset) {
            if(m_GuidHeap == null)
                return Guid.Empty;

            // Guid heap indexes are treated as one-based, so offset 1 reads the first entry;
            // offset 0 wraps to uint.MaxValue, which the int cast turns into -1.
            offset--;
            return m_GuidHeap.GetGuid((int)offset);
        }
        public uint[] Rows {
            get {
                if(m_TableStream == null)
                    return null;

                uint[] rows = m_TableStream.Rows;
                return rows;
            }
        }
        /// <summary>
        /// Call at most once: a second call dereferences the already cleared m_TableStream.
        /// Afterwards the heap accessors return null or Guid.Empty, while PEImage stays available.
        /// </summary>
        public void CleanUp() {
            m_Data = null;
            m_Version = null;
            m_StreamHeaders = null;
            m_TableStream.CleanUp();
            m_TableStream = null;
            m_StringHeap.CleanUp();
            m_StringHeap = null;
            m_BlobHeap.CleanUp();
            m_BlobHeap = null;
            m_GuidHeap.CleanUp();
            m_GuidHeap = null;
            m_USHeap.CleanUp();
            m_USHeap = null;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public List<ISchemeList> AllSchemes {
            get {
                if(m_TableStream == null)
                    return null;
                return m_TableStream.AllSchemes;
            }
        }
    }
}
