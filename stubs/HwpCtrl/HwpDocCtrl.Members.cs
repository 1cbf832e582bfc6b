// Stand-in for the HWP document control: the members of its _DHwpCtrl interface that the program calls (through 014's
// AxHwpCtrl), with the signatures of that interface. Part of stubs/HwpCtrl, the in-memory stand-in of the HWP control.
using System;
using System.IO;
using System.Linq;
using System.Text;
using HWPCONTROLLib;

namespace HwpCtrl
{
    public sealed partial class HwpDocCtrl
    {
        // ---- document ----

        /// <summary>Set by every change (and cleared by a load or save), so a shown view paints the document anew.</summary>
        public short IsModified
        {
            get { return modified; }
            set { modified = value; if (view != null) view.Repaint(); }
        }
        short modified;
        public int EditMode { get; set; } = 1;
        public bool ReadOnlyMode { get; set; }
        public string Path { get { return path; } }
        public int Version { get { return 0x08000000; } }
        public int PageCount { get { int line; return PageOf(lists[0].Count - 1, out line); } }
        public bool IsEmpty { get { return lists[0].Count == 1 && lists[0][0].Cs.Count == 0; } }
        public short SelectionMode { get { return (short)(HasSelection ? 1 : 0); } }

        public void Clear(object option)
        {
            NewDocument();
            path = "";
            IsModified = 0;
        }

        public bool Open(string Path, object format, object arg)
        {
            var scratch = new HwpDocCtrl();
            if (!Adopt(scratch, scratch.ReadFile(Path))) return false;
            path = Path;
            IsModified = 0;
            return true;
        }

        public bool SaveAs(string Path, object format, object arg)
        {
            if (string.Equals(format as string, "HWPML2X", StringComparison.OrdinalIgnoreCase)) { WriteHwpml(Path); return true; }
            // Any format other than HWPML2X is ignored here, and the file always gets this stub's
            // XML form of the document, whereas the HWP control writes the file in the format it
            // is given.
            File.WriteAllText(Path, ToXml(lists[0]), new UTF8Encoding(false));
            path = Path;
            IsModified = 0;
            return true;
        }

        public bool Save(object save_if_dirty)
        {
            return path.Length > 0 && SaveAs(path, null, null);
        }

        public bool InsertDocument(string szFileName)
        {
            var body = ReadFile(szFileName);
            if (body == null) return false;
            Insert(body);
            return true;
        }

        public object GetTextFile(string format, string option)
        {
            var paras = option == "saveblock" ? SelectedParas() ?? Extract(cl, cp, cpos, cp, cpos) : lists[0];
            if (paras == null) return "";
            // The "HWP" data here is this stub's XML, with BinaryTail appended and the whole
            // encoded in base64, not the HWP-format document the control gives.
            if (format == "HWP") return Convert.ToBase64String(Encoding.UTF8.GetBytes(ToXml(paras)).Concat(BinaryTail).ToArray());
            if (format != "TEXT") return "";
            return option == "saveblock" ? string.Join("\r\n", Lines(paras)) : string.Concat(Lines(paras).Select(line => line + "\r\n"));
        }

        /// <summary>Takes "HWP" data (the stand-in's, else 0) or "TEXT"; "insertfile" puts it at the caret, else it is the document, unchanged as after Open.</summary>
        public int SetTextFile(object data, string format, string option)
        {
            string s = data as string ?? "";
            var from = option == "insertfile" ? this : new HwpDocCtrl();
            var body = format == "TEXT" ? FromText(s, new Para(), Attr.Plain) : from.Read(s, false);
            if (body == null) return 0;
            if (from == this) Insert(body);
            else { Adopt(from, body); IsModified = 0; }
            return 1;
        }

        // ---- scanning ----

