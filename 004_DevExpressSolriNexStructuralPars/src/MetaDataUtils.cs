/*
 * Static helpers that turn metadata type information into type name strings. They strip the
 * by-reference marker and convert nested-type separators to dots, and a null or empty input gives
 * an empty string.
 */
using System;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.SolriNex.StructuralParser {
    public class MetaDataUtils {
        public const string ByRefSuffix = "&";

        public const char NameSeparator = '.';
        public const char NestedTypeSeparator = '+';

        #region Type Utils

        /// <summary>
        /// Removes every "&amp;" in the name, not only a trailing one, for example
        /// "System.Int32&amp;" becomes "System.Int32".
        /// </summary>
        public static string RemoveByRefSuffix(string typeName) {
            if (typeName == null || typeName.Length == 0) return String.Empty;
            return typeName.Replace(ByRefSuffix, String.Empty);
        }

        public static bool IsByRefType(ITypeInfo typeInfo) {
            if (typeInfo == null) return false;
            return typeInfo.HasElementType && typeInfo.IsByRef;
        }

        public static string GetUnderlyingTypeName(ITypeInfo typeInfo) {
            if (typeInfo == null) return String.Empty;
            string typeName = typeInfo.FullName;
            if (typeInfo.HasElementType) {
                if (typeInfo.IsByRef)
                    typeName = RemoveByRefSuffix(typeName);
            }
            return typeName;
        }

        /// <summary>
        /// Only nested types are rewritten: "Outer+Inner" becomes "Outer.Inner", while other names
        /// are returned exactly as FullName gives them.
        /// </summary>
        public static string GetFullTypeName(ITypeInfo typeInfo) {
            if (typeInfo == null) return String.Empty;
            string typeName = typeInfo.FullName;
            if (typeInfo.IsNested)
                return typeName.Replace(NestedTypeSeparator, NameSeparator);
            return typeName;
        }
        #endregion
    }
}
