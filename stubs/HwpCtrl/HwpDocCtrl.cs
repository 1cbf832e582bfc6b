// Stand-in for the HWP document control, the ActiveX control that 014's AxHwpCtrl hosts (there is no COM here): a plain
// in-memory document with a caret (list, para, pos), a selection with the "Select" extend mode, named fields and simple
// tables, offering the members that the program calls and nothing more. It needs no window handle, is cheap to create
// and frees its document on Dispose; once shown, its view is edited with the keys and the mouse. Unknown actions do nothing.
// Part of stubs/HwpCtrl, the in-memory stand-in of the HWP document control.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Text.RegularExpressions;
using System.Drawing;
using System.Windows.Forms;
using HWPCONTROLLib;

namespace HwpCtrl
{
    public sealed partial class HwpDocCtrl : _DHwpCtrlEvents_Event, IDisposable
    {
        const int ParasPerPage = 40;
        /// <summary>The characters a line of a table cell holds (a column of a two-column table on a page), where KeyIndicator wraps them.</summary>
        const int CellLineChars = 30;
        static string clipboard;

        readonly List<List<Para>> lists = new List<List<Para>>();
        readonly Dictionary<int, Table> cellTable = new Dictionary<int, Table>();
        readonly Dictionary<int, string> cellNames = new Dictionary<int, string>();
        int cl, cp, cpos;
        int al = -1, ap, apos;
        bool selectMode;
        Attr insAttr;
        List<string> scan;
        int scanNext;
        string path = "";
        HwpSet viewProperties = new HwpSet("ViewProperties"), engineProperties = new HwpSet("EngineProperties"), pageDef;
        int vertPos;
        _DHwpCtrlEvents sink;

        public event _DHwpCtrlEvents_NotifyMessageEventHandler NotifyMessage;
        public event _DHwpCtrlEvents_OnMouseLButtonDownEventHandler OnMouseLButtonDown;
        public event _DHwpCtrlEvents_OnScrollEventHandler OnScroll;
        public event _DHwpCtrlEvents_OnMouseLButtonUpEventHandler OnMouseLButtonUp;

        HwpDocCtrl() { NewDocument(); }

        /// <summary>The page of a body paragraph and its line there: a page holds ParasPerPage paragraphs, and a paragraph after a page break starts the next.</summary>
        int PageOf(int para, out int line)
        {
            int page = 1, start = 0;
            for (int p = 1; p <= para; p++)
                if (p - start == ParasPerPage || lists[0][p].PageBreak) { page++; start = p; }
            line = para - start + 1;
            return page;
        }

        /// <summary>The section of a paragraph: one more than the section starts up to its body paragraph (a table cell's is the one holding the table).</summary>
        int SectionOf(int list, int para)
        {
            for (Tuple<Table, int, int, int> a; list != 0 && (a = Anchor(cellTable[list])) != null; list = a.Item2, para = a.Item3) { }
            return list != 0 ? 1 : lists[0].Take(para + 1).Skip(1).Count(p => p.SectionBreak) + 1;
        }

