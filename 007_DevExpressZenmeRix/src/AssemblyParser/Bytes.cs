/*
 * Converts between streams, byte arrays and strings for the parser. FromStream and FromStreamOld
 * both read a stream to its end into one array, the first through a MemoryStream with a 2048-byte
 * buffer and the second with a growing array. ToString decodes UTF-8 after trimming trailing zero
 * bytes.
 */
using System;
using System.Text;
using System.IO;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.ZenmeRix.AssemblyParser {
    internal static class Bytes {
        /// <summary>
        /// ToArray returns only the bytes written, so the result ends exactly at the
        /// stream's end.
        /// </summary>
        internal static byte[] FromStream(Stream stream) {
            if(stream == null) {
                throw new ArgumentNullException("stream");
            }
            using(MemoryStream ms = new MemoryStream()) {
                int bufferSize = 2048;
                byte[] buffer = new byte[bufferSize];
                int bytesRead;
                while((bytesRead = stream.Read(buffer, 0, buffer.Length)) > 0) {
                    ms.Write(buffer, 0, bytesRead);
                }
                return ms.ToArray();
            }
        }

        /// <summary>
        /// Starts at 32768 bytes and doubles when full, probing one extra byte to tell a full
        /// buffer from the end of the stream. Example: a stream of exactly 32768 bytes returns the
        /// buffer itself without a copy.
        /// </summary>
        internal static byte[] FromStreamOld(Stream stream) {
            if(stream == null) {
                throw new ArgumentNullException("stream");
            }

            byte[] bytes = new byte[32768];
            int totalBytesRead = 0;
            int bytesRead;
            while((bytesRead = stream.Read(bytes, totalBytesRead, bytes.Length - totalBytesRead)) > 0) {
                totalBytesRead += bytesRead;
                if(totalBytesRead == bytes.Length) {
                    int nextByte = stream.ReadByte();
                    if(nextByte == -1) {
                        return bytes;
                    }
                    Array.Resize(ref bytes, bytes.Length * 2);
                    bytes[totalBytesRead] = (byte)nextByte;
                    totalBytesRead++;
                }
            }

            return ArrayEx.Copy(bytes, 0, totalBytesRead);
        }

        /// <summary>
        /// Null throws; trailing zero bytes are dropped before decoding, so a NUL terminator never
        /// reaches the string.
        /// </summary>
        internal static string ToString(byte[] bytes) {
            if(bytes == null) {
                throw new ArgumentNullException("bytes");
            }
            if(bytes.Length == 0)
                return string.Empty;

            byte[] trimmed = ArrayEx.TrimEnd(bytes, delegate(byte b) {
                return b == 0;
            });
            return Encoding.UTF8.GetString(trimmed);
        }
    }
}
