/*
 * Sequential-layout structure carrying an assembly's version, locale, processor list and OS list
 * across the metadata interop boundary. The caller sets ulProcessor and ulOS, then calls AllocMem
 * to get COM task-memory buffers sized for those counts. Native code fills the buffers,
 * ReadProcessors and ReadOS copy them into managed arrays, and FreeMem releases both buffers once
 * they are read.
 */
using System;
using System.Runtime.InteropServices;
namespace DevExpress.ZenmeRix.MetaData.Interop {
	[StructLayout(LayoutKind.Sequential)]
	internal struct ASSEMBLYMETADATA {
		public ushort usMajorVersion;
		public ushort usMinorVersion;
		public ushort usBuildNumber;
		public ushort usRevisionNumber;
		[MarshalAs(UnmanagedType.LPWStr)]
		public string szLocale;
		public uint cbLocale;
		public IntPtr rProcessor;
		public uint ulProcessor;
		public IntPtr rOS;
		public uint ulOS;
		static int m_Size = 0;
		public void AllocMem(){
			// Refuses to allocate over a buffer that is already set, so an existing buffer is not
			// overwritten.
			if(rProcessor != IntPtr.Zero || rOS != IntPtr.Zero)
			{
				throw new System.InvalidOperationException("Memory has already been allocated for this ASSEMBLYMETADATA structure.");
			}
			if(ulProcessor > 0)
			{
				// Each processor entry is a 4-byte unsigned integer; a zero count leaves the
				// pointer at IntPtr.Zero.
				rProcessor = Marshal.AllocCoTaskMem(Marshal.SizeOf(typeof(UInt32)) * (int)ulProcessor);
			}
			if(ulOS > 0)
			{
				// OS entries are OSINFO structures, so OSINFO.Size is the stride here and in
				// ReadOS.
				rOS = Marshal.AllocCoTaskMem(OSINFO.Size * (int)ulOS);
			}
		}
		public void FreeMem(){
			if(rProcessor != IntPtr.Zero)
			{
				Marshal.FreeCoTaskMem(rProcessor);
			}
			if(rOS != IntPtr.Zero)
			{
				Marshal.FreeCoTaskMem(rOS);
			}
		}
		public uint [] ReadProcessors(){
			uint[] results = new uint[ulProcessor];
			// With no count or no buffer, the result is an array of ulProcessor zeros and nothing
			// is read.
			if(ulProcessor == 0 || rProcessor == IntPtr.Zero)
			{
				return results;
			}
			for(int i = 0; i < ulProcessor; i++)
			{
				results[i] = (uint)(Marshal.ReadInt32(rProcessor,(i*Marshal.SizeOf(typeof(UInt32)))));
			}
			return results;
		}
		public OSINFO [] ReadOS(){
			OSINFO[] results = new OSINFO[ulOS];
			if(ulOS == 0 || rOS == IntPtr.Zero)
			{
				return results;
			}
			for(int i = 0; i < (int)ulOS; i++)
			{
				// Uses ToInt64, so the pointer arithmetic works for 32-bit and 64-bit addresses.
				IntPtr element = new IntPtr(rOS.ToInt64() + ((long)OSINFO.Size * i));
				results[i] = (OSINFO)Marshal.PtrToStructure(element,typeof(OSINFO));
			}
			return results;
		}

        public static int Size {
            get {
                // Marshal.SizeOf is computed on first use and then cached in the static field.
                if(m_Size == 0)
                {
                    m_Size = Marshal.SizeOf(typeof(ASSEMBLYMETADATA));
                }
                return m_Size;
            }
        }
	}
}
