using System;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Host = DevExpressSolriNexStructuralPars.Tests.ParameterTests.Host;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // IElement.FindAllReferences on the full tree (issues 51, 58): a class Cart with a field used four times and a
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
            total.Visibility = MemberVisibility.Public;
            add.MethodType = MethodTypeEnum.Procedure;
            Method sum = new Method("int", "Sum");
            sum.MethodType = MethodTypeEnum.Function;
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

        // Files put into a project of a solution (as Parser.Parse and OpenDiskFile put them), with no scope: the
        // field's uses in method bodies, through a qualifier in another file (basket.total), and the method's calls.
        [Fact]
        public void WithNoScopeTheSearchInASolutionFindsItsReferences()
        {
            SourceFile till = new SourceFile("Till.cs");
            Class type = new Class("Till");
            Method ring = new Method("void", "Ring");
            ring.MethodType = MethodTypeEnum.Procedure;
            ring.AddParameter(new Param("Cart", "basket"));
            Assignment assignment = new Assignment();
            assignment.LeftSide = new QualifiedElementReference(new ElementReferenceExpression("basket", At(3, 5, "basket")), "total", At(3, 12, "total"));
            assignment.Expression = new PrimitiveExpression("0");
            ring.AddNode(assignment);
            type.AddNode(ring);
            till.AddNode(type);
            ProjectElement project = new ProjectElement("Shop");
            project.AddSourceFile(file);
            project.AddSourceFile(till);
            new SolutionElement().AddNode(project);

            IElementCollection references = ((IElement)total).FindAllReferences();
            Assert.Equal(5, references.Count);
            Assert.Single(references, reference => reference.IsParentedBy(till));
            IElementCollection calls = ((IElement)add).FindAllReferences();
            Assert.Equal(2, calls.Count);
            Assert.All(calls, call => Assert.True(call.IsParentedBy(file)));
        }

        // A call through an interface matches the implementing method by parameter types, that the project's core
        // assembly gives (int: System.Int32) once the host has loaded it.
        [Fact]
        public void TheCoreAssemblyGivesItsTypes()
        {
            AssemblyReference core = new ProjectElement("Shop").SourceModel.CoreAssembly;
            core.AssemblyModel.LoadIfNeeded();
            Assert.IsAssignableFrom<ITypeElement>(core.FindElementByFullName("System.Int32", true, true));
        }
    }
}
