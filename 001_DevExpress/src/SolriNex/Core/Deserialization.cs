/*
 * Offers static helpers that read a named value from a SerializationInfo as a string, bool or int,
 * by calling GetValue with that type and casting the result; the class is abstract and only holds
 * these helpers.
 */
using System.Runtime.Serialization;

namespace DevExpress.SolriNex.Core
{
    public abstract class Deserialization
    {
        protected Deserialization()
            : base()
        {
        }

        public static string GetString(SerializationInfo aInfo, string aPropName)
        {
            return (string)aInfo.GetValue(aPropName, typeof(string));
        }

        public static bool GetBool(SerializationInfo aInfo, string aPropName)
        {
            return (bool)aInfo.GetValue(aPropName, typeof(bool));
        }

        public static int GetInt(SerializationInfo aInfo, string aPropName)
        {
            return (int)aInfo.GetValue(aPropName, typeof(int));
        }
    }
}