        /// <summary>range is start &lt;&lt; 4 | end (0 caret, 1 given, 2/3 paragraph, 4-7 list), 0xFF the selection; left out, the list.</summary>
        public bool InitScan(object option, object range, object spara, object spos, object epara, object epos)
        {
            int r = Int(range, 0x77), sp, s, ep, e;
            if (r == 0xFF)
            {
                if (!HasSelection) { scan = null; return false; }
                Selection(out sp, out s, out ep, out e);
            }
            else
            {
                int from = r >> 4, to = r & 0xF;
                sp = from == 0 ? cp : from == 1 ? Int(spara, cp) : from <= 3 ? cp : 0;
                s = from == 0 ? cpos : from == 1 ? Int(spos, 0) : 0;
                ep = to == 0 ? cp : to == 1 ? Int(epara, cp) : to <= 3 ? cp : L.Count - 1;
                ep = Math.Max(0, Math.Min(ep, L.Count - 1));
                e = to == 0 ? cpos : to == 1 ? Int(epos, int.MaxValue) : int.MaxValue;
            }
            scan = new System.Collections.Generic.List<string>();
            for (int p = Math.Max(sp, 0); p <= ep; p++)
            {
                int end = p == ep ? Math.Min(e, L[p].Cs.Count) : L[p].Cs.Count;
                scan.Add(Text(L[p], p == sp ? s : 0, end) + (end == L[p].Cs.Count ? "\r\n" : ""));
            }
            scanNext = 0;
            return true;
        }

        /// <summary>One paragraph of the scan a call: 2 for the first, 3 for the next ones, 1 at the end.</summary>
        public int GetText(ref string text)
        {
            if (scan == null || scanNext >= scan.Count) { text = ""; return 1; }
            text = scan[scanNext++];
            return scanNext == 1 ? 2 : 3;
        }

        public int GetTextBySet(object text)
        {
            string s = "";
            int kind = GetText(ref s);
            ((HwpSet)text).SetItem("Text", s);
            return kind;
        }

        public void ReleaseScan() { scan = null; }

        public string GetHeadingString() { return ""; }

        // ---- caret and selection ----

        public void GetPos(ref int list, ref int para, ref int pos) { list = cl; para = cp; pos = cpos; }

        public bool SetPos(int list, int para, int pos) { return Move(list, para, pos); }

        public bool SelectText(int spara, int spos, int epara, int epos)
        {
            if (spara < 0 || epara >= L.Count || spara > epara) return false;
            Select(cl, spara, spos, epara, epos);
            return true;
        }

        public bool GetSelectedPos(ref int slist, ref int spara, ref int spos, ref int elist, ref int epara, ref int epos)
        {
            if (!HasSelection) return false;
            Selection(out spara, out spos, out epara, out epos);
            slist = elist = cl;
            return true;
        }

        public bool KeyIndicator(ref int seccnt, ref int secno, ref int prnpageno, ref int colno, ref int line, ref int pos, ref short over, ref string ctrlname)
        {
            seccnt = SectionOf(0, lists[0].Count - 1);
            secno = SectionOf(cl, cp);
            colno = 1;
            prnpageno = cl == 0 ? PageOf(cp, out line) : cp / ParasPerPage + 1;
            if (cl != 0) line = cp % ParasPerPage + 1;
            pos = cpos + 1;
            if (cellTable.ContainsKey(cl))
            {
                // A table cell wraps its paragraphs at CellLineChars characters: the line counts the lines before the caret in the cell.
                line = L.Take(cp).Sum(p => p.Cs.Count / CellLineChars + 1) + cpos / CellLineChars + 1;
                pos = cpos % CellLineChars + 1;
            }
            over = 0;
            ctrlname = cellTable.ContainsKey(cl) ? "표" : "";
            return true;
        }

