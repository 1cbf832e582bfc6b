/*
 * Groups TagPrefixInfo entries into lists keyed by prefix name, with keys compared
 * case-insensitively, so "asp" and "ASP" share one list. Entries can be added one at a time, from
 * another dictionary or from a list. The whole dictionary can be written to a binary stream and
 * read back.
 */
using System;
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.Common.Collections;

namespace DevExpress.SolriNex.StructuralParser {
    public class TagPrefixInfoDictionary : Dictionary<string, TagPrefixInfoList> {
        public TagPrefixInfoDictionary()
            : base(StringComparer.OrdinalIgnoreCase) {
        }

        /// <summary>
        /// Null entries are ignored. A new list is created the first time a name is seen, and
        /// duplicates are appended rather than replaced.
        /// </summary>
        public void AddTagPrefix(TagPrefixInfo tagPrefix) {
            if (tagPrefix == null)
                return;
            TagPrefixInfoList list = null;
            if (ContainsKey(tagPrefix.Name))
                list = this[tagPrefix.Name];
            else {
                list = new TagPrefixInfoList();
                this.Add(tagPrefix.Name, list);
            }
            list.Add(tagPrefix);
        }
        /// <summary>
        /// Merges by the source dictionary's keys, skipping null or empty lists, and appends their
        /// entries to any list that already exists under that key.
        /// </summary>
        public void AddTagPrefixes(TagPrefixInfoDictionary tagPrefixes) {
            if (tagPrefixes == null)
                return;
            foreach (KeyValuePair<string, TagPrefixInfoList> pair in tagPrefixes) {
                if (pair.Value == null || pair.Value.Count == 0)
                    continue;
                TagPrefixInfoList list = null;
                if (ContainsKey(pair.Key))
                    list = this[pair.Key];
                else {
                    list = new TagPrefixInfoList();
                    this.Add(pair.Key, list);
                }
                list.AddRange(pair.Value);
            }
        }
        public void AddTagPrefixes(TagPrefixInfoList tagPrefixes) {
            if ((tagPrefixes == null) || (tagPrefixes.Count == 0))
                return;
            foreach (TagPrefixInfo info in tagPrefixes) {
                this.AddTagPrefix(info);
            }
        }

        /// <summary>
        /// Clears first, then reads as many lists as Write wrote. Each entry is re-added under its
        /// own Name, so the keys are rebuilt from the entries rather than read from the stream.
        /// </summary>
        public void Read(BinaryReader reader) {
            this.Clear();
            int count = reader.ReadInt32();
            for (int i = 0; i < count; i++) {
                TagPrefixInfoList list = new TagPrefixInfoList();
                list.Read(reader);
                AddTagPrefixes(list);
            }
        }
        /// <summary>
        /// Writes only the list count and each list; the keys themselves are not written.
        /// </summary>
        public void Write(BinaryWriter writer) {
            writer.Write(this.Count);
            foreach (KeyValuePair<string, TagPrefixInfoList> pair in this) {
                TagPrefixInfoList list = pair.Value;
                list.Write(writer);
            }
        }
    }
}
