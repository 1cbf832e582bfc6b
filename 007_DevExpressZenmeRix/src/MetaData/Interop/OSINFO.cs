/*
 * Sequential-layout structure of three unsigned integers for an OS platform id and version; Size
 * caches Marshal.SizeOf and is the stride ASSEMBLYMETADATA uses for its OS buffer.
 */
using System.Runtime.InteropServices;
namespace DevExpress.ZenmeRix.MetaData.Interop {
	[StructLayout(LayoutKind.Sequential)]
	internal struct OSINFO {
		public uint dwOSPlatformId;
		public uint dwOSMajorVersion;
		public uint dwOSMinorVersion;
		static int m_Size = 0;
        
        
        public static int Size {
            get {
                if(m_Size == 0)
                {
                    m_Size = System.Runtime.InteropServices.Marshal.SizeOf(typeof(OSINFO));
                }
                return m_Size;
            }
        }
	}
}