        /// <summary>The move ids of the control; a line is a paragraph here.</summary>
        public bool MovePos(object moveID, object para, object pos)
        {
            int id = Int(moveID, 0), p = Int(para, cp), s = Int(pos, 0), last = L.Count - 1;
            switch (id)
            {
                case 0: return Move(0, p, s);
                case 1: return Move(cl, p, s);
                case 2: return Move(0, 0, 0);
                case 3: return Move(0, lists[0].Count - 1, int.MaxValue);
                case 4: return Move(cl, 0, 0);
                case 5: return Move(cl, last, int.MaxValue);
                case 6: case 22: return Move(cl, cp, 0);
                case 7: case 23: return Move(cl, cp, int.MaxValue);
                case 10: return cp < last ? Move(cl, cp + 1, 0) : Move(cl, cp, int.MaxValue) && false;
                case 11: return cp > 0 && Move(cl, cp - 1, int.MaxValue);
                case 20: return cp < last ? Move(cl, cp + 1, cpos) : MoveCell((t, r, c) => Cell(r + 1, c));
                case 21: return cp > 0 && Move(cl, cp - 1, cpos);
                case 12: case 14:
                    if (id == 14 && cpos < P.Cs.Count && P.Cs[cpos].Obj is Table) return Move(((Table)P.Cs[cpos].Obj).Rows[0][0], 0, 0);
                    return cpos < P.Cs.Count ? Move(cl, cp, cpos + 1) : cp < last && Move(cl, cp + 1, 0);
                case 13: case 15: return cpos > 0 ? Move(cl, cp, cpos - 1) : cp > 0 && Move(cl, cp - 1, int.MaxValue);
                case 24: case 25: case 26:
                    if (!cellTable.ContainsKey(cl)) return true;
                    do
                    {
                        var a = Anchor(cellTable[cl]);
                        if (a == null || !Move(a.Item2, a.Item3, a.Item4)) return false;
                    } while (id != 24 && cellTable.ContainsKey(cl));
                    return true;
                case 100: return MoveCell((t, r, c) => Cell(r, c - 1));
                case 101: return MoveCell((t, r, c) => Cell(r, c + 1));
                case 102: return MoveCell((t, r, c) => Cell(r - 1, c));
                case 103: return MoveCell((t, r, c) => Cell(r + 1, c));
                case 104: return MoveCell((t, r, c) => Cell(0, 0));
                case 105: return MoveCell((t, r, c) => Cell(t.Rows.Count - 1, t.Rows[t.Rows.Count - 1].Count - 1));
                case 106: return MoveCell((t, r, c) => Cell(0, c));
                case 107: return MoveCell((t, r, c) => Cell(t.Rows.Count - 1, c));
                case 27: view?.Repaint(); return true; // moveCurrentCaret: the view repainted scrolls to the caret
                case 200: case 201: return true;
                default: return false;
            }
        }

        // ---- actions ----

