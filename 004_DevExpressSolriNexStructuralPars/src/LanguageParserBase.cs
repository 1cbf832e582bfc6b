/*
 * Abstract base for a language's parser services. Subclasses supply parsing, type-name mapping,
 * tokenizing, code generation and project loading. Shared helpers here turn comments into tokens,
 * name a token's display category and swap default literal values for named constants such as
 * String.Empty. The parser is created once through CreateParser on first use of Parser.
 */
using System;
using EnvDTE;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser
{
  public abstract class LanguageParserBase
  {
    /// <summary>
    /// Null until Parser is first read; after that it holds the one instance CreateParser returned.
    /// </summary>
    private ParserBase _Parser;

    protected abstract ParserBase CreateParser();

    public abstract string GetSimpleTypeName(string fullName);

    public abstract string GetFullTypeName(string simpleName);

    public abstract bool IsStandardType(string typeName);

    public abstract bool CheckKeyword(string keyword);

    public abstract bool CheckNumber(string number);

    public abstract string GetContinueStatement();

    public abstract TokenCollection GetTokenCollection(string text);

    public abstract bool IsProjectSupported(Project project);

    public abstract ProjectLoaderBase CreateProjectLoader();

    public abstract CodeGen GetCodeGenerator();

    public abstract string GenerateImplementsCode(Interface element, Member member, bool isFirstImplements);

    public abstract void ImplementInterfaceForType(TypeDeclaration type, Interface newInterface);

    public abstract void InheritType(TypeDeclaration type, TypeDeclaration ancestor);

    public abstract string GenerateInheritsCode(TypeDeclaration type, TypeDeclaration ancestor);

    public abstract Expression GetNullReferenceExpression();

    public abstract TypeReferenceExpression GetObjectTypeReferenceExpression();

    public abstract LanguageTokensBase Tokens { get; }
    public abstract string MemberAccessOperator { get; }

    private void AddTokens(TokenCollection collection, TokenQueueBase tokens)
    {
      if (collection == null || tokens == null)
        return;

      int nTokenCount = tokens.Count;
      for (int nIndex = 0; nIndex < nTokenCount; nIndex++)
      {
        Token token = tokens.Dequeue();
        if (token != null)
          collection.Add(token);
      }
    }

    /// <summary>
    /// Gives the type number stored in comment tokens. XML doc comments get a different value from
    /// other comments, and null gives -1.
    /// </summary>
    private int GetCommentType(Comment comment)
    {
      if (comment == null)
        return -1;

      if (comment is XmlDocComment)
        return 153;

      return 151;
    }

    /// <summary>
    /// Builds one token per non-null comment, copying its start and end positions, lines and
    /// offsets, and using the comment's Name as the token text. Tokens are added in the comments'
    /// order; null comments add nothing.
    /// </summary>
    protected void AddComments(TokenCollection collection, CommentCollection comments)
    {
      if (collection == null || comments == null)
        return;

      int nCommentCount = comments.Count;
      for (int nIndex = 0; nIndex < nCommentCount; nIndex++)
      {
        Comment comment = comments[nIndex];
        if (comment != null)
        {
          int nCommentType = GetCommentType(comment);
          Token newToken = new Token(comment.StartPos,
                                     comment.EndPos,
                                     comment.StartLine,
                                     comment.StartOffset,
                                     comment.EndLine,
                                     comment.EndOffset,
                                     nCommentType,
                                     comment.Name);
          collection.Add(newToken);
        }
      }
    }

    /// <summary>
    /// Checks run in a fixed order and the first match wins. A keyword is reported as "Keyword"
    /// before the identifier test is reached, and anything unmatched is "Text". The keyword and
    /// identifier tests use the token's value; the others use its type.
    /// </summary>
    public virtual string GetTokenCategory(Token token)
    {  // Override to make keyword extensible
      if (Tokens.IsKeyword(token.Value))
        return "Keyword";

      if (Tokens.IsDirective(token.Type))
        return "Preprocessor Keyword";

      if (Tokens.IsOperator(token.Type))
        return "Operator";

      if (Tokens.IsStringLiteral(token.Type))
        return "String";

      if (Tokens.IsNumber(token.Type))
        return "Number";

      if (Tokens.IsComment(token.Type))
        return "Comment";

      // The XML doc category name depends on the running Visual Studio version: "XML Doc Tag" from
      // VS2005 on, "XML Tag" before.
      if (Tokens.IsXmlDocComment(token.Type))
        if (VisualStudioManager.VersionAtLeast(VisualStudioVersion.VS2005))
          return "XML Doc Tag";
        else
          return "XML Tag";

      if (Tokens.IsIdentifier(token.Value))
        return "Identifier";

      return "Text";
    }

    public virtual ElementBuilder GetElementBuilder()
    {
      return new ElementBuilder();
    }

    /// <summary>
    /// Builds a qualifier.reference expression with an empty source range; for example ("Char",
    /// "MinValue") gives Char.MinValue.
    /// </summary>
    protected virtual Expression GetQualifiedElementReferernce(string qualifier, string reference)
    {
      ElementReferenceExpression qualifierExpression = new ElementReferenceExpression(qualifier);
      QualifiedElementReference qualifiedReference = new QualifiedElementReference(qualifierExpression, reference, SourceRange.Empty);
      return qualifiedReference;
    }

    protected virtual Expression GetDefaultStringValue(PrimitiveExpression primitive)
    {
      // The cast is only reached after GetDefaultValueExpression has confirmed the value is a
      // string. An empty string becomes String.Empty; any other text keeps the literal.
      string value = (string)primitive.PrimitiveValue;
      if (value.Length == 0)
        return GetQualifiedElementReferernce("String", "Empty");
      return primitive;
    }

    protected virtual Expression GetDefaultCharValue(PrimitiveExpression primitive)
    {
      char value = (char)primitive.PrimitiveValue;
      // A '\0' value becomes Char.MinValue; other characters keep the literal.
      if (value == Char.MinValue)
        return GetQualifiedElementReferernce("Char", "MinValue");

      return primitive;
    }

    protected virtual Expression GetDefaultDateTimeValue(PrimitiveExpression primitive)
    {
      DateTime value = (DateTime)primitive.PrimitiveValue;
      if (value == DateTime.MinValue)
        return GetQualifiedElementReferernce("DateTime", "MinValue");

      return primitive;
    }

    /// <summary>
    /// Dispatches on the runtime type of the literal's value. A null value matches none of the
    /// tests and is returned unchanged, as are numbers and every other type.
    /// </summary>
    public virtual Expression GetDefaultValueExpression(PrimitiveExpression primitive)
    {
      if (primitive == null)
        return null;

      if (primitive.PrimitiveValue is string)
        return GetDefaultStringValue(primitive);

      if (primitive.PrimitiveValue is char)
        return GetDefaultCharValue(primitive);

      if (primitive.PrimitiveValue is DateTime)
        return GetDefaultDateTimeValue(primitive);

      return primitive;
    }

    public ParserBase Parser
    {
      get
      {
        // Created on first access and then reused by every later read.
        if (_Parser == null)
          _Parser = CreateParser();
        return _Parser;
      }
    }

    /// <summary>
    /// False unless a language overrides it.
    /// </summary>
    public virtual bool SupportsMacroses
    {
      get
      {
        return false;
      }
    }
  }
}
