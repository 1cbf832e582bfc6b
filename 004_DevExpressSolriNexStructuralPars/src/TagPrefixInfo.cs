/*
 * Holds one tag-prefix entry: a Name that TagPrefixInfoDictionary uses as its grouping key, a
 * Namespace and Assembly pair, an optional Src and a TagName.
 */
using System;
using DevExpress.SolriNex.Common.Collections;

namespace DevExpress.SolriNex.StructuralParser {
    public class TagPrefixInfo {
        private string _Name;
        private string _Assembly;
        private string _Namespace;

        private string _Src;

        private string _TagName;

        /// <summary>
        /// Pairs the namespace with the assembly in a new NamespaceInfo, passing null fields on as
        /// they are.
        /// </summary>
        internal NamespaceInfo CreateNamespaceInfo() {
            return new NamespaceInfo(_Namespace, _Assembly);
        }

        public string Name {
            get { return _Name; }
            set { _Name = value; }
        }
        public string Assembly {
            get { return _Assembly; }
            set { _Assembly = value; }
        }
        public string Namespace {
            get { return _Namespace; }
            set { _Namespace = value; }
        }
        /// <summary>
        /// True only when Src is neither null nor empty.
        /// </summary>
        public bool HasSrcValue {
            get {
                return !String.IsNullOrEmpty(Src);
            }
        }
        public string Src {
            get { return _Src; }
            set { _Src = value; }
        }
        public string TagName {
            get { return _TagName; }
            set { _TagName = value; }
        }
    }
}