        public void Run(string actid)
        {
            switch (actid)
            {
                case "MoveDocBegin": case "MoveTopLevelBegin": case "MoveSectionUp": MovePos(2, null, null); break;
                case "MoveDocEnd": case "MoveTopLevelEnd": MovePos(3, null, null); break;
                case "MoveSectionDown":
                    // The first paragraph of the caret's next section; in the last section, the end of the document.
                    int sec = SectionOf(cl, cp), next = Enumerable.Range(1, lists[0].Count - 1).FirstOrDefault(p => SectionOf(0, p) > sec);
                    if (next > 0) Move(0, next, 0); else MovePos(3, null, null);
                    break;
                case "MoveListBegin": case "MoveColumnBegin": MovePos(4, null, null); break;
                case "MoveListEnd": case "MoveColumnEnd": MovePos(5, null, null); break;
                case "MoveParaBegin": case "MoveLineBegin": MovePos(6, null, null); break;
                case "MoveParaEnd": case "MoveLineEnd": MovePos(7, null, null); break;
                case "MoveLeft": MovePos(13, null, null); break;
                case "MoveRight": MovePos(12, null, null); break;
                case "MoveUp": case "MoveLineUp": MovePos(21, null, null); break;
                case "MoveDown": case "MoveLineDown": MovePos(20, null, null); break;
                case "MovePageUp": Move(cl, Math.Max(cp - ParasPerPage, 0), cpos); break;
                case "MovePageDown": Move(cl, Math.Min(cp + ParasPerPage, L.Count - 1), cpos); break;
                case "Select":
                    if (!HasSelection) { al = cl; ap = cp; apos = cpos; }
                    selectMode = true;
                    break;
                case "Cancel": Cancel(); break;
                case "SelectAll": Cancel(); Select(0, 0, 0, lists[0].Count - 1, int.MaxValue); break;
                case "SelectCtrlFront": Select(cl, cp, cpos, L.Count - 1, int.MaxValue); break;
                case "SelectCtrlReverse": { int p = cp, s = cpos; Select(cl, p, s, 0, 0); } break;
                case "SelectTable":
                    if (cellTable.ContainsKey(cl)) { var a = Anchor(cellTable[cl]); Select(a.Item2, a.Item3, a.Item4, a.Item3, a.Item4 + 1); }
                    break;
                // A block set by SelectText is what Delete takes, an empty one too (nothing goes): 019 SelectBlock(0, 0, para, 0)
                // then Delete removes the paragraphs before para, none when para is 0 (016 HwpRevisedLawPlan.removeBlankPage).
                case "Delete": if (al == cl) DeleteSelection(); else DeleteChar(false); break;
                case "DeleteBack": DeleteChar(true); break;
                case "DeleteLine":
                    Cancel();
                    if (L.Count > 1) L.RemoveAt(cp); else P.Cs.Clear();
                    Move(cl, Math.Min(cp, L.Count - 1), 0);
                    IsModified = 1;
                    break;
                case "BreakPara": InsertText("\r\n"); break;
                case "BreakPage": InsertText("\r\n"); P.PageBreak = true; break;
                case "BreakSection": InsertText("\r\n"); P.PageBreak = P.SectionBreak = true; break;
                // The caller (019 UtilHwpCtrl.CopyClip) empties the clipboard before a copy: with nothing selected it stays empty.
                case "Copy": clipboard = HasSelection ? ToXml(SelectedParas()) : null; break;
                case "Paste": if (clipboard != null) Insert(FromXml(clipboard)); break;
                case "TableRightCell": MoveCell((t, r, c) => NextCell(t, r, c, 1)); break;
                case "TableLeftCell": MoveCell((t, r, c) => NextCell(t, r, c, -1)); break;
                case "TableLowerCell": MovePos(103, null, null); break;
                case "TableUpperCell": MovePos(102, null, null); break;
                // TableColBegin and TableColEnd go to the first and the last cell of the caret's row, the page moves up and down its column.
                case "TableColBegin": MoveCell((t, r, c) => Cell(r, 0)); break;
                case "TableColEnd": MoveCell((t, r, c) => Cell(r, t.Rows[r].Count - 1)); break;
                case "TableColPageUp": MovePos(106, null, null); break;
                case "TableColPageDown": MovePos(107, null, null); break;
                case "TableRightCellAppend":
                    if (!MoveCell((t, r, c) => NextCell(t, r, c, 1)) && TableEdit((t, r, c) => t.Rows.Add(NewRow(t, t.Rows[r].Count))))
                        MoveCell((t, r, c) => NextCell(t, r, c, 1));
                    break;
                case "TableAppendRow":
                    if (TableEdit((t, r, c) => t.Rows.Add(NewRow(t, t.Rows[r].Count)))) MoveCell((t, r, c) => Cell(t.Rows.Count - 1, c));
                    break;
                case "TableInsertLowerRow": TableEdit((t, r, c) => t.Rows.Insert(r + 1, NewRow(t, t.Rows[r].Count))); break;
                case "TableInsertUpperRow": TableEdit((t, r, c) => t.Rows.Insert(r, NewRow(t, t.Rows[r].Count))); break;
                case "TableInsertLeftColumn": TableEdit((t, r, c) => t.Rows.ForEach(row => row.Insert(Math.Min(c, row.Count), NewRow(t, 1)[0]))); break;
                case "TableInsertRightColumn": TableEdit((t, r, c) => t.Rows.ForEach(row => row.Insert(Math.Min(c + 1, row.Count), NewRow(t, 1)[0]))); break;
                case "TableDeleteRow":
                    int at = cl;
                    if (TableEdit((t, r, c) => { if (t.Rows.Count > 1) { t.Rows.RemoveAt(r); at = t.Rows[Math.Min(r, t.Rows.Count - 1)][0]; } }))
                        Move(at, 0, 0);
                    break;
            }
        }

