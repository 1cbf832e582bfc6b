// Stand-in for the vendor platform's generic enum helper (DevExpress.ZenmeRix.Utils) under 012's
// tool-window notifier: whether a number is one of an enum's values.
using System;

namespace DevExpress.ZenmeRix.Utils
{
    public static class EnumEx<T> where T : struct
    {
        public static bool IsDefined(int value)
        {
            return Enum.IsDefined(typeof(T), Enum.ToObject(typeof(T), value));
        }
    }
}
