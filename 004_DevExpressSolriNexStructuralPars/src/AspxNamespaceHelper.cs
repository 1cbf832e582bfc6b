/*
 * Resolves, for an element inside an ASPX file, the namespaces registered under its tag prefix and
 * the source file registered for its prefix and tag name. Both public entry points first map the
 * element to the SourceFile of its first file and stop when that file is not ASPX. They then split
 * the element's name into a qualifier and a local name. Finally they ask the project's
 * source-model cache, which is reached only when the project's SourceModel is a
 * ProjectSourceModelCache. A missing piece anywhere along the way yields null or an empty sequence
 * rather than an exception.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System.Collections;
    using System.Collections.Generic;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.Common.Collections;
    
    
    internal static class AspxNamespaceHelper {
        /// <summary>
        /// Returns null for a null element or when the element's first file is not ASPX; otherwise
        /// it returns that file's language element, which is also null if it is not a SourceFile.
        /// </summary>
        private static SourceFile GetAspxFile(IElement element) {
            if (element == null)
                return null;
            ISourceFile file = element.FirstFile;
            if (!SourceModelUtils.IsAspxFile(file))
                return null;
            return (file.ToLanguageElement() as SourceFile);
        }

        /// <summary>
        /// Always returns a new list, so callers get an empty sequence rather than null when the
        /// file, prefix, project or cache is missing or the cache returns null; the items are
        /// copied into that list.
        /// </summary>
        private static IEnumerable<NamespaceInfo> GetAspxNamespaces(SourceFile file, string tagPrefix) {
            List<NamespaceInfo> result = new List<NamespaceInfo>();
            if (((file == null) || string.IsNullOrEmpty(tagPrefix)))
                return result;
            if ((file.Project == null))
                return result;
            ProjectSourceModelCache cache = (file.Project.SourceModel as ProjectSourceModelCache);
            if ((cache == null))
                return result;
            IEnumerable<NamespaceInfo> items = cache.GetAspxNamespaces(file, tagPrefix);
            if ((items != null))
                result.AddRange(items);
            return result;
        }
        
        private static SourceFile GetTagPrefixSrcFile(SourceFile file, string tagPrefix, string tagName) {
            if (((file == null) || ((string.IsNullOrEmpty(tagPrefix) 
                            || string.IsNullOrEmpty(tagName)) == true)))
                return null;
            if ((file.Project == null))
                return null;
            ProjectSourceModelCache cache = (file.Project.SourceModel as ProjectSourceModelCache);
            if ((cache == null))
                return null;
            return cache.GetTagPrefixSrcFile(file, tagPrefix, tagName);
        }

        /// <summary>
        /// As an iterator, none of these checks run until the result is enumerated; a name without
        /// a prefix yields nothing.
        /// </summary>
        public static IEnumerable<NamespaceInfo> GetNamespacesForElement(IElement element) {
            if ((element == null))
                yield break;
            SourceFile aspxFile = GetAspxFile(element);
            if ((aspxFile == null))
                yield break;
            string tagPrefix = SourceModelUtils.GetXamlQualifierFromName(element.Name);
            if (string.IsNullOrEmpty(tagPrefix))
                yield break;
            foreach (NamespaceInfo ns in GetAspxNamespaces(aspxFile, tagPrefix))
                yield return ns;
        }

        /// <summary>
        /// The element's name supplies both the prefix and the tag name passed to the private
        /// overload, which returns null when either is empty or the cache is unavailable.
        /// </summary>
        public static SourceFile GetTagPrefixSrcFile(IElement element) {
            SourceFile file = GetAspxFile(element);
            if ((file == null))
                return null;
            string qualifier = SourceModelUtils.GetXamlQualifierFromName(element.Name);
            if (string.IsNullOrEmpty(qualifier))                             
                return null;
            string name = SourceModelUtils.GetXamlNameWithoutQualifier(element.Name); 
            if (string.IsNullOrEmpty(qualifier))                             
                return null;
            return GetTagPrefixSrcFile(file, qualifier, name);
        }
    }
}