        public object CreateAction(string actid) { return new HwpActionObj(this, actid); }

        public object CreateSet(string setid) { return new HwpSet(setid); }

        internal int GetDefault(string id, HwpSet set)
        {
            switch (id)
            {
                case "CharShape": FillCharShape(set); break;
                case "ParagraphShape": FillParaShape(set); break;
                case "Style": set.SetItem("Apply", P.Style); break;
                case "PageSetup":
                    if (pageDef == null)
                    {
                        pageDef = new HwpSet("PageDef");
                        foreach (var kv in new[] { Tuple.Create("PaperWidth", 59528), Tuple.Create("PaperHeight", 84188), Tuple.Create("Landscape", 0), Tuple.Create("LeftMargin", 8504), Tuple.Create("RightMargin", 8504), Tuple.Create("TopMargin", 5668), Tuple.Create("BottomMargin", 4252), Tuple.Create("HeaderLen", 4252), Tuple.Create("FooterLen", 4252), Tuple.Create("GutterLen", 0), Tuple.Create("GutterType", 0) })
                            pageDef.SetItem(kv.Item1, kv.Item2);
                    }
                    set.Items["PageDef"] = pageDef.Clone();
                    break;
            }
            return 1;
        }

        /// <summary>What an action does with its set; an action the stand-in does not know does nothing and reports 1.</summary>
        internal int Execute(string id, HwpSet set)
        {
            switch (id)
            {
                case "InsertText": InsertText(set.Item("Text") as string ?? ""); return 1;
                case "ForwardFind": case "BackwardFind": case "RepeatFind":
                    return Find(set.Item("FindString") as string, id == "BackwardFind" || Int(set.Item("Direction"), 0) == 1, Int(set.Item("IgnoreMessage"), 0) == 1, Int(set.Item("AllWordForms"), 0) == 1);
                case "DocFindNext":
                    // The document search that DocFindInit starts: a regular expression with FindRegExp, going round the document.
                    string what = set.Item("FindString") as string;
                    if (string.IsNullOrEmpty(what)) return 0;
                    bool up = Int(set.Item("Direction"), 0) == 1;
                    return Search(FindRegex(what, up, Int(set.Item("FindRegExp"), 0) == 1), up, true);
                case "AllReplace": return ReplaceAll(set.Item("FindString") as string, set.Item("ReplaceString") as string, set.Item("ReplaceCharShape") as HwpSet, Int(set.Item("AutoSpell"), 0) == 1, Int(set.Item("AllWordForms"), 0) == 1);
                case "ExecReplace":
                    // AllWordForms (the find dialog's 띄어쓰기 무시) lets the blanks of the text differ from those of the find string.
                    bool anySpacing = Int(set.Item("AllWordForms"), 0) == 1;
                    var selected = GetTextFile("TEXT", "saveblock") as string;
                    var whole = FindRegex(set.Item("FindString") as string ?? "", false, false, anySpacing).Match(selected);
                    if (selected.Length > 0 && whole.Success && whole.Length == selected.Length)
                    {
                        InsertText(set.Item("ReplaceString") as string ?? "");
                        if (Int(set.Item("AutoSpell"), 0) == 1) FitParticle(set.Item("ReplaceString") as string);
                    }
                    return Find(set.Item("FindString") as string, false, false, anySpacing);
                case "CharShape": CharShape = set; return 1;
                case "ParagraphShape": ParaShape = set; return 1;
                case "Style":
                    foreach (var p in TargetParas()) p.Style = Int(set.Item("Apply"), 0);
                    IsModified = 1;
                    return 1;
                case "PageSetup":
                    var def = set.Item("PageDef") as HwpSet;
                    if (def != null) { GetDefault(id, new HwpSet(id)); pageDef.Merge(def); }
                    return 1;
                case "TableCreate": CreateTable(Int(set.Item("Rows"), 1), Int(set.Item("Cols"), 1)); return 1;
                case "InsertFile":
                    var file = ReadFile(set.Item("FileName") as string ?? "");
                    if (file == null) return 0;
                    // The control puts an inserted file in a section of its own (on a new page) after what stands before the
                    // caret (the program asks versions 11 and 12 for a page break before it itself, in UtilHwpCtrl.InsertHWPFile).
                    if (cl == 0 && (cp > 0 || cpos > 0)) { if (P.Cs.Count > 0) InsertText("\r\n"); P.PageBreak = P.SectionBreak = true; }
                    Insert(file);
                    return 1;
                case "InsertHyperlink":
                    var link = set.Item("HyperLink") as HwpSet ?? set;
                    InsertText(link.Item("Text") as string ?? "");
                    return 1;
                case "SaveBlockAction":
                    var block = GetTextFile(set.Item("Format") as string ?? "HWP", "saveblock") as string;
                    if (block.Length == 0) return 0;
                    File.WriteAllText(set.Item("FileName") as string, set.Item("Format") as string == "TEXT" ? block : ToXml(SelectedParas()), new UTF8Encoding(false));
                    return 1;
                default: return 1;
            }
        }

