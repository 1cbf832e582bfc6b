// Stand-in for the vendor platform's pair (DevExpress.ZenmeRix.Common.Tuple): two values that
// compare equal when both values do, so a pair can key a dictionary.
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Common
{
    public class Tuple<T1, T2>
    {
        public Tuple(T1 value1, T2 value2)
        {
            Value1 = value1;
            Value2 = value2;
        }

        public T1 Value1 { get; private set; }
        public T2 Value2 { get; private set; }

        public void GetValues(out T1 value1, out T2 value2)
        {
            value1 = Value1;
            value2 = Value2;
        }

        public override bool Equals(object obj)
        {
            Tuple<T1, T2> other = obj as Tuple<T1, T2>;
            return other != null && EqualityComparer<T1>.Default.Equals(Value1, other.Value1)
                && EqualityComparer<T2>.Default.Equals(Value2, other.Value2);
        }

        public override int GetHashCode()
        {
            int hash1 = Value1 == null ? 0 : EqualityComparer<T1>.Default.GetHashCode(Value1);
            int hash2 = Value2 == null ? 0 : EqualityComparer<T2>.Default.GetHashCode(Value2);
            return hash1 * 31 + hash2;
        }
    }

    public static class Tuple
    {
        public static Tuple<T1, T2> New<T1, T2>(T1 value1, T2 value2)
        {
            return new Tuple<T1, T2>(value1, value2);
        }
    }
}
