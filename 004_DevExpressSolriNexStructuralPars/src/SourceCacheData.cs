/*
 * Plain data holder that groups a file-reference hashtable, a symbol collection, friend assembly
 * names, XML namespaces and tag prefixes behind get/set properties. The constructor sets nothing,
 * so every property reads null until it is assigned. Each setter stores the given reference as it
 * is, with no check.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System.Collections;
    using DevExpress.SolriNex.Common.Collections;

    public class SourceCacheData {
        Hashtable _FileReferenceHash;
        IElementCollection _Symbols;
        FriendAssemblies _FriendAssemblyNames;
        XmlNamespaces _Xmlns;
        TagPrefixInfoDictionary _TagPrefixes;

        public SourceCacheData() {
        }

        public Hashtable FileReferenceHash {
            get { return _FileReferenceHash; }
            set { _FileReferenceHash = value; }
        }

        public IElementCollection Symbols {
            get { return _Symbols; }
            set { _Symbols = value; }
        }

        public FriendAssemblies FriendAssemblyNames {
            get { return _FriendAssemblyNames; }
            set { _FriendAssemblyNames = value; }
        }

        public XmlNamespaces Xmlns {
            get { return _Xmlns; }
            set { _Xmlns = value; }
        }

        public TagPrefixInfoDictionary TagPrefixes {
            get { return _TagPrefixes; }
            set { _TagPrefixes = value; }
        }
    }
}