        // ---- shapes and property sets ----

        void FillCharShape(HwpSet set)
        {
            var attr = CurrentAttr();
            if (HasSelection) { int sp, spos, ep, epos; Selection(out sp, out spos, out ep, out epos); if (spos < L[sp].Cs.Count) attr = L[sp].Cs[spos].A; }
            foreach (var key in new[] { "Bold", "Italic", "UnderlineType", "TextColor", "ShadeColor", "Height" }.Concat(Langs.Select(l => "FaceName" + l)).Concat(Langs.Select(l => "FontType" + l)))
                set.SetItem(key, CharDefault(key));
            foreach (var kv in attr.Items) set.SetItem(kv.Key, kv.Value);
        }

        void FillParaShape(HwpSet set)
        {
            foreach (var kv in ParaDefaults) set.SetItem(kv.Key, kv.Value);
            foreach (var kv in P.Shape) set.SetItem(kv.Key, kv.Value);
            ((HwpSet)((HwpSet)set.CreateItemSet("BorderFill", "BorderFill")).CreateItemSet("FillAttr", "DrawFillAttr")).SetItem("WinBrushFaceColor", -1);
        }

        /// <summary>The character shape at the caret; set, it shapes the selection, or the text typed next.</summary>
        public object CharShape
        {
            get { var set = new HwpSet("CharShape"); FillCharShape(set); return set; }
            set
            {
                var shape = (HwpSet)value;
                if (!HasSelection) { insAttr = CurrentAttr().With(shape); return; }
                int sp, spos, ep, epos;
                Selection(out sp, out spos, out ep, out epos);
                for (int p = sp; p <= ep; p++)
                    for (int i = p == sp ? spos : 0; i < (p == ep ? epos : L[p].Cs.Count); i++)
                    {
                        var c = L[p].Cs[i];
                        c.A = c.A.With(shape);
                        L[p].Cs[i] = c;
                    }
                IsModified = 1;
            }
        }

        /// <summary>The paragraph shape at the caret; set, it shapes the paragraphs of the selection, or the caret's.</summary>
        public object ParaShape
        {
            get { var set = new HwpSet("ParaShape"); FillParaShape(set); return set; }
            set
            {
                foreach (var p in TargetParas())
                    foreach (var kv in ((HwpSet)value).Items.Where(kv => !(kv.Value is HwpSet)))
                    {
                        object v = Norm(kv.Value), d;
                        if (ParaDefaults.TryGetValue(kv.Key, out d) && Equals(d, v)) p.Shape.Remove(kv.Key); else p.Shape[kv.Key] = v;
                    }
                IsModified = 1;
            }
        }

        public object ViewProperties { get { return viewProperties; } set { viewProperties = (HwpSet)value; } }
        public object EngineProperties { get { return engineProperties; } set { engineProperties = (HwpSet)value; } }

