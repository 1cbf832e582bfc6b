/*
 * Static helpers that row loaders use to join namespace and type names and to turn lists of table
 * row ids into metadata tokens. Each converter pairs a row id with a table type through
 * MetaDataToken.TokenFromRid. Generic parameter, constraint and interface lists come back as new
 * arrays, while custom attribute lists are rewritten in place.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.AssemblyParser;

namespace DevExpress.ZenmeRix.MetaData.Internal {
    internal static class RowHelper {
        /// <summary>
        /// Joins with a dot only when both parts are non-empty, so "System" and "String" give
        /// "System.String". When one side is empty or null, the other side is returned unchanged.
        /// </summary>
        internal static string CombainName(string namespaceName, string name) {
            if(namespaceName == null || namespaceName == string.Empty)
                return name;
            if(name == null || name == string.Empty)
                return namespaceName;
            string result = namespaceName + "." + name;
            return result;
        }
        internal static uint[] GenericArgumentsConvert(List<uint> genericArguments) {
            return RidsConvert(MetaDataType.mdtGenericParam, genericArguments);
        }
        internal static uint[] GenericParamConstraintsConvert(List<uint> genericParamConstraints) {
            return RidsConvert(MetaDataType.mdtGenericParamConstraint, genericParamConstraints);
        }
        internal static uint[] InterfaceImplConvert(List<uint> interfaces) {
            return RidsConvert(MetaDataType.mdtInterfaceImpl, interfaces);
        }
        /// <summary>
        /// Rewrites each element in place, so the caller's own list holds custom attribute tokens
        /// afterwards; a null list is left as it is.
        /// </summary>
        internal static void CustomAttributesRidsConvert(List<uint> methodsRids) {
            if(methodsRids == null) {
                methodsRids = new List<uint>();
                return;
            }
            int count = methodsRids.Count;
            for(int i = 0; i < count; i++) {
                uint method = methodsRids[i];
                methodsRids[i] = MetaDataToken.TokenFromRid(method, MetaDataType.mdtCustomAttribute);
            }
        }
        /// <summary>
        /// A null list gives EmptyUint32Array; otherwise each rid goes into the same slot of a new
        /// array, combined with mdt as its table type.
        /// </summary>
        private static uint[] RidsConvert(uint mdt, List<uint> list) {
            if(list == null)
                return MemoryHelper.EmptyUint32Array;
            int count = list.Count;
            uint[] result = new uint[count];
            for(int i = 0; i < count; i++) {
                uint rid = list[i];
                result[i] = MetaDataToken.TokenFromRid(rid, mdt);
            }
            return result;
        }
    }
}
