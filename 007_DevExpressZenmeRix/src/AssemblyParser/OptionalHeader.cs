/*
 * Reads the PE optional header field by field through the Header base, then exactly 16 data
 * directory entries. The width of several fields depends on whether the image targets i386: 32-bit
 * images carry a BaseOfData field and four-byte image base and stack/heap sizes, others are read
 * with eight-byte values and no BaseOfData. Only DataDirectories is exposed; MetaData uses entry
 * 14 to find the CLI header.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Collections.ObjectModel;
    using System.Diagnostics.CodeAnalysis;

    // 25.2 PE Headers
    [SuppressMessage("Microsoft.Naming", "CA1708:IdentifiersShouldDifferByMoreThanCase")]
    internal sealed class OptionalHeader : Header {
        ushort    m_Magic;
        byte      m_MajorLinkerVersion;
        byte      m_MinorLinkerVersion;
        uint      m_SizeOfCode;
        uint      m_SizeOfInitializedData;
        uint      m_SizeOfUninitializedData;
        uint      m_AddressOfEntryPoint;
        uint      m_BaseOfCode;
        uint      m_BaseOfData;
        ulong     m_ImageBase;
        uint      m_SectionAlignment;
        uint      m_FileAlignment;
        ushort    m_MajorOperatingSystemVersion;
        ushort    m_MinorOperatingSystemVersion;
        ushort    m_MajorImageVersion;
        ushort    m_MinorImageVersion;
        ushort    m_MajorSubsystemVersion;
        ushort    m_MinorSubsystemVersion;
        uint      m_Win32VersionValue;
        uint      m_SizeOfImage;
        uint      m_SizeOfHeaders;
        uint      m_CheckSum;
        ushort    m_Subsystem;
        ushort    m_DllCharacteristics;
        ulong     m_SizeOfStackReserve;
        ulong     m_SizeOfStackCommit;
        ulong     m_SizeOfHeapReserve;
        ulong     m_SizeOfHeapCommit;
        uint      m_LoaderFlags;
        uint      m_NumberOfRvaAndSizes;
        ReadOnlyCollection<DataDirectory> m_DataDirectories;

        internal OptionalHeader(PEImage peImage) : base(peImage) {
            m_Magic = ReadUInt16();
            m_MajorLinkerVersion = ReadByte();
            m_MinorLinkerVersion = ReadByte();
            m_SizeOfCode = ReadUInt32();
            m_SizeOfInitializedData = ReadUInt32();
            m_SizeOfUninitializedData = ReadUInt32();
            m_AddressOfEntryPoint = ReadUInt32();
            m_BaseOfCode = ReadUInt32();

            // The layout choice comes from the file header's machine type, not from m_Magic, so it
            // needs FileHeader to have been parsed first.
            bool is32Bit = PEImage.Is32Bit;

            if(is32Bit)
                m_BaseOfData = ReadUInt32();
            else
                m_BaseOfData = 0;

            // Both branches consume 8 bytes from BaseOfData through ImageBase (4 + 4 or 0 + 8), so
            // the fields up to SizeOfImage sit at the same offsets either way.
            if(is32Bit)
                m_ImageBase = (ulong)ReadUInt32();
            else
                m_ImageBase = ReadUInt64();

            m_SectionAlignment = ReadUInt32();
            m_FileAlignment = ReadUInt32();
            m_MajorOperatingSystemVersion = ReadUInt16();
            m_MinorOperatingSystemVersion = ReadUInt16();
            m_MajorImageVersion = ReadUInt16();
            m_MinorImageVersion = ReadUInt16();
            m_MajorSubsystemVersion = ReadUInt16();
            m_MinorSubsystemVersion = ReadUInt16();
            m_Win32VersionValue = ReadUInt32();
            m_SizeOfImage = ReadUInt32();
            m_SizeOfHeaders = ReadUInt32();
            m_CheckSum = ReadUInt32();
            m_Subsystem = ReadUInt16();
            m_DllCharacteristics = ReadUInt16();

            // These four fields are where the layouts differ in size: 16 bytes for 32-bit, 32
            // otherwise, so the fixed part is 96 or 112 bytes before the directories.
            if(is32Bit) {
                m_SizeOfStackReserve = (ulong)ReadUInt32();
                m_SizeOfStackCommit = (ulong)ReadUInt32();
                m_SizeOfHeapReserve = (ulong)ReadUInt32();
                m_SizeOfHeapCommit = (ulong)ReadUInt32();
            }
            else {
                m_SizeOfStackReserve = ReadUInt64();
                m_SizeOfStackCommit = ReadUInt64();
                m_SizeOfHeapReserve = ReadUInt64();
                m_SizeOfHeapCommit = ReadUInt64();
            }

            m_LoaderFlags = ReadUInt32();
            m_NumberOfRvaAndSizes = ReadUInt32();

            // Always 16 entries whatever m_NumberOfRvaAndSizes says; PEImage reads section headers
            // right after, so the bytes consumed here decide where they start.
            DataDirectory[] dataDirectories = new DataDirectory[16];
            for(int i = 0; i < 16; i++)
                dataDirectories[i] = new DataDirectory(peImage);

            m_DataDirectories = new ReadOnlyCollection<DataDirectory>(dataDirectories);
        }

        [SuppressMessage("Microsoft.Performance", "CA1819:PropertiesShouldNotReturnArrays")]
        internal ReadOnlyCollection<DataDirectory> DataDirectories { get { return m_DataDirectories; } }
    }
}
