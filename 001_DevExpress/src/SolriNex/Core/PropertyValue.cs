/*
 * Pairs a property name with a value for matching extensions. ToString of Name "Lang" and Value
 * "CS" gives "{Lang : CS}".
 */
namespace DevExpress.SolriNex.Core
{
    public struct PropertyValue
    {
        public readonly string Name;
        public readonly string Value;

        public PropertyValue(string name, string value)
        {
            Name = name;
            Value = value;
        }

        public override string ToString()
        {
            return string.Format("{{{0} : {1}}}", Name, Value);
        }
    }
}
