/*
 * A list of TagPrefixInfo entries with lookup by tag name and conversion to NamespaceInfo values.
 * Its binary format is a count followed by five strings per entry.
 */
using System;
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.Common.Collections;

namespace DevExpress.SolriNex.StructuralParser {
    public class TagPrefixInfoList : List<TagPrefixInfo> {
        /// <summary>
        /// Produces one NamespaceInfo per entry in list order, skipping null results.
        /// </summary>
        internal List<NamespaceInfo> CreateNamespaceInfoList() {
            List<NamespaceInfo> result = new List<NamespaceInfo>();
            NamespaceInfo info;
            foreach (TagPrefixInfo tagPrefixInfo in this) {
                info = tagPrefixInfo.CreateNamespaceInfo();
                if (info != null)
                    result.Add(info);
            }
            return result;
        }

        /// <summary>
        /// Returns the first entry whose TagName matches ignoring case. Returns null for a null or
        /// empty tagName, or when nothing matches.
        /// </summary>
        public TagPrefixInfo FindByTagName(string tagName) {
            if (String.IsNullOrEmpty(tagName))
                return null;
            foreach (TagPrefixInfo option in this) {
                if (String.Compare(option.TagName, tagName, true) == 0)
                    return option;
            }
            return null;
        }

        /// <summary>
        /// Clears the list first. The read order Name, Namespace, Assembly, TagName, Src must stay
        /// identical to the order in Write, and it differs from the property declaration order.
        /// Changing the order in only one of the two methods would put values into the wrong fields
        /// without any error.
        /// </summary>
        public void Read(BinaryReader reader) {
            this.Clear();
            int count = reader.ReadInt32();
            for (int i = 0; i < count; i++) {
                string name = SourceCacheManager.ReadString(reader);
                string namespaceStr = SourceCacheManager.ReadString(reader);
                string assembly = SourceCacheManager.ReadString(reader);
                string tagName = SourceCacheManager.ReadString(reader);
                string src = SourceCacheManager.ReadString(reader);
                TagPrefixInfo tagInfo = new TagPrefixInfo();
                tagInfo.Name = name;
                tagInfo.Namespace = namespaceStr;
                tagInfo.Assembly = assembly;
                tagInfo.TagName = tagName;
                tagInfo.Src = src;
                this.Add(tagInfo);
            }
        }
        /// <summary>
        /// Strings go through SourceCacheManager.WriteString, matching the ReadString calls in
        /// Read.
        /// </summary>
        public void Write(BinaryWriter writer) {
            writer.Write(this.Count);
            for (int i = 0; i < this.Count; i++) {
                TagPrefixInfo info = this[i];
                SourceCacheManager.WriteString(writer, info.Name);
                SourceCacheManager.WriteString(writer, info.Namespace);
                SourceCacheManager.WriteString(writer, info.Assembly);
                SourceCacheManager.WriteString(writer, info.TagName);
                SourceCacheManager.WriteString(writer, info.Src);
            }
        }
    }
}
