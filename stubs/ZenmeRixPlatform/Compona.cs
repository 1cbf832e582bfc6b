// Stand-in for the vendor's syntax-highlighting editor control (DevExpress.ZenmeRix.Controls.Compona)
// with the members the plug-in core (001) calls: a document of text lines with its parser's
// language, the control that shows it with a caret and a selection, the language read from a
// syntax file (its name; the blocks a plug-in adds are kept on it), and the blocks, scopes,
// patterns and styles a syntax extension builds. Nothing here colours text: the control draws the
// lines plainly.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace DevExpress.ZenmeRix.Controls.Compona.SourceCode
{
    /// <summary>
    /// A place in a document: line and column, both from 0.
    /// </summary>
    public struct TextPoint
    {
        private readonly int _Line;
        private readonly int _Column;

        public TextPoint(int line, int column)
        {
            _Line = line;
            _Column = column;
        }

        public int Line { get { return _Line; } }
        public int Column { get { return _Column; } }
    }

    public class TextStyle
    {
        public bool Bold { get; set; }
        public Color ForeColor { get; set; }
    }

    /// <summary>
    /// A text to match, with the escape that keeps it from matching (empty: none).
    /// </summary>
    public class Pattern
    {
        private readonly string _Text;
        private readonly bool _IsComplex;
        private readonly bool _IsSeparator;
        private readonly bool _IsKeyword;
        private readonly string _Escape;

        public Pattern(string text, bool isComplex, bool isSeparator, bool isKeyword)
            : this(text, isComplex, isSeparator, isKeyword, string.Empty)
        {
        }

        public Pattern(string text, bool isComplex, bool isSeparator, bool isKeyword, string escape)
        {
            _Text = text;
            _IsComplex = isComplex;
            _IsSeparator = isSeparator;
            _IsKeyword = isKeyword;
            _Escape = escape;
        }

        public string Text { get { return _Text; } }
        public string Escape { get { return _Escape; } }
    }

    /// <summary>
    /// Where a block starts and the patterns that end it.
    /// </summary>
    public class Scope
    {
        private readonly List<Pattern> _EndPatterns = new List<Pattern>();

        public Pattern Start { get; set; }
        public List<Pattern> EndPatterns { get { return _EndPatterns; } }
        public TextStyle Style { get; set; }
    }

    public class BlockType
    {
        private readonly List<Scope> _ScopePatterns = new List<Scope>();
        private readonly List<BlockType> _ChildBlocks = new List<BlockType>();

        public bool MultiLine { get; set; }
        public List<Scope> ScopePatterns { get { return _ScopePatterns; } }
        public List<BlockType> ChildBlocks { get { return _ChildBlocks; } }
        public TextStyle Style { get; set; }
    }

    public class Language
    {
        private readonly BlockType _MainBlock = new BlockType();

        public string Name { get; set; }
        public BlockType MainBlock { get { return _MainBlock; } }
    }

    /// <summary>
    /// Reads a language from a syntax file: an XML document whose root names the language.
    /// </summary>
    public class SyntaxLoader
    {
        public Language Load(string fileName)
        {
            XmlDocument document = new XmlDocument();
            document.Load(fileName);
            Language language = new Language();
            if (document.DocumentElement != null)
                language.Name = document.DocumentElement.GetAttribute("Name");
            return language;
        }
    }

    public class Parser
    {
        public Language Language { get; private set; }

        public void Init(Language language)
        {
            Language = language;
        }
    }

    /// <summary>
    /// The text of the control, a list of lines.
    /// </summary>
    public class SyntaxDocument
    {
        private readonly List<string> _Lines = new List<string>() { string.Empty };
        private readonly Parser _Parser = new Parser();

        public event EventHandler Change;

        public Parser Parser { get { return _Parser; } }

        public IList<string> Lines { get { return _Lines.AsReadOnly(); } }

        /// <summary>
        /// Inserts the text at the column of the line (past the end: at the end); line breaks
        /// in it start new lines. Returns where the inserted text ends.
        /// </summary>
        public TextPoint InsertText(string text, int column, int line, bool storeUndo)
        {
            line = Math.Max(0, Math.Min(line, _Lines.Count - 1));
            column = Math.Max(0, Math.Min(column, _Lines[line].Length));
            string head = _Lines[line].Substring(0, column);
            string tail = _Lines[line].Substring(column);
            string[] parts = (text ?? string.Empty).Replace("\r\n", "\n").Split('\n');
            _Lines[line] = head + parts[0];
            for (int i = 1; i < parts.Length; i++)
                _Lines.Insert(line + i, parts[i]);
            int lastLine = line + parts.Length - 1;
            int endColumn = _Lines[lastLine].Length;
            _Lines[lastLine] += tail;
            OnChange();
            return new TextPoint(lastLine, endColumn);
        }

        /// <summary>
        /// Removes the text from start up to end.
        /// </summary>
        public void DeleteRange(TextPoint start, TextPoint end)
        {
            if (end.Line < start.Line || (end.Line == start.Line && end.Column <= start.Column))
                return;
            string head = _Lines[start.Line].Substring(0, Math.Min(start.Column, _Lines[start.Line].Length));
            string endLine = _Lines[Math.Min(end.Line, _Lines.Count - 1)];
            string tail = endLine.Substring(Math.Min(end.Column, endLine.Length));
            _Lines.RemoveRange(start.Line + 1, Math.Min(end.Line, _Lines.Count - 1) - start.Line);
            _Lines[start.Line] = head + tail;
            OnChange();
        }

        private void OnChange()
        {
            if (Change != null)
                Change(this, EventArgs.Empty);
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.Compona.Windows.Forms
{
    using DevExpress.ZenmeRix.Controls.Compona.SourceCode;

    public class Caret
    {
        public TextPoint Position { get; set; }
    }

    /// <summary>
    /// The selected text, from Start to End; empty when they are equal.
    /// </summary>
    public class Selection
    {
        private readonly SyntaxBoxControl _Control;

        internal Selection(SyntaxBoxControl control)
        {
            _Control = control;
        }

        public TextPoint Start { get; set; }
        public TextPoint End { get; set; }

        /// <summary>
        /// Removes the selected text; the caret and the (now empty) selection go to where it started.
        /// </summary>
        public void Delete()
        {
            _Control.Document.DeleteRange(Start, End);
            End = Start;
            _Control.Caret.Position = Start;
        }
    }

    /// <summary>
    /// The editor control: it draws its document's lines in its font.
    /// </summary>
    public class SyntaxBoxControl : Control
    {
        private readonly SyntaxDocument _Document = new SyntaxDocument();
        private readonly Caret _Caret = new Caret();
        private readonly Selection _Selection;

        public SyntaxBoxControl()
        {
            _Selection = new Selection(this);
            _Document.Change += delegate { Invalidate(); };
        }

        public SyntaxDocument Document { get { return _Document; } }
        public Caret Caret { get { return _Caret; } }
        public Selection Selection { get { return _Selection; } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int lineHeight = Font.Height;
            for (int i = 0; i < _Document.Lines.Count; i++)
                TextRenderer.DrawText(e.Graphics, _Document.Lines[i], Font, new Point(0, i * lineHeight), ForeColor);
        }
    }
}
