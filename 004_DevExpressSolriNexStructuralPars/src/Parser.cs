/*
 * Static front end that routes every parse request to one shared ParserBase set through
 * ActiveParser. Each overload checks that a parser has been assigned, builds a ParserContext from
 * its arguments and runs the parse while holding a lock on that parser object, so parses from
 * different threads run one at a time. Overloads with an out bool catch any exception, log it and
 * return null with false instead of throwing. ActiveParser must be assigned before any Parse call.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser
{
    public class Parser
    {
        static ParserBase _ActiveParser;
        /// <summary>
        /// Throws a plain Exception when no parser has been assigned.
        /// </summary>
        static void ValidateActiveParser()
        {
            if (ActiveParser == null)
                throw new Exception("Parser.Parse: ActiveParser must be created before calling.");        
        }

        /// <summary>
        /// Builds the context from the active parser's own Context, RegionContext, TextStrings and
        /// CompilerDirectiveContext. The inner overload takes the same lock again, which a monitor
        /// allows on the same thread.
        /// </summary>
        public static LanguageElement Parse(ISourceReader sourceReader)
        {
            ValidateActiveParser();
            lock (_ActiveParser)
            {
                return Parse(new ParserContext()
                {
                    Context = ActiveParser.Context,
                    RegionContext = ActiveParser.RegionContext,
                    TextStrings = ActiveParser.TextStrings,
                    CompilerDirectiveContext = ActiveParser.CompilerDirectiveContext
                }, sourceReader);
            }
        }

        /// <summary>
        /// Registers parentDoc with the document's project when that is a ProjectElement, and sets
        /// only Context and Document. document must not be null, as it is dereferenced before
        /// parsing.
        /// </summary>
        public static LanguageElement Parse(VisualStudioDocument parentDoc, ISourceReader sourceReader, IDocument document)
        {
            ValidateActiveParser();
            lock (_ActiveParser)
            {
                ProjectElement Project = document.GetProjectElement() as ProjectElement;
                if (Project != null)
                    Project.AddVisualStudioDocument(parentDoc);

                return Parse(new ParserContext()
                {
                    Context = parentDoc,
                    Document = document
                }, sourceReader);
            }
        }

        public static LanguageElement Parse(SourceFile parentDoc, ISourceReader sourceReader, IDocument document)
        {
            ValidateActiveParser();
            // Copying the field into a local keeps the locked parser and the parser used the same
            // even if ActiveParser is reassigned meanwhile.
            ParserBase parser = _ActiveParser;
            lock (parser)
            {
                ParserContext Context = new ParserContext();
                Context.Context = parentDoc;
                // Region root, text strings and directive root all come from the source file, so
                // parentDoc must not be null.
                Context.RegionContext = parentDoc.RegionRootNode;
                Context.TextStrings = parentDoc.TextStrings;
                Context.CompilerDirectiveContext = parentDoc.CompilerDirectiveRootNode;
                Context.Document = document;
                return parser.Parse(Context, sourceReader);
            }
        }

        /// <summary>
        /// Asks the active parser for the SourceFile of that name, attaches it to projectElement,
        /// which must not be null, and parses it with no document.
        /// </summary>
        public static LanguageElement Parse(string sourceFileName, ISourceReader sourceReader, ProjectElement projectElement)
        {
            ValidateActiveParser();
            lock (_ActiveParser)
            {
                SourceFile sourceFile = ActiveParser.GetSourceFile(sourceFileName);
                projectElement.AddSourceFile(sourceFile);
                return Parse(sourceFile, sourceReader, null);
            }
        }

        public static LanguageElement Parse(LanguageElement context, ISourceReader reader, out bool result)
        {
            // Validation sits inside the try, so an unassigned parser also yields null and false
            // rather than an exception.
            try
            {
                ValidateActiveParser();
                LanguageElement Result = null;
                ParserBase parser = _ActiveParser;
                lock (parser)
                {
                    ParserContext Context = new ParserContext();
                    Context.Context = context;
                    // Region, text and directive context are filled only for a SourceFile; other
                    // contexts leave them unset.
                    if (context is SourceFile)
                    {
                        SourceFile VSIXContext = (context as SourceFile);
                        Context.RegionContext = VSIXContext.RegionRootNode;
                        Context.TextStrings = VSIXContext.TextStrings;
                        Context.CompilerDirectiveContext = VSIXContext.CompilerDirectiveRootNode;
                    }
                    Result = parser.Parse(Context, reader);
                }
                // Set true only after the parse returned without throwing.
                result = true;
                return Result;
            }
            catch (Exception e)
            {
                DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(e);
                result = false;
                return null;
            }
        }

        /// <summary>
        /// Passes the caller's context through unchanged.
        /// </summary>
        public static LanguageElement Parse(ParserContext parserContext, ISourceReader sourceReader)
        {
            ValidateActiveParser();
            ParserBase parser = _ActiveParser;
            lock (parser)
            {
                return parser.Parse(parserContext, sourceReader);
            }
        }

        public static LanguageElement Parse(ParserContext parserContext, ISourceReader sourceReader, out bool result)
        {
            try
            {
                LanguageElement Result = null;
                ValidateActiveParser();
                ParserBase parser = _ActiveParser;
                lock (parser)
                {
                    Result = parser.Parse(parserContext, sourceReader);
                }
                result = true;
                return Result;
            }
            catch(Exception e)
            {
                DevExpress.SolriNex.Diagnostics.Parser.Log.SendException(e);
                result = false; 
                return null;
            }
        }
        /// <summary>
        /// The setter does not wait for running parses; a parse already holding the old parser's
        /// lock finishes with that parser.
        /// </summary>
        public static ParserBase ActiveParser
        {
            get
            {
                return _ActiveParser;
            }
            set
            {
                _ActiveParser = value;
            }
        }
    }
}