        /// <summary>The control as AxHwpCtrl sees it: events go to sink, the document is freed with host, and a shown host shows the text.</summary>
        public static _DHwpCtrl Create(Component host, _DHwpCtrlEvents sink)
        {
            var ctrl = new HwpDocCtrl { sink = sink };
            if (host != null) host.Disposed += (s, e) => ctrl.Dispose();
            var window = host as System.Windows.Forms.Control;
            // Mono's AxHost raises no HandleCreated, keeps the size it was first given and lets no Paint be handled: the view
            // comes once the host is visible with a window, and fills the host's place in front of it. The host takes no focus
            // (Mono's AxHost throws on the keys and the focus leaving it): the view does.
            if (window == null) return (_DHwpCtrl)new Members(ctrl).GetTransparentProxy();
            typeof(Control).GetMethod("SetStyle", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(window, new object[] { ControlStyles.Selectable, false });
            window.TabStop = false;
            window.VisibleChanged += (s, e) =>
            {
                if (ctrl.view != null || !window.Visible || !window.IsHandleCreated || window.Parent == null) return;
                window.Parent.Controls.Add(ctrl.view = new View(ctrl, window) { Dock = window.Dock, Bounds = window.Bounds, TabIndex = window.TabIndex });
                ctrl.view.BringToFront();
            };
            return (_DHwpCtrl)new Members(ctrl).GetTransparentProxy();
        }

        /// <summary>Hands each _DHwpCtrl call to the member of the same name and signature; an argument left out comes as null.</summary>
        sealed class Members : RealProxy
        {
            static readonly Dictionary<MethodBase, MethodInfo> found = new Dictionary<MethodBase, MethodInfo>();
            readonly HwpDocCtrl ctrl;
            public Members(HwpDocCtrl ctrl) : base(typeof(_DHwpCtrl)) { this.ctrl = ctrl; }
            public override IMessage Invoke(IMessage msg)
            {
                var call = (IMethodCallMessage)msg;
                MethodInfo m;
                lock (found)
                    if (!found.TryGetValue(call.MethodBase, out m))
                        found[call.MethodBase] = m = typeof(HwpDocCtrl).GetMethod(call.MethodName, BindingFlags.Instance | BindingFlags.Public, null, (Type[])call.MethodSignature, null);
                if (m == null) return new ReturnMessage(new NotSupportedException("The stand-in HWP control has no " + call.MethodName), call);
                var args = call.Args.Select(a => a == Missing.Value ? null : a).ToArray();
                try
                {
                    return new ReturnMessage(ctrl.Call(() => m.Invoke(ctrl, args)), args, args.Length, call.LogicalCallContext, call);
                }
                catch (TargetInvocationException e)
                {
                    return new ReturnMessage(e.InnerException, call);
                }
            }
        }

        View view;

        /// <summary>
        /// Runs a call of the program on the document as the control's own thread runs them, one at a time, so that a paint of
        /// the view (from the UI thread while a worker edits) never meets a document in the middle of a change; a paint that
        /// met the call comes after it.
        /// </summary>
        internal T Call<T>(Func<T> call)
        {
            try
            {
                lock (this) return call();
            }
            finally
            {
                if (view != null && view.Missed) { view.Missed = false; view.Repaint(); }
            }
        }

        /// <summary>
        /// The body and its table cells painted in the host in lines, with the selection and the caret. It takes the keys and
        /// the mouse in the host's place (Mono's AxHost handles neither): typed text, Enter, Backspace and Delete edit at the
        /// caret unless the document is read-only, arrows, Home, End and a click move the caret, shift or a drag select; the
        /// host raises Enter, Leave and PreviewKeyDown for it.
        /// </summary>
        sealed class View : Control
        {
            sealed class Line { public int List, Para, Start, End; public List<int> Cs = new List<int>(); public List<float> X = new List<float> { 8 }; public float Y; }

            readonly HwpDocCtrl doc;
            readonly Control host;
            readonly Dictionary<char, float> widths = new Dictionary<char, float>();
            readonly StringFormat format = new StringFormat(StringFormat.GenericTypographic) { FormatFlags = StringFormatFlags.MeasureTrailingSpaces | StringFormatFlags.NoWrap };
            readonly List<Line> lines = new List<Line>();
            float top, lineHeight;
            static bool refocus;
            internal volatile bool Missed;
            volatile bool repaintPending;

            public View(HwpDocCtrl doc, Control host)
            {
                this.doc = doc;
                this.host = host;
                BackColor = Color.White;
                SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
                Enter += (s, e) => Raise("OnEnter", e);
                // Mono's form, activated again after a dialog, reselects its child container: the view, no longer focused, is
                // left and the containers between lose their active control, so the focus falls on the first pane. The view
                // left first takes it back, unless it is being disposed or has no handle (a workspace closed while it had the focus).
                Leave += (s, e) => { Raise("OnLeave", e); if (Focused || refocus || !IsHandleCreated || Disposing || IsDisposed) return; refocus = true; BeginInvoke(new Action(() => { refocus = false; if (!IsDisposed) Focus(); })); };
                PreviewKeyDown += (s, e) => Raise("OnPreviewKeyDown", e);
            }

            void Raise(string name, EventArgs e)
            {
                typeof(Control).GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(host, new object[] { e });
            }

            float CharWidth(Graphics g, char c)
            {
                float w;
                if (!widths.TryGetValue(c, out w))
                    widths[c] = w = c == '\t' ? 4 * CharWidth(g, ' ') : g.MeasureString(c.ToString(), Font, PointF.Empty, format).Width;
                return w;
            }

            /// <summary>Breaks each paragraph, in reading order, into lines that fit the width; keeps the caret's line in sight.</summary>
            void Layout(Graphics g)
            {
                lines.Clear();
                lineHeight = Font.GetHeight(g);
                float y = 8, right = Math.Max(Width - 8, 9);
                foreach (var lp in doc.lists.Count > 0 ? doc.Flow(0) : Enumerable.Empty<Tuple<int, int>>())
                {
                    var cs = doc.lists[lp.Item1][lp.Item2].Cs;
                    var line = new Line { List = lp.Item1, Para = lp.Item2, Y = y };
                    for (int i = 0; i < cs.Count; i++)
                    {
                        if (cs[i].Obj != null) continue;
                        float w = CharWidth(g, cs[i].C);
                        if (line.Cs.Count > 0 && line.X[line.Cs.Count] + w > right)
                        {
                            line.End = i;
                            lines.Add(line);
                            line = new Line { List = lp.Item1, Para = lp.Item2, Start = i, Y = y += lineHeight };
                        }
                        line.Cs.Add(i);
                        line.X.Add(line.X[line.Cs.Count - 1] + w);
                    }
                    line.End = cs.Count;
                    lines.Add(line);
                    y += lineHeight;
                }
                var caret = CaretLine();
                if (caret != null) top = Math.Min(Math.Max(top, caret.Y + lineHeight + 8 - Height), caret.Y - 8);
            }

            void Layout() { using (var g = CreateGraphics()) Layout(g); }

            Line CaretLine() { return lines.LastOrDefault(l => l.List == doc.cl && l.Para == doc.cp && l.Start <= doc.cpos); }

            static float X(Line line, int pos)
            {
                int i = line.Cs.FindIndex(c => c >= pos);
                return line.X[i < 0 ? line.Cs.Count : i];
            }

            /// <summary>The position in a line nearest to x.</summary>
            static int Pos(Line line, float x)
            {
                for (int i = 0; i < line.Cs.Count; i++) if (x < (line.X[i] + line.X[i + 1]) / 2) return line.Cs[i];
                return line.End;
            }

            /// <summary>Runs the view's access to the document unless a call of the program is in it (HwpDocCtrl.Call); a key or click then is lost, a paint comes after the call.</summary>
            void WithDoc(Action access)
            {
                Missed = true;
                if (!System.Threading.Monitor.TryEnter(doc)) return;
                try { Missed = false; access(); }
                finally { System.Threading.Monitor.Exit(doc); }
            }

            protected override void OnPaint(PaintEventArgs e) { WithDoc(() => PaintDoc(e)); }

            /// <summary>Invalidates the view from any thread: from a worker's call it is handed to the UI thread (Mono's view keeps its invalid region unguarded).</summary>
            internal void Repaint()
            {
                if (!InvokeRequired) { Invalidate(); return; }
                if (repaintPending || !IsHandleCreated) return;
                repaintPending = true;
                BeginInvoke(new Action(() => { repaintPending = false; Invalidate(); }));
            }

            void PaintDoc(PaintEventArgs e)
            {
                Layout(e.Graphics);
                int sp = 0, spos = 0, ep = 0, epos = 0;
                bool selected = doc.HasSelection;
                if (selected) doc.Selection(out sp, out spos, out ep, out epos);
                foreach (var line in lines.Where(l => l.Y - top + lineHeight > 0 && l.Y - top < Height))
                {
                    var cs = doc.lists[line.List][line.Para].Cs;
                    for (int i = 0; i < line.Cs.Count; i++)
                    {
                        int c = line.Cs[i];
                        bool inSelection = selected && line.List == doc.cl && (line.Para > sp || (line.Para == sp && c >= spos)) && (line.Para < ep || (line.Para == ep && c < epos));
                        if (inSelection) e.Graphics.FillRectangle(SystemBrushes.Highlight, line.X[i], line.Y - top, line.X[i + 1] - line.X[i], lineHeight);
                        // A character is drawn in its own colour (TextColor, a Windows RGB value), black without one, and underlined with UnderlineType.
                        object rgb, ul;
                        using (var ink = new SolidBrush(cs[c].A.Items.TryGetValue("TextColor", out rgb) ? ColorTranslator.FromWin32(Convert.ToInt32(rgb)) : Color.Black))
                        {
                            e.Graphics.DrawString(cs[c].C.ToString(), Font, inSelection ? SystemBrushes.HighlightText : ink, line.X[i], line.Y - top, format);
                            if (cs[c].A.Items.TryGetValue("UnderlineType", out ul) && Convert.ToInt32(ul) != 0)
                                using (var pen = new Pen(ink)) e.Graphics.DrawLine(pen, line.X[i], line.Y - top + lineHeight - 1, line.X[i + 1], line.Y - top + lineHeight - 1);
                        }
                    }
                }
                var caret = CaretLine();
                if (caret != null && Focused)
                {
                    float x = X(caret, doc.cpos);
                    e.Graphics.DrawLine(Pens.Black, x, caret.Y - top, x, caret.Y - top + lineHeight);
                }
            }

            /// <summary>Moves the caret; extend keeps or starts a selection from where the caret was.</summary>
            void MoveCaret(int list, int para, int pos, bool extend)
            {
                if (!extend || list != doc.cl) doc.Cancel();
                else if (doc.al != doc.cl) { doc.al = doc.cl; doc.ap = doc.cp; doc.apos = doc.cpos; }
                bool mode = doc.selectMode;
                doc.selectMode = extend;
                doc.Move(list, para, pos);
                doc.selectMode = mode;
                Invalidate();
            }

            protected override bool IsInputKey(Keys keyData)
            {
                switch (keyData & Keys.KeyCode)
                {
                    case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: case Keys.Home: case Keys.End: case Keys.Enter: return true;
                    default: return base.IsInputKey(keyData);
                }
            }

            protected override bool IsInputChar(char charCode) { return true; }

            protected override void OnKeyDown(KeyEventArgs e)
            {
                base.OnKeyDown(e);
                WithDoc(() => EditKey(e));
            }

            void EditKey(KeyEventArgs e)
            {
                Layout();
                var line = CaretLine();
                bool edit = doc.EditMode != 0 && !doc.ReadOnlyMode;
                var para = doc.L[doc.cp];
                switch (e.KeyCode)
                {
                    case Keys.Left:
                        if (doc.cpos > 0) MoveCaret(doc.cl, doc.cp, doc.cpos - 1, e.Shift);
                        else if (doc.cp > 0) MoveCaret(doc.cl, doc.cp - 1, doc.L[doc.cp - 1].Cs.Count, e.Shift);
                        break;
                    case Keys.Right:
                        if (doc.cpos < para.Cs.Count) MoveCaret(doc.cl, doc.cp, doc.cpos + 1, e.Shift);
                        else if (doc.cp + 1 < doc.L.Count) MoveCaret(doc.cl, doc.cp + 1, 0, e.Shift);
                        break;
                    case Keys.Up:
                    case Keys.Down:
                        if (line == null) break;
                        var to = e.KeyCode == Keys.Up ? lines.Take(lines.IndexOf(line)).LastOrDefault(l => l.List == doc.cl) : lines.Skip(lines.IndexOf(line) + 1).FirstOrDefault(l => l.List == doc.cl);
                        if (to != null) MoveCaret(to.List, to.Para, Pos(to, X(line, doc.cpos)), e.Shift);
                        break;
                    case Keys.Home: if (line != null) MoveCaret(doc.cl, doc.cp, line.Start, e.Shift); break;
                    case Keys.End: if (line != null) MoveCaret(doc.cl, doc.cp, line.End, e.Shift); break;
                    case Keys.Back: if (edit) doc.DeleteChar(true); break;
                    // Alt+Delete deletes the table row under the caret (the host's TableDeleteRow), nothing out of a table.
                    case Keys.Delete: if (edit && e.Alt) doc.Run("TableDeleteRow"); else if (edit) doc.DeleteChar(false); break;
                    case Keys.Enter: if (edit) doc.InsertText("\r\n"); break;
                    // Ctrl+A selects the document, Ctrl+C puts the selection's text on the system clipboard (Ctrl+X also deletes it),
                    // Ctrl+V puts the text on the system clipboard in place of the selection.
                    case Keys.A when e.Control: doc.Run("SelectAll"); break;
                    case Keys.C when e.Control: case Keys.X when e.Control:
                        if (!doc.HasSelection || (e.KeyCode == Keys.X && !edit)) break;
                        Clipboard.SetText((string)doc.GetTextFile("TEXT", "saveblock"));
                        if (e.KeyCode == Keys.X) doc.DeleteSelection();
                        break;
                    case Keys.V when e.Control: if (edit && Clipboard.ContainsText()) doc.InsertText(Clipboard.GetText()); break;
                    default: return;
                }
                e.Handled = true;
                Invalidate();
            }

            protected override void OnKeyPress(KeyPressEventArgs e)
            {
                base.OnKeyPress(e);
                if (char.IsControl(e.KeyChar) || doc.EditMode == 0 || doc.ReadOnlyMode) return;
                WithDoc(() => doc.InsertText(e.KeyChar.ToString()));
                e.Handled = true;
                Invalidate();
            }

            void MoveTo(Point p, bool extend)
            {
                WithDoc(() =>
                {
                    Layout();
                    var line = lines.LastOrDefault(l => l.Y - top <= p.Y) ?? lines.FirstOrDefault();
                    if (line != null) MoveCaret(line.List, line.Para, Pos(line, p.X), extend);
                });
            }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                base.OnMouseDown(e);
                Focus();
                if (e.Button == MouseButtons.Left) MoveTo(e.Location, (ModifierKeys & Keys.Shift) != 0);
            }

            protected override void OnMouseMove(MouseEventArgs e)
            {
                base.OnMouseMove(e);
                if (e.Button == MouseButtons.Left) MoveTo(e.Location, true);
            }

            protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }

            protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }
        }

        static Action<System.Windows.Forms.Control> plainHandle;

        /// <summary>Gives the host the window of a plain control: Mono's AxHost makes none off Windows (it throws).</summary>
        public static void CreatePlainHandle(System.Windows.Forms.Control host)
        {
            if (plainHandle == null)
            {
                var m = new System.Reflection.Emit.DynamicMethod("CreatePlainHandle", null, new[] { typeof(System.Windows.Forms.Control) }, typeof(System.Windows.Forms.Control), true);
                var il = m.GetILGenerator();
                il.Emit(System.Reflection.Emit.OpCodes.Ldarg_0);
                il.Emit(System.Reflection.Emit.OpCodes.Call, typeof(System.Windows.Forms.Control).GetMethod("CreateHandle", BindingFlags.Instance | BindingFlags.NonPublic));
                il.Emit(System.Reflection.Emit.OpCodes.Ret);
                plainHandle = (Action<System.Windows.Forms.Control>)m.CreateDelegate(typeof(Action<System.Windows.Forms.Control>));
            }
            plainHandle(host);
        }

        public void Dispose()
        {
            lists.Clear();
            cellTable.Clear();
            cellNames.Clear();
            scan = null;
        }

        void NewDocument()
        {
            lists.Clear();
            cellTable.Clear();
            cellNames.Clear();
            lists.Add(new List<Para> { new Para() });
            cl = cp = cpos = 0;
            Cancel();
        }

        /// <summary>Makes body the document, with the cell lists of the scratch control that read it; false when there is no body.</summary>
        bool Adopt(HwpDocCtrl from, List<Para> body)
        {
            if (body == null) return false;
            NewDocument();
            lists.Clear();
            lists.AddRange(from.lists);
            lists[0] = body.Count > 0 ? body : new List<Para> { new Para() };
            foreach (var kv in from.cellTable) cellTable[kv.Key] = kv.Value;
            foreach (var kv in from.cellNames) cellNames[kv.Key] = kv.Value;
            return true;
        }

        List<Para> L { get { return lists[cl]; } }
        Para P { get { return lists[cl][cp]; } }

        static int Int(object v, int none)
        {
            if (v == null || (v is string && ((string)v).Trim().Length == 0)) return none;
            return Convert.ToInt32(v, System.Globalization.CultureInfo.InvariantCulture);
        }

        // ---- caret and selection ----

        void Cancel() { al = -1; selectMode = false; }

        /// <summary>Moves the caret; in the Select mode the selection follows it, otherwise it ends.</summary>
        bool Move(int list, int para, int pos)
        {
            if (list < 0 || list >= lists.Count || para < 0 || para >= lists[list].Count) return false;
            if (!selectMode) al = -1;
            cl = list;
            cp = para;
            cpos = Math.Max(0, Math.Min(pos, lists[list][para].Cs.Count));
            insAttr = null;
            return true;
        }

        bool HasSelection { get { return al == cl && (ap != cp || apos != cpos); } }

        void Selection(out int sp, out int spos, out int ep, out int epos)
        {
            bool caretFirst = cp < ap || (cp == ap && cpos < apos);
            sp = caretFirst ? cp : ap; spos = caretFirst ? cpos : apos;
            ep = caretFirst ? ap : cp; epos = caretFirst ? apos : cpos;
            spos = Math.Min(spos, L[sp].Cs.Count);
            epos = Math.Min(epos, L[ep].Cs.Count);
        }

        void Select(int list, int sp, int spos, int ep, int epos)
        {
            selectMode = false;
            Move(list, ep, epos);
            al = list; ap = sp; apos = Math.Min(spos, L[sp].Cs.Count);
        }

        Attr CurrentAttr()
        {
            if (insAttr != null) return insAttr;
            if (cpos > 0) return P.Cs[cpos - 1].A;
            return P.Cs.Count > 0 ? P.Cs[0].A : Attr.Plain;
        }

        // ---- editing ----

        List<Para> Extract(int list, int sp, int spos, int ep, int epos)
        {
            var paras = new List<Para>();
            for (int p = sp; p <= ep; p++)
            {
                var src = lists[list][p];
                var copy = src.Like();
                int from = p == sp ? spos : 0, to = p == ep ? epos : src.Cs.Count;
                copy.PageBreak = src.PageBreak && from == 0;
                copy.SectionBreak = src.SectionBreak && from == 0;
                copy.Cs.AddRange(src.Cs.GetRange(from, to - from));
                paras.Add(copy);
            }
            return paras;
        }

        List<Para> SelectedParas()
        {
            if (!HasSelection) return null;
            int sp, spos, ep, epos;
            Selection(out sp, out spos, out ep, out epos);
            return Extract(cl, sp, spos, ep, epos);
        }

        void DeleteSelection()
        {
            if (!HasSelection) { Cancel(); return; }
            int sp, spos, ep, epos;
            Selection(out sp, out spos, out ep, out epos);
            var first = L[sp];
            var rest = L[ep].Cs.Skip(epos).ToList();
            first.Cs.RemoveRange(spos, first.Cs.Count - spos);
            first.Cs.AddRange(rest);
            L.RemoveRange(sp + 1, ep - sp);
            Cancel();
            Move(cl, sp, spos);
            IsModified = 1;
        }

        /// <summary>Puts paragraphs at the caret in place of the selection, the first in the caret's paragraph and section; the caret ends after them.</summary>
        void Insert(List<Para> paras)
        {
            DeleteSelection();
            if (paras == null || paras.Count == 0) return;
            var here = P;
            var tail = here.Cs.GetRange(cpos, here.Cs.Count - cpos);
            if (here.Cs.Count == 0 || (cpos == 0 && paras.Count > 1)) { here.Shape = paras[0].Shape; here.Style = paras[0].Style; here.PageBreak |= paras[0].PageBreak; }
            here.Cs.RemoveRange(cpos, tail.Count);
            here.Cs.AddRange(paras[0].Cs);
            L.InsertRange(cp + 1, paras.Skip(1));
            var last = L[cp + paras.Count - 1];
            int pos = last.Cs.Count;
            last.Cs.AddRange(tail);
            Move(cl, cp + paras.Count - 1, pos);
            IsModified = 1;
        }

        void InsertText(string text)
        {
            Insert(FromText(text, P, CurrentAttr()));
        }

        void DeleteChar(bool back)
        {
            if (HasSelection) { DeleteSelection(); return; }
            Cancel();
            if (back)
            {
                if (cpos == 0 && cp == 0) return;
                if (cpos > 0) Move(cl, cp, cpos - 1); else Move(cl, cp - 1, L[cp - 1].Cs.Count);
            }
            if (cpos < P.Cs.Count) P.Cs.RemoveAt(cpos);
            else if (cp + 1 < L.Count) { P.Cs.AddRange(L[cp + 1].Cs); L.RemoveAt(cp + 1); }
            IsModified = 1;
        }

        /// <summary>The paragraphs that an action on paragraphs reaches: those of the selection, else the caret's.</summary>
        IEnumerable<Para> TargetParas()
        {
            if (!HasSelection) return new[] { P };
            int sp, spos, ep, epos;
            Selection(out sp, out spos, out ep, out epos);
            return L.Skip(sp).Take(ep - sp + 1);
        }

        // ---- find and replace ----

        /// <summary>The paragraphs of a list in reading order, each followed by those of the table cells it holds.</summary>
        IEnumerable<Tuple<int, int>> Flow(int list)
        {
            for (int p = 0; p < lists[list].Count; p++)
            {
                yield return Tuple.Create(list, p);
                foreach (int cell in Cells(lists[list][p])) foreach (var x in Flow(cell)) yield return x;
            }
        }

        static IEnumerable<int> Cells(Para p)
        {
            return p.Cs.Where(c => c.Obj is Table).SelectMany(c => ((Table)c.Obj).Rows.SelectMany(row => row));
        }

        /// <summary>The text lines of paragraphs, table cells after the paragraph that holds them.</summary>
        IEnumerable<string> Lines(IEnumerable<Para> paras)
        {
            return paras.SelectMany(p => new[] { Text(p) }.Concat(Cells(p).SelectMany(cell => Lines(lists[cell]))));
        }

        /// <summary>Selects the next (or previous) match of what in reading order, into table cells; with wrap (IgnoreMessage answers the control's "search from the other end?") going on round the document; 1 when found.</summary>
        int Find(string what, bool back, bool wrap = false, bool anySpacing = false)
        {
            return string.IsNullOrEmpty(what) ? 0 : Search(FindRegex(what, back, false, anySpacing), back, wrap);
        }

        /// <summary>
        /// What a find looks for: the text, or with regExp the control's regular expression, which is .NET's but for \b,
        /// a blank (the program's patterns such as "\.+\b*주요\b*내용" are written to find "3. 주요내용").
        /// </summary>
        static Regex FindRegex(string what, bool back, bool regExp, bool anySpacing = false)
        {
            string pattern = regExp ? Regex.Replace(what, @"\\\\|\\b", m => m.Value == @"\b" ? @"\s" : m.Value) : anySpacing
                ? string.Join(@"\s*", what.Where(c => !char.IsWhiteSpace(c)).Select(c => Regex.Escape(c.ToString())))
                : Regex.Escape(what);
            return new Regex(pattern, back ? RegexOptions.RightToLeft : RegexOptions.None);
        }

        /// <summary>Selects the next match from the caret or selection edge, in one paragraph; wrap goes on from the other end.</summary>
        int Search(Regex what, bool back, bool wrap)
        {
            int fromPara = cp, fromPos = cpos;
            if (HasSelection)
            {
                int sp, spos, ep, epos;
                Selection(out sp, out spos, out ep, out epos);
                fromPara = back ? sp : ep; fromPos = back ? spos : epos;
            }
            var flow = Flow(0).ToList();
            int start = flow.FindIndex(x => x.Item1 == cl && x.Item2 == fromPara), n = flow.Count;
            if (start < 0) { flow = Flow(cl).ToList(); start = fromPara; n = flow.Count; }
            for (int k = 0; k <= (wrap ? n : n - 1); k++)
            {
                int i = back ? start - k : start + k;
                if (wrap) i = (i % n + n) % n; else if (i < 0 || i >= n) break;
                var cs = lists[flow[i].Item1][flow[i].Item2].Cs;
                var posOf = Enumerable.Range(0, cs.Count).Where(c => cs[c].Obj == null).ToList();
                string text = new string(posOf.Select(c => cs[c].C).ToArray());
                int limit = k == 0 ? posOf.Count(c => c < fromPos) : back ? text.Length : 0;
                var m = back ? what.Match(text, 0, limit) : what.Match(text, limit);
                if (!m.Success || m.Length == 0) continue;
                Select(flow[i].Item1, flow[i].Item2, posOf[m.Index], flow[i].Item2, posOf[m.Index + m.Length - 1] + 1);
                return 1;
            }
            return 0;
        }

        int ReplaceAll(string what, string with, HwpSet shape, bool autoSpell = false, bool anySpacing = false)
        {
            if (string.IsNullOrEmpty(what)) return 0;
            int list = cl, para = cp, pos = cpos, count = 0;
            Cancel();
            Move(0, 0, 0);
            while (Find(what, false, false, anySpacing) == 1)
            {
                int sp, spos, ep, epos;
                Selection(out sp, out spos, out ep, out epos);
                insAttr = shape == null ? L[sp].Cs[spos].A : L[sp].Cs[spos].A.With(shape);
                InsertText(with ?? "");
                if (autoSpell) FitParticle(with);
                count++;
            }
            Cancel();
            if (!Move(list, para, pos)) Move(0, 0, 0);
            return count > 0 ? 1 : 0;
        }

        /// <summary>The particles whose form follows the last syllable before them: with a final consonant, without one.</summary>
        static readonly string[][] Particles = { new[] { "으로", "로" }, new[] { "을", "를" }, new[] { "은", "는" }, new[] { "이", "가" }, new[] { "과", "와" } };

        /// <summary>
        /// 조사 자동 교정 (AutoSpell) of a replacement: the particle right after the caret takes the form that the new word's last
        /// syllable asks for ("녹지를", not "녹지을"; "로" after a final ㄹ too); a syllable that goes on a word ("공원이용") is left.
        /// </summary>
        void FitParticle(string word)
        {
            if (string.IsNullOrEmpty(word) || word[word.Length - 1] < '\uAC00' || word[word.Length - 1] > '\uD7A3') return;
            int final = (word[word.Length - 1] - 0xAC00) % 28;
            string after = new string(P.Cs.Skip(cpos).TakeWhile(c => c.Obj == null).Select(c => c.C).ToArray());
            foreach (var forms in Particles)
                foreach (string form in forms)
                {
                    bool ends = after.Length == form.Length || after.Length > form.Length && (after[form.Length] < '\uAC00' || after[form.Length] > '\uD7A3');
                    if (!after.StartsWith(form, StringComparison.Ordinal) || !ends && forms[1] != "로") continue;
                    string fit = final == 0 || final == 8 && forms[1] == "로" ? forms[1] : forms[0];
                    if (fit != form) { Select(cl, cp, cpos, cp, cpos + form.Length); InsertText(fit); }
                    return;
                }
        }

        // ---- fields and tables ----

        static string FieldBase(string name, out int index)
        {
            index = -1;
            int i = name.IndexOf("{{", StringComparison.Ordinal);
            if (i < 0) return name;
            int.TryParse(name.Substring(i + 2).TrimEnd('}'), out index);
            return name.Substring(0, i);
        }

        /// <summary>Fields in document order: the start marker, its list, paragraph and position.</summary>
        IEnumerable<Tuple<FieldMark, int, int, int>> Fields()
        {
            for (int l = 0; l < lists.Count; l++)
                for (int p = 0; p < lists[l].Count; p++)
                    for (int i = 0; i < lists[l][p].Cs.Count; i++)
                        if (lists[l][p].Cs[i].Obj is FieldMark) yield return Tuple.Create((FieldMark)lists[l][p].Cs[i].Obj, l, p, i);
        }

        /// <summary>The fields named name; name{{n}} is the n-th of them.</summary>
        List<Tuple<FieldMark, int, int, int>> FieldsNamed(string name)
        {
            int index;
            string bare = FieldBase(name, out index);
            var all = Fields().Where(f => string.Equals(f.Item1.Name, bare, StringComparison.OrdinalIgnoreCase)).ToList();
            return index < 0 ? all : all.Skip(index).Take(1).ToList();
        }

        /// <summary>Selects (or puts the caret at one end of) a field's contents: up to its end marker.</summary>
        void GoToField(Tuple<FieldMark, int, int, int> f, bool start, bool select)
        {
            int l = f.Item2, sp = f.Item3, spos = f.Item4 + 1, ep = sp, epos = spos;
            while (ep < lists[l].Count - 1 && !lists[l][ep].Cs.Skip(epos).Any(c => c.Obj != null)) { ep++; epos = 0; }
            while (epos < lists[l][ep].Cs.Count && lists[l][ep].Cs[epos].Obj == null) epos++;
            Cancel();
            if (select) Select(l, sp, spos, ep, epos);
            else if (start) Move(l, sp, spos);
            else Move(l, ep, epos);
        }

        FieldMark CaretField()
        {
            for (int p = cp, i = cpos - 1; p >= 0; p--, i = p >= 0 ? L[p].Cs.Count - 1 : 0)
                for (; i >= 0; i--)
                {
                    var obj = L[p].Cs[i].Obj;
                    if (obj is FieldMark) return (FieldMark)obj;
                    if (obj != null) return null;
                }
            return null;
        }

        IEnumerable<Tuple<Table, int, int, int>> Tables()
        {
            for (int p = 0; p < lists[0].Count; p++)
                for (int i = 0; i < lists[0][p].Cs.Count; i++)
                    if (lists[0][p].Cs[i].Obj is Table) yield return Tuple.Create((Table)lists[0][p].Cs[i].Obj, 0, p, i);
        }

        Tuple<Table, int, int, int> Anchor(Table t)
        {
            for (int l = 0; l < lists.Count; l++)
                for (int p = 0; p < lists[l].Count; p++)
                {
                    int i = lists[l][p].Cs.FindIndex(c => c.Obj == t);
                    if (i >= 0) return Tuple.Create(t, l, p, i);
                }
            return null;
        }

        internal object AnchorPos(Table t)
        {
            var a = Anchor(t);
            var set = new HwpSet("ListParaPos");
            set.SetItem("List", a == null ? 0 : a.Item2);
            set.SetItem("Para", a == null ? 0 : a.Item3);
            set.SetItem("Pos", a == null ? 0 : a.Item4);
            return set;
        }

        internal object NeighbourCtrl(Table t, int step)
        {
            var tables = Tables().Select(x => x.Item1).ToList();
            int i = tables.IndexOf(t) + step;
            return i >= 0 && i < tables.Count && tables.Contains(t) ? new HwpCtrlCodeObj(this, tables[i]) : null;
        }

        /// <summary>Moves to a cell of the caret's table: the row and column found from the current ones.</summary>
        bool MoveCell(Func<Table, int, int, Tuple<int, int>> target)
        {
            Table t;
            if (!cellTable.TryGetValue(cl, out t)) return false;
            int row = t.Rows.FindIndex(r => r.Contains(cl)), col = t.Rows[row].IndexOf(cl);
            var to = target(t, row, col);
            if (to == null || to.Item1 < 0 || to.Item1 >= t.Rows.Count || to.Item2 < 0 || to.Item2 >= t.Rows[to.Item1].Count) return false;
            Cancel();
            return Move(t.Rows[to.Item1][to.Item2], 0, 0);
        }

        static Tuple<int, int> Cell(int row, int col) { return Tuple.Create(row, col); }

        static Tuple<int, int> NextCell(Table t, int row, int col, int step)
        {
            col += step;
            if (col >= t.Rows[row].Count) { row++; col = 0; }
            if (col < 0 && --row >= 0) col = t.Rows[row].Count - 1;
            return Cell(row, col);
        }

        List<int> NewRow(Table t, int cols)
        {
            return Enumerable.Range(0, cols).Select(i => NewList(t, new List<Para> { new Para() })).ToList();
        }

        bool TableEdit(Action<Table, int, int> edit)
        {
            Table t;
            if (!cellTable.TryGetValue(cl, out t)) return false;
            int row = t.Rows.FindIndex(r => r.Contains(cl));
            edit(t, row, t.Rows[row].IndexOf(cl));
            IsModified = 1;
            return true;
        }

        void CreateTable(int rows, int cols)
        {
            var t = new Table();
            for (int r = 0; r < Math.Max(rows, 1); r++) t.Rows.Add(NewRow(t, Math.Max(cols, 1)));
            var para = P.Like();
            para.Cs.Add(new Ch { C = '\uFFFC', A = CurrentAttr(), Obj = t });
            Insert(new List<Para> { para });
            Move(t.Rows[0][0], 0, 0);
        }
    }
}
