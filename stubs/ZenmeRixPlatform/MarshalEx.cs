// Stand-in for the vendor platform's marshaling helpers (DevExpress.ZenmeRix.Interop.MarshalEx), as
// the plug-in core calls them on the host's COM pointers: the object behind an interface pointer
// (the pointer's reference released once it is wrapped), a structure read from memory, and a block
// of COM memory the size of a structure that is freed when disposed.
using System;
using System.Runtime.InteropServices;

namespace DevExpress.ZenmeRix.Interop
{
    public static class MarshalEx
    {
        /// <summary>
        /// Null for a null pointer.
        /// </summary>
        public static object GetObjectForIUnknownAndRelease(IntPtr unknown)
        {
            if (unknown == IntPtr.Zero)
                return null;
            try
            {
                return Marshal.GetObjectForIUnknown(unknown);
            }
            finally
            {
                Marshal.Release(unknown);
            }
        }

        /// <summary>
        /// Null when the pointer is null or its object is not a T.
        /// </summary>
        public static T GetObjectForIUnknownAndRelease<T>(IntPtr unknown) where T : class
        {
            return GetObjectForIUnknownAndRelease(unknown) as T;
        }

        public static T PtrToStructure<T>(IntPtr pointer)
        {
            return (T)Marshal.PtrToStructure(pointer, typeof(T));
        }

        public static CoTaskMemBlock SmartAllocCoTaskMem<T>()
        {
            return new CoTaskMemBlock(Marshal.SizeOf(typeof(T)));
        }
    }

    /// <summary>
    /// COM memory, zeroed, freed on Dispose.
    /// </summary>
    public sealed class CoTaskMemBlock : IDisposable
    {
        private IntPtr _Value;

        internal CoTaskMemBlock(int size)
        {
            _Value = Marshal.AllocCoTaskMem(size);
            Marshal.Copy(new byte[size], 0, _Value, size);
        }

        public IntPtr Value
        {
            get { return _Value; }
        }

        public void Dispose()
        {
            if (_Value == IntPtr.Zero)
                return;
            Marshal.FreeCoTaskMem(_Value);
            _Value = IntPtr.Zero;
        }
    }
}
