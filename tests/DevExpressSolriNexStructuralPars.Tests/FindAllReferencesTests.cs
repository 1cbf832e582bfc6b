using System;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Host = DevExpressSolriNexStructuralPars.Tests.ParameterTests.Host;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // IElement.FindAllReferences on the full tree (issue 51): a class Cart with a field used four times and a
    // method called twice, as a statement and inside an expression.
    public class FindAllReferencesTests : IDisposable
    {
        readonly Variable total = new Variable("int", "total");
        readonly Method add = new Method("void", "Add");
        readonly SourceFile file = new SourceFile("Cart.cs");

        static SourceRange At(int line, int offset, string name)
        {
            return new SourceRange(line, offset, line, offset + name.Length);
        }

        public FindAllReferencesTests()
        {
            ParserServices.RegisterSourceModelService((ISourceModelService)new Host(typeof(ISourceModelService)).GetTransparentProxy());
            ParserServices.RegisterLanguageService((ILanguageService)new Host(typeof(ILanguageService)).GetTransparentProxy());
            ParserServices.RegisterProfilingService((IProfilingService)new Host(typeof(IProfilingService)).GetTransparentProxy());
            Method sum = new Method("int", "Sum");
            for (int line = 3; line <= 6; line++)
                (line < 5 ? add : sum).AddNode(new Return(new ElementReferenceExpression("total", At(line, 10, "total"))));
            MethodCall statement = new MethodCall(new MethodReferenceExpression("Add", At(7, 3, "Add")));
            statement.NameRange = At(7, 3, "Add");
            sum.AddNode(statement);
            MethodReferenceExpression reference = new MethodReferenceExpression("Add", At(8, 10, "Add"));
            MethodCallExpression call = new MethodCallExpression(reference);
            call.AddNode(reference);
            sum.AddNode(new Return(call));
            Class cart = new Class("Cart");
            cart.AddNode(total);
            cart.AddNode(add);
            cart.AddNode(sum);
            file.AddNode(cart);
        }

        public void Dispose()
        {
            ParserServices.UnregisterProfilingService();
            ParserServices.UnregisterLanguageService();
            ParserServices.UnregisterSourceModelService();
        }

        [Fact]
        public void EachReferenceInAFileIsFound()
        {
            Assert.Equal(4, ((IElement)total).FindAllReferences(file).Count);
        }

        [Fact]
        public void AMethodsCallsAreFound()
        {
            IElementCollection calls = ((IElement)add).FindAllReferences(file);
            Assert.Equal(2, calls.Count);
            Assert.IsType<MethodCall>(calls[0]);
            Assert.IsType<MethodCallExpression>(calls[1]);
        }

        [Fact]
        public void WithNoScopeTheSearchInASolutionReturns()
        {
            ProjectElement project = new ProjectElement("Shop");
            project.AddSourceFile(file);
            new SolutionElement().AddNode(project);
            Assert.Empty(((IElement)total).FindAllReferences());
        }
    }
}
