// Stand-in for IWshRuntimeLibrary, the COM library of the Windows Script Host (no COM here): the members 008 calls.
// CreateShortcut on an existing .lnk reads its target from the Shell Link binary format; nothing is ever written.
using System.IO;
using System.Text;
using static System.BitConverter;

namespace IWshRuntimeLibrary
{
    public interface WshShell
    {
        object CreateShortcut(string PathLink);
    }

    public interface IWshShortcut
    {
        string TargetPath { get; }
    }

    public class WshShellClass : WshShell
    {
        public object CreateShortcut(string PathLink) => new WshShortcut(PathLink);
    }

    // A shortcut opened on a path; its target is read from the file when there is one.
    internal class WshShortcut : IWshShortcut
    {
        const uint HasLinkTargetIDList = 0x1, HasLinkInfo = 0x2, HasName = 0x4, HasRelativePath = 0x8, IsUnicode = 0x80;
        const uint VolumeIDAndLocalBasePath = 0x1;

        public string TargetPath { get; }

        internal WshShortcut(string path)
        {
            TargetPath = File.Exists(path) ? ReadTarget(path) : "";
        }

        // Header (0x4C bytes), optional ID list, LinkInfo (local base path + common path suffix), else the relative path.
        static string ReadTarget(string path)
        {
            byte[] b = File.ReadAllBytes(path);
            if (b.Length < 0x4C || ToUInt32(b, 0) != 0x4C) throw new InvalidDataException(path + " is not a shell link");
            uint flags = ToUInt32(b, 0x14);
            int pos = 0x4C;
            if ((flags & HasLinkTargetIDList) != 0) pos += 2 + ToUInt16(b, pos);
            if ((flags & HasLinkInfo) != 0)
            {
                int info = pos;
                pos += ToInt32(b, info);
                if ((ToUInt32(b, info + 8) & VolumeIDAndLocalBasePath) != 0)
                {
                    if (ToUInt32(b, info + 4) >= 0x24)
                        return Unicode(b, info + ToInt32(b, info + 0x1C)) + Unicode(b, info + ToInt32(b, info + 0x20));
                    return Ansi(b, info + ToInt32(b, info + 0x10)) + Ansi(b, info + ToInt32(b, info + 0x18));
                }
            }
            bool unicode = (flags & IsUnicode) != 0;
            if ((flags & HasName) != 0) Counted(b, ref pos, unicode);
            if ((flags & HasRelativePath) == 0) return "";
            // The relative path is relative to the folder that holds the shortcut.
            string relative = Counted(b, ref pos, unicode).Replace('\\', Path.DirectorySeparatorChar);
            return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(path)), relative));
        }

        static string Ansi(byte[] b, int at)
        {
            int end = System.Array.IndexOf(b, (byte)0, at);
            return Encoding.Default.GetString(b, at, end - at);
        }

        static string Unicode(byte[] b, int at)
        {
            int end = at;
            while (b[end] != 0 || b[end + 1] != 0) end += 2;
            return Encoding.Unicode.GetString(b, at, end - at);
        }

        // A StringData entry: a count of characters, then the characters without a terminator.
        static string Counted(byte[] b, ref int pos, bool unicode)
        {
            int count = ToUInt16(b, pos), bytes = unicode ? count * 2 : count;
            string s = (unicode ? Encoding.Unicode : Encoding.Default).GetString(b, pos + 2, bytes);
            pos += 2 + bytes;
            return s;
        }
    }
}
