/*
 * Builds query expressions clause by clause and runs QueryExpressionTranslator over them, then
 * walks the resulting chain of method calls from the outside in. A C#-answering language service
 * is registered only for the duration of each translation. Each translated clause becomes a call
 * whose qualifier is the parenthesized previous stage and whose single argument is a lambda over
 * the range variable n. LambdaOf peels off one such call and returns its inner qualifier. As a
 * result, the tests read the chain backwards: last clause first, source name last.
 */
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.Query;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Query.QueryExpressionTranslator turning a C# query into the calls it stands for.
    public class QueryExpressionTranslatorTests
    {
        // The host's language service, answering as the C# one for what the translator asks (the
        // language and its case sensitivity); nothing else is asked.
        class CSharpLanguage : RealProxy
        {
            public CSharpLanguage() : base(typeof(ILanguageService)) { }

            public override IMessage Invoke(IMessage message)
            {
                IMethodCallMessage call = (IMethodCallMessage)message;
                string name = call.MethodName;
                // Only IsCSharp and IsCaseSensitive (true) and IsBasic (false) have answers. Any
                // other member gets null, and the assertion then fails the test, so a new question
                // from the translator shows up here.
                object value = name == "get_IsCSharp" || name == "get_IsCaseSensitive" ? (object)true : name == "get_IsBasic" ? (object)false : null;
                Assert.NotNull(value);
                return new ReturnMessage(value, null, 0, call.LogicalCallContext, call);
            }
        }

        static LanguageElement Translate(params Expression[] clauses)
        {
            // The service is registered for this translation only; the finally block removes it
            // even if Translate throws.
            ParserServices.RegisterLanguageService((ILanguageService)new CSharpLanguage().GetTransparentProxy());
            try
            {
                QueryExpression query = new QueryExpression();
                foreach (Expression clause in clauses)
                    query.AddDetailNode(clause);
                return new QueryExpressionTranslator().Translate(query);
            }
            finally
            {
                ParserServices.UnregisterLanguageService();
            }
        }

        static FromExpression From(string name, string source)
        {
            FromExpression from = new FromExpression();
            // A single in-clause binds the range variable name to a reference to the source.
            from.AddInExpression(new InExpression(new QueryIdent(name), new ElementReferenceExpression(source)));
            return from;
        }

        static SelectExpression Select(Expression expression)
        {
            SelectExpression select = new SelectExpression();
            select.AddReturnedExpression(expression);
            return select;
        }

        // A call (qualifier).Name(n => ...): what the lambda of its one parameter returns.
        static Expression LambdaOf(LanguageElement element, string name, out Expression qualifier)
        {
            MethodCallExpression call = Assert.IsType<MethodCallExpression>(element);
            Assert.Equal(name, call.Name);
            // The qualifier must be parenthesized; its inner expression is either the previous
            // call in the chain or the source reference.
            qualifier = Assert.IsType<ParenthesizedExpression>(call.Reference.Qualifier).Expression;
            // The call must take exactly one argument, and that argument must be a lambda.
            LambdaExpression lambda = Assert.IsAssignableFrom<LambdaExpression>(Assert.Single(call.Arguments));
            Assert.Equal("n", lambda.Parameters[0].Name);
            Assert.Equal(1, lambda.ParameterCount);
            // The lambda's body is taken as its last node.
            return Assert.IsAssignableFrom<Expression>(lambda.Nodes[lambda.NodeCount - 1]);
        }

        [Fact]
        public void WhereAndSelectBecomeCallsOnTheSource()
        {
            // from n in numbers where n > 2 select n * 10  >>  numbers.Where(n => n > 2).Select(n => n * 10)
            RelationalOperation condition = new RelationalOperation(new ElementReferenceExpression("n"), RelationalOperator.GreaterThan, new PrimitiveExpression("2"));
            BinaryOperatorExpression projection = new BinaryOperatorExpression(new ElementReferenceExpression("n"), BinaryOperatorType.Multiply, new PrimitiveExpression("10"));

            LanguageElement translated = Translate(From("n", "numbers"), new WhereExpression(condition), Select(projection));

            Expression where;
            // The outermost call is Select, and its qualifier holds the Where call.
            BinaryOperatorExpression selected = Assert.IsType<BinaryOperatorExpression>(LambdaOf(translated, "Select", out where));
            Assert.Equal(BinaryOperatorType.Multiply, selected.BinaryOperator);
            Assert.Equal("10", selected.RightSide.Name);
            Expression source;
            // One level in, Where's qualifier is the bare source reference.
            RelationalOperation tested = Assert.IsType<RelationalOperation>(LambdaOf(where, "Where", out source));
            Assert.Equal(RelationalOperator.GreaterThan, tested.RelationalOperator);
            Assert.Equal("n", tested.LeftSide.Name);
            Assert.Equal("numbers", Assert.IsType<ElementReferenceExpression>(source).Name);
        }

        [Fact]
        public void SelectingTheRangeVariableAddsNoSelect()
        {
            // from n in numbers where n > 2 select n  >>  numbers.Where(n => n > 2)
            RelationalOperation condition = new RelationalOperation(new ElementReferenceExpression("n"), RelationalOperator.GreaterThan, new PrimitiveExpression("2"));

            // A select of just n as the final clause adds nothing, so Where is the outermost call.
            LanguageElement translated = Translate(From("n", "numbers"), new WhereExpression(condition), Select(new ElementReferenceExpression("n")));

            Expression source;
            Assert.IsType<RelationalOperation>(LambdaOf(translated, "Where", out source));
            // Where sits directly on numbers, with no Select in between.
            Assert.Equal("numbers", source.Name);
        }

        [Fact]
        public void ClausesAfterASelectOfTheRangeVariableAreKept()
        {
            // from n in numbers select n where n > 2  >>  numbers.Select(n => n).Where(n => n > 2)
            RelationalOperation condition = new RelationalOperation(new ElementReferenceExpression("n"), RelationalOperator.GreaterThan, new PrimitiveExpression("2"));

            // Here the select of n comes before another clause, so it must survive as a call.
            LanguageElement translated = Translate(From("n", "numbers"), Select(new ElementReferenceExpression("n")), new WhereExpression(condition));

            Expression select;
            Assert.IsType<RelationalOperation>(LambdaOf(translated, "Where", out select));
            Expression source;
            // Where's qualifier is Select(n => n), whose body is the name n and whose own
            // qualifier is numbers.
            Assert.Equal("n", LambdaOf(select, "Select", out source).Name);
            Assert.Equal("numbers", source.Name);
        }
    }
}
