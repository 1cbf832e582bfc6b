/*
 * Replaces a source range with new text and, when the text spans several lines or single-line
 * blocks are requested, wraps the enclosing statement in block start and end tags supplied by the
 * current language. DefineBlockChanges runs first: it finds the parenting statement at the range
 * start, asks for block information and prepares up to two insert changes. Execute then runs the
 * base replacement, restores link ranges and applies the tags. AddFileChanges emits the start tag,
 * the base change and the end tag, in that order. A shared DocChangeContext lets each statement
 * get its tags only once across several changes.
 */
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core.Replacement
{

    public class SmartSetTextChange : IndentionSetTextChange
    {

        /// <summary>
        /// Link ranges restored relative to Range.Start once the text is set; entries that lack a
        /// list get a default one first.
        /// </summary>
        private LinkRangeCollection _LinkRanges;
        private bool _AddBlockIfSingleLine;

        /// <summary>
        /// Pending tag inserts built by DefineBlockChanges for the current run; either one stays
        /// null when the language gives no point or no tag for it.
        /// </summary>
        private IndentionInsertTextChange _BlockStartChange;
        private IndentionInsertTextChange _BlockEndChange;

        private bool _NeedProcessText;

        public SmartSetTextChange(DocChangeElement parent)
            : base(parent)
        {
            SetEmptyFields();
        }


        public SmartSetTextChange(DocChangeElement parent, SourceRange range, string newText)
            : base(parent, range, newText)
        {
            SetEmptyFields();
        }

        private void SetEmptyFields()
        {
            _NeedProcessText = true;
            _LinkRanges = new LinkRangeCollection();
            _AddBlockIfSingleLine = false;
        }


        /// <summary>
        /// Returns null when there is no file node or no parenting statement at Range.Start.
        /// </summary>
        private ParentingStatement GetParentStatement()
        {
            //find file node
            LanguageElement fileNode = Parent.FileNode;
            if (fileNode == null)
                return null;

            // In an ASP file the search runs on its code node when that node exists.
            if (fileNode is IAspSourceFile)
            {
                IAspSourceFile aspSourceFile = (IAspSourceFile)fileNode;
                if (aspSourceFile.Code != null)
                    fileNode = aspSourceFile.Code;
            }

            SourcePoint position = Range.Start;
            ParentingStatement parentStatement = fileNode.GetNearestParentingStatement(position);
            if (parentStatement == null)
                return null;

            // The nearest statement need not contain the point; when the point is not in its
            // nodes, the parent parenting statement is used instead.
            if (!parentStatement.PointInNodes(position))
                parentStatement = parentStatement.GetParentParentingStatement();
            return parentStatement;
        }

        private BlockInformationArgs GetBlockInformationArgs(DocChangeContext context)
        {
            // Empty text, or text that needs no block, yields no tag changes at all.
            if (string.IsNullOrEmpty(NewText) || !NeedAddBlockChanges())
                return null;

            // Without a context the source is reparsed if its text changed, so the statement
            // lookup sees the current text, unless the parent is in single-parsing mode.
            if (context == null && !Parent.SingleParsing)
                SolriNex.Source.ParseIfTextChanged();

            ParentingStatement parentStatement = GetParentStatement();
            if (parentStatement == null)
                return null;

            BlockInformationArgs blockInformation = SolriNex.Language.GetBlockNecessityInformation(parentStatement);
            if (context == null)
                return blockInformation;

            // With a context, the first change that touches a statement records it, and later
            // changes on the same statement get null, so its tags are not added twice.
            if (context.HasStatement(parentStatement))
                return null;

            context.AddStatement(parentStatement);
            return blockInformation;
        }

        private void DefineBlockChanges(DocChangeContext context)
        {
            // Cleared first, so tag changes from an earlier call are never reused when this call
            // finds no block information.
            _BlockStartChange = null;
            _BlockEndChange = null;
            BlockInformationArgs blockInformation = GetBlockInformationArgs(context);
            if (blockInformation == null)
                return;

            // A tag change is built only when both its point and its text are set; the start and
            // end tags are decided separately, so only one of them may be created.
            if (blockInformation.BlockStartPoint != SourcePoint.Empty && blockInformation.BlockStartTag != string.Empty)
            {
                _BlockStartChange = new IndentionInsertTextChange(Parent, blockInformation.BlockStartPoint, blockInformation.BlockStartTag);
                _BlockStartChange.PushStartBorder = false;
                _BlockStartChange.PushEndBorder = false;
            }
            if (blockInformation.BlockEndPoint != SourcePoint.Empty && blockInformation.BlockEndTag != string.Empty)
            {
                _BlockEndChange = new IndentionInsertTextChange(Parent, blockInformation.BlockEndPoint, blockInformation.BlockEndTag);
                _BlockEndChange.PushStartBorder = true;
                _BlockEndChange.PushEndBorder = true;
            }
        }

        private void SetListForCorruptedLinks()
        {
            if (_LinkRanges == null || Parent == null)
                return;

            // Only entries without a list are touched; if Parent has no default list for the link
            // text, the entry is left as it is.
            for (int i = 0; i < _LinkRanges.Count; i++)
            {
                if (_LinkRanges[i].List == null)
                {
                    ILinkedIdentifierList linksList = Parent.GetDefaultLinksList(_LinkRanges[i].LinkText);
                    if (linksList != null)
                        _LinkRanges[i].List = linksList;
                }
            }
        }

        private void RestoreLinks()
        {
            if (string.IsNullOrEmpty(NewText) || _LinkRanges == null)
                return ;

            SetListForCorruptedLinks();
            // Runs after the base change, so the links are placed relative to Range.Start of the
            // new text.
            _LinkRanges.RestoreToDocument(Range.Start);
        }

        private void AddBlocks()
        {
            // The start tag is executed before the end tag.
            if (_BlockStartChange != null)
                _BlockStartChange.Execute();
            if (_BlockEndChange != null)
                _BlockEndChange.Execute();
        }

        private void AddStartBlockFileChanges(FileChangeCollection fileChanges, DocChangeContext context)
        {
            if (_BlockStartChange == null)
                return;
            // The start tag gets weight 0 and the end tag weight 2, so the two tags carry
            // different weights on either side of the base change added between them.
            _BlockStartChange.Weight = 0;
            _BlockStartChange.AddFileChanges(fileChanges, context);
        }

        private void AddEndBlockFileChanges(FileChangeCollection fileChanges, DocChangeContext context)
        {
            if (_BlockEndChange == null)
                return;
            _BlockEndChange.Weight = 2;
            _BlockEndChange.AddFileChanges(fileChanges, context);
        }

        private void AddBlockFileChanges(FileChangeCollection fileChanges, DocChangeContext context)
        {
            AddStartBlockFileChanges(fileChanges, context);
            AddEndBlockFileChanges(fileChanges, context);
        }

        protected virtual bool NeedAddBlockChanges()
        {
            if (string.IsNullOrEmpty(NewText))
                return false;

            // For example, text with two lines returns true when CountLines reports 2. One-line
            // text returns true only when AddBlockIfSingleLine is set.
            int newTextLinesCount = SolriNex.StrUtil.CountLines(NewText);
            return newTextLinesCount > 1 || _AddBlockIfSingleLine;
        }

        public override void Execute()
        {
            // A null context means no per-statement deduplication and a possible reparse before
            // block information is read.
            Execute(null);
        }


        public override void Execute(DocChangeContext context)
        {
            if (!CanBeExecuted())
                return;

            // Block information is gathered before the base change alters the text, using
            // Range.Start as it stands at that moment.
            DefineBlockChanges(context);
            try
            {
                base.Execute(context);
            }
            finally
            {
                // Links and tags are applied even when the base change throws.
                RestoreLinks();
                AddBlocks();
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void AddFileChanges(FileChangeCollection fileChanges, DocChangeContext context)
        {
            if (!CanFormFileChange())
                return;

            DefineBlockChanges(context);
            // The start tag is added before the base change and the end tag after it, the latter
            // even when adding the base change throws.
            AddStartBlockFileChanges(fileChanges, context);
            try
            {
                base.AddFileChanges(fileChanges, context);
            }
            finally
            {
                AddEndBlockFileChanges(fileChanges, context);
            }
        }

        public bool NeedProcessText
        {
            get { return _NeedProcessText; }
        }

        public LinkRangeCollection LinkRanges
        {
            get { return _LinkRanges; }
        }

        /// <summary>
        /// Setting this to true before Execute makes single-line text receive block tags too;
        /// SmartInsertTextChange asks for tags for any non-empty text regardless of this flag.
        /// </summary>
        public bool AddBlockIfSingleLine
        {
            get { return _AddBlockIfSingleLine; }
            set { _AddBlockIfSingleLine = value; }
        }
    }
}
