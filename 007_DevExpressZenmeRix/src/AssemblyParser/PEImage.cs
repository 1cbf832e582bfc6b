namespace DevExpress.ZenmeRix.AssemblyParser {
    using System;
    using System.Collections.ObjectModel;
    using System.Diagnostics.CodeAnalysis;

    // 25.3 COFF File Header (Object and Image)
    [SuppressMessage("Microsoft.Naming", "CA1708:IdentifiersShouldDifferByMoreThanCase")]
    internal class PEImage {
        ByteReader m_Reader;
        FileHeader m_FileHeader;
        OptionalHeader m_OptionalHeader;
        ReadOnlyCollection<SectionHeader> m_Sections;

        /// <summary>
        /// Reading order matters: file header, optional header, then sections, all from one shared
        /// reader position.
        /// </summary>
        internal PEImage(ByteReader reader) {
            if(reader == null)
                throw new ArgumentNullException("reader");

            // Check the msdos signature
            ushort msdosSignature = reader.ReadUInt16();
            if(msdosSignature != 0x5A4D)
                throw new ArgumentException("Not a valid assembly. Could not find MS-DOS signature.", "stream");

            // Move to 0x3C
            reader.Position = 0x3C;
            // The DOS header field at 0x3C gives the file offset of the PE signature.
            int peHeaderOffset = reader.ReadInt32();
            reader.Position = peHeaderOffset;
            uint peSignature = reader.ReadUInt32();
            if(peSignature != 0x00004550)
                throw new ArgumentException("Not a valid assembly. Could not find PE signature.", "stream");

            m_Reader = reader;

            m_FileHeader = new FileHeader(this);
            m_OptionalHeader = new OptionalHeader(this);
            SectionHeader[] sections = new SectionHeader[m_FileHeader.NumberOfSections];
            for(int i = 0; i < sections.Length; i++)
                sections[i] = new SectionHeader(this);
            m_Sections = new ReadOnlyCollection<SectionHeader>(sections);
        }
        /// <summary>
        /// Maps a virtual address to a file offset using the first section that contains it. The
        /// upper bound is exclusive, so one past the end does not match.
        /// </summary>
        internal int ResolveRVA(int virtualAddress) {
            foreach(SectionHeader section in m_Sections) {
                // We need to include by virtual size as well, as, for example, .text section
                // may have the size 0x3fb4 (e.g. m_VirtualSize is 0x3fb4) but only 0x7c0 (so, 
                // m_SizeOfRawData in not only defined on a page boundary)
                if(section.VirtualAddress <= virtualAddress && virtualAddress < section.VirtualAddress + section.VirtualSize)
                    return section.PointerToRawData + (virtualAddress - section.VirtualAddress);
            }
            // An address outside every section is returned unchanged, as if it were already a file
            // offset.
            return virtualAddress;
        }

        internal bool Is32Bit { get { return m_FileHeader.Machine == Machine.i386; } }
        internal bool Is64Bit { get { return m_FileHeader.Machine == Machine.AMD64; } }
        internal ByteReader Reader { get { return m_Reader; } }
        internal FileHeader FileHeader { get { return m_FileHeader; } }
        internal OptionalHeader OptionalHeader { get { return m_OptionalHeader; } }
        internal ReadOnlyCollection<SectionHeader> Sections { get { return m_Sections; } }
    }
}