        /// <summary>The view's scroll position; a new vertical position scrolls, which raises OnScroll.</summary>
        public object ScrollPosInfo
        {
            get
            {
                var set = new HwpSet("ScrollPosInfo");
                set.SetItem("HorzPos", 0);
                set.SetItem("HorzLimitPos", 1);
                set.SetItem("VertPos", vertPos);
                set.SetItem("VertLimitPos", lists[0].Count * 100);
                return set;
            }
            set
            {
                int v = Int(((HwpSet)value).Item("VertPos"), vertPos);
                if (v == vertPos) return;
                vertPos = v;
                if (OnScroll != null) OnScroll(0, v);
                if (sink != null) sink.OnScroll(0, v);
            }
        }

        public object GetMessageSet() { var set = new HwpSet("MessageBox"); set.SetItem("String", ""); return set; }

        // ---- fields ----

        public bool FieldExist(string field) { return FieldsNamed(field).Count > 0 || CellNamed(field) >= 0; }

        int CellNamed(string name)
        {
            return CellNames().Where(kv => string.Equals(kv.Value, name, StringComparison.OrdinalIgnoreCase)).Select(kv => kv.Key).DefaultIfEmpty(-1).First();
        }

        /// <summary>The named cells of tables still in the document.</summary>
        System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<int, string>> CellNames()
        {
            return cellNames.Where(kv => Anchor(cellTable[kv.Key]) != null).OrderBy(kv => kv.Key);
        }

        /// <summary>Field names joined by "\" (as the program splits them); number 1 adds {{n}}; option 1 cells only, 2 text fields only.</summary>
        public string GetFieldList(object number, object option)
        {
            int opt = Int(option, 0);
            var names = new System.Collections.Generic.List<string>();
            if (opt != 1) names.AddRange(Fields().Select(f => f.Item1.Name));
            if (opt != 2) names.AddRange(CellNames().Select(kv => kv.Value));
            if (Int(number, 0) == 1) names = names.Select((n, i) => n + "{{" + names.Take(i).Count(m => m == n) + "}}").ToList();
            return string.Join("\\", names);
        }

        public bool MoveToField(string field, object text, object start, object select)
        {
            var f = FieldsNamed(field).FirstOrDefault();
            if (f != null) { GoToField(f, Int(start, 1) != 0, Int(select, 0) != 0); return true; }
            int cell = CellNamed(field);
            if (cell < 0) return false;
            Cancel();
            if (Int(select, 0) != 0) Select(cell, 0, 0, lists[cell].Count - 1, int.MaxValue); else Move(cell, 0, 0);
            return true;
        }

        public bool MoveToFieldEx(string field, object text, object start, object select) { return MoveToField(field, text, start, select); }

        public string GetFieldText(string fieldlist)
        {
            return string.Join("\u0002", fieldlist.Split('\u0002').Select(name =>
            {
                int l = cl, p = cp, s = cpos;
                if (!MoveToField(name, true, true, true)) return "";
                string text = GetTextFile("TEXT", "saveblock") as string;
                Cancel();
                Move(l, Math.Min(p, lists[l].Count - 1), s);
                return text;
            }));
        }

        public void PutFieldText(string fieldlist, string textlist)
        {
            var names = fieldlist.Split('\u0002');
            var texts = (textlist ?? "").Split('\u0002');
            int l = cl, p = cp, s = cpos;
            for (int i = 0; i < names.Length; i++)
            {
                int count = FieldsNamed(names[i]).Count;
                int index;
                string bare = FieldBase(names[i], out index);
                for (int n = 0; n < count; n++)
                    if (MoveToField(index < 0 ? bare + "{{" + n + "}}" : names[i], true, true, true)) InsertText(i < texts.Length ? texts[i] : "");
                if (count == 0 && MoveToField(names[i], true, true, true)) InsertText(i < texts.Length ? texts[i] : "");
            }
            Cancel();
            if (!Move(l, Math.Min(p, lists[l].Count - 1), s)) Move(0, 0, 0);
        }

        /// <summary>The name of the field at the caret: option 1 a cell's, 2 a text field's, left out either.</summary>
        public string GetCurFieldName(object option)
        {
            int opt = Int(option, 0);
            var f = opt == 1 ? null : CaretField();
            if (f != null) return f.Name;
            string name;
            return opt != 2 && cellNames.TryGetValue(cl, out name) ? name : "";
        }

