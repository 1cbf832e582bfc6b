/*
 * Reads one 40-byte COFF section header: an 8-byte name followed by sizes, pointers and counts.
 * PEImage.ResolveRVA uses VirtualAddress, VirtualSize and PointerToRawData to map addresses, so a
 * section with VirtualAddress 0x2000 and PointerToRawData 0x400 maps address 0x2010 to file offset
 * 0x410.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
using System;
    using System.Diagnostics.CodeAnalysis;

    // 25.3 COFF File Header (Object and Image)
    internal class SectionHeader : Header {
        string    m_Name;
        int       m_VirtualSize;
        int       m_VirtualAddress;
        int       m_SizeOfRawData;
        int       m_PointerToRawData;
        uint      m_PointerToRelocations;
        uint      m_PointerToLinenumbers;
        ushort    m_NumberOfRelocations;
        ushort    m_NumberOfLinenumbers;
        uint      m_Characteristics;

        internal SectionHeader(PEImage peImage) : base(peImage) {
            // The name field is always 8 bytes on disk, so it is read as a fixed block before
            // conversion, keeping the following fields aligned.
            byte[] bytes = ReadBytes(8);
            m_Name = Bytes.ToString(bytes);
            m_VirtualSize = ReadInt32();
            m_VirtualAddress = ReadInt32();
            m_SizeOfRawData = ReadInt32();
            m_PointerToRawData = ReadInt32();
            m_PointerToRelocations = ReadUInt32();
            m_PointerToLinenumbers = ReadUInt32();
            m_NumberOfRelocations = ReadUInt16();
            m_NumberOfLinenumbers = ReadUInt16();
            m_Characteristics = ReadUInt32();
        }

        internal int VirtualSize { get { return m_VirtualSize; } }
        internal int VirtualAddress { get { return m_VirtualAddress; } }
        internal int SizeOfRawData { get { return m_SizeOfRawData; } }
        internal int PointerToRawData { get { return m_PointerToRawData; } }
    }
}
