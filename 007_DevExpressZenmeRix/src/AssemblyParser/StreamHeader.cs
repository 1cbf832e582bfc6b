/*
 * Reads one metadata stream header: offset and size relative to the metadata block, then the
 * stream name.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
using System;
    using System.Diagnostics.CodeAnalysis;

    [SuppressMessage("Microsoft.Naming", "CA1724:TypeNamesShouldNotMatchNamespaces")]
    internal class StreamHeader {
        MetaData m_MetaData;
        int      m_Offset;
        int      m_Size;
        string   m_Name;

        internal StreamHeader(MetaData metaData, ByteReader reader) {
            if(metaData == null)
                throw new ArgumentNullException("metaData");

            if(reader == null)
                throw new ArgumentNullException("reader");

            m_MetaData = metaData;
            m_Offset = reader.ReadInt32();
            m_Size = reader.ReadInt32();
            // MetaData builds all headers back to back on one reader, so ReadHeaderName has to
            // leave the position at the start of the next header.
            m_Name = reader.ReadHeaderName();
        }

        internal int Offset { get { return m_Offset; } }
        internal int Size { get { return m_Size; } }
        internal string Name { get { return m_Name; } }
    }
}
