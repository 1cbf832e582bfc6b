/*
 * Builds a parsed assembly from a PE image: it requires a nonzero CLI header address in data
 * directory 14 and a nonzero metadata address in that header, throwing ArgumentException
 * otherwise, then copies the metadata bytes at the resolved offset into a new MetaData.
 */
using System;

namespace DevExpress.ZenmeRix.AssemblyParser {
    internal class AssemblyFile {
        private MetaData m_MetaData;
        internal AssemblyFile(PEImage peImage)
        {
            if(peImage == null) {
                throw new ArgumentNullException("peImage");
            }
            if(peImage.OptionalHeader.DataDirectories[14].VirtualAddress == 0) {
                throw new ArgumentException("Image does not contain a CLI header.", "peImage");
            }
            CLIHeader header = new CLIHeader(peImage);
            if(header.MetaData.VirtualAddress == 0) {
                throw new ArgumentException("Image does not contain any metadata.", "peImage");
            }
            peImage.Reader.Position = peImage.ResolveRVA(header.MetaData.VirtualAddress);
            m_MetaData = new MetaData(peImage.Reader.Read(header.MetaData.Size), peImage);
        }
    }
}
