// Stand-in for the HWP document control's document: paragraphs of text with a style index, paragraph shape items and
// character runs, named fields and simple tables (a list of paragraphs per cell), kept in memory. Its file format is a
// small XML of its own (<hwpstub>), written the same way each time; "HWP" data strings are that XML in base64, after it
// a tail of zero and 0xFF bytes as binary HWP data holds: the program tells data from text by their runs of A and /.
// Part of stubs/HwpCtrl, the in-memory stand-in of the HWP document control.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace HwpCtrl
{
    public sealed partial class HwpDocCtrl
    {
        internal sealed class Table { public List<List<int>> Rows = new List<List<int>>(); public HwpSet Props = new HwpSet("Table"); }
        sealed class FieldMark { public string Name; }
        static readonly object FieldEnd = new object();
        static readonly byte[] BinaryTail = new byte[18].Concat(Enumerable.Repeat((byte)0xFF, 12)).ToArray();

        /// <summary>A character; a marker (field start or end, table) has Obj set and shows no text.</summary>
        struct Ch { public char C; public Attr A; public object Obj; }

        sealed class Para
        {
            public List<Ch> Cs = new List<Ch>();
            public Dictionary<string, object> Shape = new Dictionary<string, object>();
            public int Style;
            /// <summary>Set on the paragraph that a page break (BreakPage) put on a new page; a paragraph made like it has none.</summary>
            public bool PageBreak;
            /// <summary>Set (with PageBreak) on the paragraph that starts a new section: after BreakSection, or a file inserted after text.</summary>
            public bool SectionBreak;
            public Para Like() { return new Para { Shape = new Dictionary<string, object>(Shape), Style = Style }; }
        }

        /// <summary>Character shape items other than their defaults; one shared object per distinct shape.</summary>
        sealed class Attr
        {
            static readonly Dictionary<string, Attr> all = new Dictionary<string, Attr>();
            public readonly SortedDictionary<string, object> Items;
            public static readonly Attr Plain = Get(new SortedDictionary<string, object>(StringComparer.Ordinal));
            Attr(SortedDictionary<string, object> items) { Items = items; }
            public static Attr Get(SortedDictionary<string, object> items)
            {
                foreach (var k in items.Where(kv => Equals(CharDefault(kv.Key), kv.Value)).Select(kv => kv.Key).ToList()) items.Remove(k);
                string key = string.Join(";", items.Select(kv => kv.Key + "=" + kv.Value));
                lock (all)
                {
                    Attr a;
                    if (!all.TryGetValue(key, out a)) all[key] = a = new Attr(items);
                    return a;
                }
            }
            public Attr With(HwpSet set)
            {
                var d = new SortedDictionary<string, object>(Items, StringComparer.Ordinal);
                foreach (var kv in set.Items)
                    if (!(kv.Value is HwpSet) && kv.Key != "ApplyTo" && kv.Key != "Mask") d[kv.Key] = Norm(kv.Value);
                return Get(d);
            }
        }

        static readonly string[] Langs = { "Hangul", "Latin", "Hanja", "Japanese", "Other", "Symbol", "User" };

        static object CharDefault(string key)
        {
            if (key.StartsWith("FaceName")) return "바탕";
            if (key.StartsWith("FontType")) return 1;
            switch (key)
            {
                case "Height": return 1000;
                case "ShadeColor": return -1;
                default: return 0;
            }
        }

        static readonly Dictionary<string, object> ParaDefaults = new Dictionary<string, object>
        {
            { "AlignType", 0 }, { "Indentation", 0 }, { "LeftMargin", 0 }, { "RightMargin", 0 }, { "PrevSpacing", 0 },
            { "NextSpacing", 0 }, { "LineSpacingType", 0 }, { "LineSpacing", 160 }, { "BreakNonLatinWord", 0 }
        };

        /// <summary>Item values as the document keeps them: text, or a whole number (True is 1).</summary>
        static object Norm(object v)
        {
            if (v == null || v is string) return v;
            if (v is bool) return (bool)v ? 1 : 0;
            return unchecked((int)Convert.ToInt64(v, CultureInfo.InvariantCulture));
        }

        static object ParseValue(string s)
        {
            int i;
            return int.TryParse(s, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out i) ? (object)i : s;
        }

        static string Text(Para p, int from = 0, int to = int.MaxValue)
        {
            var sb = new StringBuilder();
            for (int i = from; i < Math.Min(to, p.Cs.Count); i++) if (p.Cs[i].Obj == null) sb.Append(p.Cs[i].C);
            return sb.ToString();
        }

        static List<Para> FromText(string text, Para like, Attr attr)
        {
            var paras = new List<Para>();
            foreach (var line in text.Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'))
            {
                var p = like.Like();
                p.Cs.AddRange(line.Select(c => new Ch { C = c, A = attr }));
                paras.Add(p);
            }
            return paras;
        }

        // ---- the XML of the stand-in ----

        string ToXml(List<Para> paras)
        {
            var sb = new StringBuilder();
            using (var w = XmlWriter.Create(sb, new XmlWriterSettings { OmitXmlDeclaration = true, CheckCharacters = false }))
            {
                w.WriteStartElement("hwpstub");
                w.WriteAttributeString("v", "1");
                WriteParas(w, paras);
                w.WriteEndElement();
            }
            return sb.ToString();
        }

        static string Str(object v) { return Convert.ToString(v, CultureInfo.InvariantCulture); }

        void WriteParas(XmlWriter w, List<Para> paras)
        {
            foreach (var p in paras)
            {
                w.WriteStartElement("p");
                if (p.Style != 0) w.WriteAttributeString("style", Str(p.Style));
                if (p.PageBreak) w.WriteAttributeString("break", p.SectionBreak ? "section" : "page");
                foreach (var kv in p.Shape.OrderBy(kv => kv.Key, StringComparer.Ordinal)) w.WriteAttributeString(kv.Key, Str(kv.Value));
                for (int i = 0; i < p.Cs.Count;)
                {
                    var c = p.Cs[i];
                    if (c.Obj is FieldMark) { w.WriteStartElement("fb"); w.WriteAttributeString("n", ((FieldMark)c.Obj).Name); w.WriteEndElement(); i++; }
                    else if (c.Obj == FieldEnd) { w.WriteStartElement("fe"); w.WriteEndElement(); i++; }
                    else if (c.Obj is Table)
                    {
                        w.WriteStartElement("tbl");
                        foreach (var row in ((Table)c.Obj).Rows)
                        {
                            w.WriteStartElement("tr");
                            foreach (int cell in row)
                            {
                                w.WriteStartElement("tc");
                                string name;
                                if (cellNames.TryGetValue(cell, out name)) w.WriteAttributeString("n", name);
                                WriteParas(w, lists[cell]);
                                w.WriteEndElement();
                            }
                            w.WriteEndElement();
                        }
                        w.WriteEndElement();
                        i++;
                    }
                    else
                    {
                        int j = i;
                        while (j < p.Cs.Count && p.Cs[j].Obj == null && p.Cs[j].A == c.A) j++;
                        w.WriteStartElement("t");
                        foreach (var kv in c.A.Items) w.WriteAttributeString(kv.Key, Str(kv.Value));
                        w.WriteString(new string(p.Cs.Skip(i).Take(j - i).Select(x => x.C).ToArray()));
                        w.WriteEndElement();
                        i = j;
                    }
                }
                w.WriteEndElement();
            }
        }

        /// <summary>The body paragraphs of stand-in XML; its table cells become lists of this document.</summary>
        List<Para> FromXml(string xml)
        {
            var doc = new XmlDocument { PreserveWhitespace = true, XmlResolver = null };
            doc.LoadXml(xml);
            if (doc.DocumentElement.Name != "hwpstub") throw new FormatException("not a stand-in HWP document");
            return ReadParas(doc.DocumentElement);
        }

        List<Para> ReadParas(XmlElement parent)
        {
            var paras = new List<Para>();
            foreach (var pe in parent.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "p"))
            {
                var p = new Para();
                foreach (XmlAttribute a in pe.Attributes)
                    if (a.Name == "style") p.Style = int.Parse(a.Value, CultureInfo.InvariantCulture);
                    else if (a.Name == "break") { p.SectionBreak = a.Value == "section"; p.PageBreak = p.SectionBreak || a.Value == "page"; }
                    else p.Shape[a.Name] = ParseValue(a.Value);
                Attr last = Attr.Plain;
                foreach (var e in pe.ChildNodes.OfType<XmlElement>())
                {
                    if (e.Name == "t")
                    {
                        var items = new SortedDictionary<string, object>(StringComparer.Ordinal);
                        foreach (XmlAttribute a in e.Attributes) items[a.Name] = ParseValue(a.Value);
                        last = Attr.Get(items);
                        foreach (char c in e.InnerText) p.Cs.Add(new Ch { C = c, A = last });
                    }
                    else if (e.Name == "fb") p.Cs.Add(new Ch { C = '\uFFF9', A = last, Obj = new FieldMark { Name = e.GetAttribute("n") } });
                    else if (e.Name == "fe") p.Cs.Add(new Ch { C = '\uFFFB', A = last, Obj = FieldEnd });
                    else if (e.Name == "tbl")
                    {
                        var t = new Table();
                        foreach (var tr in e.ChildNodes.OfType<XmlElement>().Where(x => x.Name == "tr"))
                            t.Rows.Add(tr.ChildNodes.OfType<XmlElement>().Where(x => x.Name == "tc").Select(tc =>
                            {
                                int id = NewList(t, ReadParas(tc));
                                if (tc.HasAttribute("n")) cellNames[id] = tc.GetAttribute("n");
                                return id;
                            }).ToList());
                        p.Cs.Add(new Ch { C = '\uFFFC', A = last, Obj = t });
                    }
                }
                paras.Add(p);
            }
            return paras;
        }

        int NewList(Table owner, List<Para> paras)
        {
            if (paras.Count == 0) paras.Add(new Para());
            lists.Add(paras);
            cellTable[lists.Count - 1] = owner;
            return lists.Count - 1;
        }

        /// <summary>A document's paragraphs from a file or data string: stand-in XML, the same in base64, or plain text.</summary>
        List<Para> Read(string data, bool plainTextToo)
        {
            if (data.TrimStart().StartsWith("<hwpstub")) return FromXml(data);
            try
            {
                byte[] bytes = Convert.FromBase64String(data.Trim());
                int end = Array.IndexOf(bytes, (byte)0);
                string xml = Encoding.UTF8.GetString(bytes, 0, end < 0 ? bytes.Length : end);
                if (xml.StartsWith("<hwpstub")) return FromXml(xml);
            }
            catch (FormatException)
            {
            }
            if (!plainTextToo || data.IndexOf('\0') >= 0) return null;
            return FromText(data.TrimEnd('\r', '\n'), new Para(), Attr.Plain);
        }

        List<Para> ReadFile(string file)
        {
            return File.Exists(file) ? Read(File.ReadAllText(file), true) : null;
        }

        /// <summary>HWPML for the program's own XML readers: paragraphs of TEXT/CHAR, tables as TABLE/ROW/CELL/PARALIST, the cells' border fill in HEAD.</summary>
        void WriteHwpml(string file)
        {
            using (var w = XmlWriter.Create(file, new XmlWriterSettings { Encoding = new UTF8Encoding(false), CheckCharacters = false }))
            {
                w.WriteStartElement("HWPML");
                w.WriteAttributeString("Version", "2.8");
                // The one border fill every table cell refers to (the stand-in's tables are ruled): its left line, which the readers look at.
                w.WriteStartElement("HEAD");
                w.WriteStartElement("MAPPINGTABLE");
                w.WriteStartElement("BORDERFILLLIST");
                w.WriteAttributeString("Count", "1");
                w.WriteStartElement("BORDERFILL");
                w.WriteAttributeString("Id", "1");
                w.WriteStartElement("LEFTBORDER");
                w.WriteAttributeString("Type", "Solid");
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteStartElement("BODY");
                w.WriteStartElement("SECTION");
                w.WriteAttributeString("Id", "0");
                WriteHwpmlParas(w, lists[0]);
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();
            }
        }

        void WriteHwpmlParas(XmlWriter w, List<Para> paras)
        {
            foreach (var p in paras)
            {
                // Each paragraph and run is written with ParaShape 0 and CharShape 0, and HEAD
                // holds no shape lists, so this HWPML carries no paragraph or character shapes.
                // The real control's HWPML lists each shape in the HEAD mapping table and points
                // to it by index.
                w.WriteStartElement("P");
                w.WriteAttributeString("ParaShape", "0");
                w.WriteAttributeString("Style", Str(p.Style));
                w.WriteStartElement("TEXT");
                w.WriteAttributeString("CharShape", "0");
                var sb = new StringBuilder();
                foreach (var c in p.Cs)
                {
                    if (c.Obj == null) { sb.Append(c.C); continue; }
                    var t = c.Obj as Table;
                    // Field start and end markers are skipped here, so field names are lost in
                    // this HWPML. The real control writes fields as FIELDBEGIN and FIELDEND
                    // elements.
                    if (t == null) continue;
                    if (sb.Length > 0) w.WriteElementString("CHAR", sb.ToString());
                    sb.Clear();
                    w.WriteStartElement("TABLE");
                    w.WriteAttributeString("RowCount", Str(t.Rows.Count));
                    w.WriteAttributeString("ColCount", Str(t.Rows.Max(r => r.Count)));
                    for (int r = 0; r < t.Rows.Count; r++)
                    {
                        w.WriteStartElement("ROW");
                        for (int col = 0; col < t.Rows[r].Count; col++)
                        {
                            w.WriteStartElement("CELL");
                            w.WriteAttributeString("ColAddr", Str(col));
                            w.WriteAttributeString("RowAddr", Str(r));
                            // Spans are always written as 1 and addresses come from list position,
                            // so every cell of this stub is unmerged. The real control writes each
                            // cell's own span and address.
                            w.WriteAttributeString("ColSpan", "1");
                            w.WriteAttributeString("RowSpan", "1");
                            w.WriteAttributeString("BorderFill", "1");
                            w.WriteStartElement("PARALIST");
                            WriteHwpmlParas(w, lists[t.Rows[r][col]]);
                            w.WriteEndElement();
                            w.WriteEndElement();
                        }
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }
                if (sb.Length > 0) w.WriteElementString("CHAR", sb.ToString());
                w.WriteEndElement();
                w.WriteEndElement();
            }
        }
    }
}
