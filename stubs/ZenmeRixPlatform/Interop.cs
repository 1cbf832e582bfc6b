// Stand-in for the vendor platform's interop helpers under the plug-in core (001)
// (DevExpress.ZenmeRix.Interop): native boolean and string conversions, and the host's standard
// command sets with the command ids the core tells apart. Command names come from the host's
// command table; outside the host no command has one.
using System;
using System.Text;

namespace DevExpress.ZenmeRix.Interop
{
    public static class Unmanaged
    {
        public const int TrueAsInt32 = 1;
        public const int FalseAsInt32 = 0;

        public static bool UInt32ToBool(uint value)
        {
            return value != 0;
        }

        public static bool Int32ToBool(int value)
        {
            return value != 0;
        }

        public static int BoolToInt32(bool value)
        {
            return value ? TrueAsInt32 : FalseAsInt32;
        }

        /// <summary>
        /// A native fixed-size text buffer up to its first zero byte.
        /// </summary>
        public static string BytesToString(byte[] bytes)
        {
            if (bytes == null)
                return string.Empty;
            int length = Array.IndexOf(bytes, (byte)0);
            if (length < 0)
                length = bytes.Length;
            return Encoding.Default.GetString(bytes, 0, length);
        }
    }

    public static class VisualStudioCommands
    {
        public static readonly Guid CMDSETID_StandardCommandSet97 = new Guid("5efc7975-14bc-11cf-9b2b-00aa00573819");
        public static readonly Guid CMDSETID_StandardCommandSet2K = new Guid("1496a755-94de-11d0-8c3f-00c04fc2aae2");

        public const int cmdidRedo = 29;
        public const int cmdidMultiLevelRedo = 30;
        public const int cmdidUndo = 43;
        public const int cmdidMultiLevelUndo = 44;

        /// <summary>
        /// The command's name in the host's command table ("File.Close"); empty when it has none.
        /// </summary>
        public static string GetCommandName(Guid commandGroup, uint commandID)
        {
            return string.Empty;
        }
    }
}
