using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A token of a language's text: where it stands (positions, lines and offsets), its type code and its text.
	/// </summary>
	public class Token {
		public Token(int startPosition, int endPosition, int startLine, int startOffset, int endLine, int endOffset, int type, string value) {
			StartPosition = startPosition;
			EndPosition = endPosition;
			StartLine = startLine;
			StartOffset = startOffset;
			EndLine = endLine;
			EndOffset = endOffset;
			Type = type;
			Value = value;
		}
		/// <summary>
		/// A token made up rather than read (no positions in a text).
		/// </summary>
		public Token(int startLine, int startOffset, int endLine, int endOffset, int type, string value)
			: this(0, 0, startLine, startOffset, endLine, endOffset, type, value) {
		}
		public int StartPosition { get; private set; }
		public int EndPosition { get; private set; }
		public int StartLine { get; private set; }
		public int StartOffset { get; private set; }
		public int EndLine { get; private set; }
		public int EndOffset { get; private set; }
		public int Type { get; private set; }
		public string Value { get; private set; }
		/// <summary>The columns (from 1) the token starts and ends at, and the length of its text.</summary>
		public int Column { get { return StartOffset; } }
		public int EndColumn { get { return EndOffset; } }
		public int Length { get { return Value == null ? 0 : Value.Length; } }
	}
	/// <summary>
	/// The tokens of a text, in order.
	/// </summary>
	public class TokenCollection : List<Token> {
	}
	/// <summary>
	/// The tokens a language's scanner queues as it reads, taken off in order.
	/// </summary>
	public abstract class TokenQueueBase {
		readonly Queue<Token> _Tokens = new Queue<Token>();
		public int Count {
			get { return _Tokens.Count; }
		}
		public void Enqueue(Token token) {
			_Tokens.Enqueue(token);
		}
		public Token Dequeue() {
			return _Tokens.Dequeue();
		}
	}
	/// <summary>
	/// What a language's token type codes and texts are: keywords, directives, operators, literals, comments and
	/// identifiers. Comments and XML doc comments have the codes LanguageParserBase gives them (151 and 153).
	/// </summary>
	public abstract class LanguageTokensBase {
		public const int CommentTokenType = 151;
		public const int XmlDocCommentTokenType = 153;
		public abstract bool IsKeyword(string text);
		public abstract bool IsDirective(int type);
		public abstract bool IsOperator(int type);
		public abstract bool IsStringLiteral(int type);
		public abstract bool IsNumber(int type);
		public virtual bool IsComment(int type) {
			return type == CommentTokenType;
		}
		public virtual bool IsXmlDocComment(int type) {
			return type == XmlDocCommentTokenType;
		}
		/// <summary>
		/// A letter or underscore, then letters, digits and underscores.
		/// </summary>
		public virtual bool IsIdentifier(string text) {
			if(string.IsNullOrEmpty(text) || !(char.IsLetter(text[0]) || text[0] == '_'))
				return false;
			for(int i = 1; i < text.Length; i++)
				if(!(char.IsLetterOrDigit(text[i]) || text[i] == '_'))
					return false;
			return true;
		}
	}
}