        public bool SetCurFieldName(string fieldname, object option, object direction, object memo)
        {
            var f = CaretField();
            if (f != null) f.Name = fieldname;
            else if (cellTable.ContainsKey(cl)) cellNames[cl] = fieldname;
            else return false;
            IsModified = 1;
            return true;
        }

        public void RenameField(string oldname, string newname)
        {
            foreach (var f in FieldsNamed(oldname)) f.Item1.Name = newname;
            for (int cell; (cell = CellNamed(oldname)) >= 0;) cellNames[cell] = newname;
        }

        /// <summary>Puts an empty field at the caret and the caret in it.</summary>
        public bool CreateField(string direction, object memo, object name)
        {
            var para = P.Like();
            para.Cs.Add(new Ch { C = '\uFFF9', A = CurrentAttr(), Obj = new FieldMark { Name = name as string ?? "" } });
            para.Cs.Add(new Ch { C = '\uFFFB', A = CurrentAttr(), Obj = FieldEnd });
            Insert(new System.Collections.Generic.List<Para> { para });
            Move(cl, cp, cpos - 1);
            return true;
        }

        // ---- controls in the text ----

        public object HeadCtrl { get { var t = Tables().FirstOrDefault(); return t == null ? null : new HwpCtrlCodeObj(this, t.Item1); } }
        public object LastCtrl { get { var t = Tables().LastOrDefault(); return t == null ? null : new HwpCtrlCodeObj(this, t.Item1); } }
        public object ParentCtrl { get { Table t; return cellTable.TryGetValue(cl, out t) ? new HwpCtrlCodeObj(this, t) : null; } }

        public bool DeleteCtrl(object ctrl)
        {
            var code = ctrl as HwpCtrlCodeObj;
            var a = code == null ? null : Anchor(code.Table);
            if (a == null) return false;
            if (cellTable.ContainsKey(cl) && cellTable[cl] == code.Table) Move(a.Item2, a.Item3, a.Item4);
            lists[a.Item2][a.Item3].Cs.RemoveAt(a.Item4);
            if (cl == a.Item2 && cp == a.Item3 && cpos > a.Item4) cpos--;
            IsModified = 1;
            return true;
        }

        // ---- the host's calls that have no document behind them ----

        public bool ShowToolBar(int bShow) { return true; }
        /// <summary>
        /// The argument is ignored and nothing changes, unlike the HWP control, which shows or
        /// hides its status bar.
        /// </summary>
        public bool ShowStatusBar(int Show) { return true; }
        public bool SetToolBar(int lToolBarID, object varID) { return true; }
        public bool ReplaceAction(string OldActionID, string NewActionID) { return true; }
        /// <summary>
        /// Nothing is registered and the call always reports success, unlike the HWP control, which
        /// loads the given module.
        /// </summary>
        public bool RegisterModule(string ModuleType, object ModuleData) { return true; }
        /// <summary>
        /// Nothing is printed and the result is always false, unlike the HWP control, which prints
        /// the document.
        /// </summary>
        public bool PrintDocument() { return false; }
        /// <summary>
        /// No image file is written and the result is always false, unlike the HWP control, which
        /// saves an image of the page to Path.
        /// </summary>
        public bool CreatePageImage(string Path, object pgno, object resolution, object depth, object format) { return false; }
        public bool GetActionCmdUIStatus(string actid, int bWithKey, ref int bEnabled, ref int bChecked, ref int bRadio, ref string szText) { return false; }
        /// <summary>
        /// No picture is inserted and the result is always null, unlike the HWP control, which puts
        /// the picture at the caret and returns its control.
        /// </summary>
        public object InsertPicture(string Path, object embedded, object sizeOption, object reverse, object watermark, object effect, object width, object height) { return null; }
        /// <summary>
        /// No control is inserted and the result is always null, unlike the HWP control, which
        /// inserts the control and returns it.
        /// </summary>
        public object InsertCtrl(string ctrlid, object initparam) { return null; }
    }
}
