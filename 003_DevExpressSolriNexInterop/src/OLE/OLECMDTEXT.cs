/*
 * Mirrors the OLE command-text structure and reads or writes it in place through a raw pointer.
 * Each helper first copies the fixed header out with Marshal.PtrToStructure. It then uses
 * Marshal.OffsetOf to find where the rgwz field sits and treats that spot as the start of an
 * inline UTF-16 character buffer, not as a pointer to follow.
 */
using System.Text;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.OLE
{
	public struct OLECMDTEXT
	{
		public uint cmdtextf;
		public uint cwActual;
		public uint cwBuf;
		public System.IntPtr rgwz;

        public static OLECMDTEXTF GetFlags(System.IntPtr pCmdText)
        {
            OLECMDTEXT structure = (OLECMDTEXT)Marshal.PtrToStructure(pCmdText, typeof(OLECMDTEXT));
            return (OLECMDTEXTF)structure.cmdtextf;
        }
        public static string GetText(System.IntPtr pCmdText)
        {
            OLECMDTEXT cmdText = (OLECMDTEXT)Marshal.PtrToStructure(pCmdText, typeof(OLECMDTEXT));

            System.IntPtr rgwzOffset = Marshal.OffsetOf(typeof(OLECMDTEXT), "rgwz");

            // cwActual counts the terminating NUL, so 0 and 1 both give an empty string, and 3
            // copies the 2 characters before the terminator.
            if (cmdText.cwActual == 0)
                return string.Empty;

            char[] chars = new char[cmdText.cwActual - 1];

            Marshal.Copy(pCmdText + (int)rgwzOffset, chars, 0, chars.Length);

            StringBuilder builder = new StringBuilder(chars.Length);
            builder.Append(chars);

            return builder.ToString();
        }
        /// <summary>
        /// Text longer than the buffer is cut to cwBuf - 1 characters so the NUL still fits. For
        /// cwBuf 5 and "abcdefg", four characters and a NUL are written and cwActual becomes 5.
        /// Each char is two bytes, which is why the NUL goes at count * 2.
        /// </summary>
        public static void SetText(System.IntPtr pCmdText, string text)
        {
            if (text == null)
                throw new System.ArgumentNullException("text");

            OLECMDTEXT cmdText = (OLECMDTEXT)Marshal.PtrToStructure(pCmdText, typeof(OLECMDTEXT));

            // Get the Unicode text
            char[] chars = text.ToCharArray();

            System.IntPtr rgwzOffset = Marshal.OffsetOf(typeof(OLECMDTEXT), "rgwz");
            System.IntPtr cwActualOffset = Marshal.OffsetOf(typeof(OLECMDTEXT), "cwActual");

            // cwBuf contains the buffer size (chars), including space for the NULL terminator.
            int count = System.Math.Min((int)cmdText.cwBuf - 1, chars.Length);

            // Write the text to the buffer.
            Marshal.Copy(chars, 0, (pCmdText + (int)rgwzOffset), count);

            // Add the terminating NULL to the buffer.
            Marshal.WriteInt16(pCmdText + (int)rgwzOffset + (count * 2), (short)0);

            // Update the count written.
            Marshal.WriteInt32(pCmdText + (int)cwActualOffset, count + 1);
        }
	}
}
