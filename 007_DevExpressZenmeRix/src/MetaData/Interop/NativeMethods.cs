/*
 * Wraps the mscoree.dll strong-name API to read an assembly file's public key token into a managed
 * byte array. The public overload checks the path and calls the native export. It then copies the
 * returned buffer and frees the native memory through StrongNameFreeBuffer in a finally block.
 */
using System;
using System.Runtime.InteropServices;
using System.Security;

using DevExpress.ZenmeRix.Win32;

namespace DevExpress.ZenmeRix.MetaData.Interop {
	internal static class NativeMethods {
		private const string MSCOREE = "mscoree.dll";
		// StrongNameTokenFromAssembly (wchar_t* , BYTE** , DWORD* )
		[DllImport(MSCOREE, EntryPoint = "StrongNameTokenFromAssembly")]
		public static extern int StrongNameTokenFromAssembly([MarshalAs(UnmanagedType.LPWStr)] string wszFilePath, out IntPtr ppbStrongNameToken, out UInt32 pcbStrongNameToken);
		[DllImport(MSCOREE, EntryPoint = "StrongNameFreeBuffer")]
		private static extern void StrongNameFreeBuffer(IntPtr pbMemory);
		public static byte[] StrongNameTokenFromAssembly(string wszFilePath) {
			if (wszFilePath == null) {
				throw new ArgumentNullException("wszFilePath");
			}
			else if (wszFilePath.Length == 0) {
				throw new ArgumentException("Argument cannot be empty string.", "wszFilePath");
			}
			else if (!System.IO.File.Exists(wszFilePath)) {
				throw new System.IO.FileNotFoundException("File not found", wszFilePath);
			}
			IntPtr pToken; uint tokenLength;
			// A failed HRESULT, as judged by HResult.Failed, returns null instead of throwing.
			int result = StrongNameTokenFromAssembly(wszFilePath, out pToken, out tokenLength);
			if (HResult.Failed(result)) {
				return null;
			}
			// A zero-length result also yields null, with nothing copied.
			if (tokenLength > 0) {
				byte[] token = new byte[tokenLength];
				// Copies the token into managed memory, then frees the native buffer.
				try {
					Marshal.Copy(pToken, token, 0, token.Length);
				}
				finally {
					StrongNameFreeBuffer(pToken);
				}
				return token;
			}
			return null;
		}
	}
}
