/*
 * Builds small full-tree source files in code and checks what IElement.FindAllReferences and
 * SourceTreeResolver find. The cases are a field's and a method's uses in one file, uses across
 * the files of a solution searched with no scope, an initialized field, a call through an
 * interface, and a protected internal member seen from a derived type in another project. xUnit
 * makes a new instance for each test, so the constructor registers Host proxies as the parser's
 * services and builds Cart.cs fresh each time, and Dispose unregisters them. Two tests also
 * register a C# language host and a SourceTreeResolver.
 */
using System;
using System.Runtime.Remoting.Messaging;
using MethodCall = DevExpress.SolriNex.StructuralParser.MethodCall;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Host = DevExpressSolriNexStructuralPars.Tests.ParameterTests.Host;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // IElement.FindAllReferences on the full tree: a class Cart with a field used four times and a
    // method called twice, as a statement and inside an expression.
    public class FindAllReferencesTests : IDisposable
    {
        /// <summary>
        /// The field and the method are fields of the test class, so the tests can search for them
        /// after the constructor places them in Cart.
        /// </summary>
        readonly Variable total = new Variable("int", "total");
        readonly Method add = new Method("void", "Add");
        /// <summary>
        /// Cart.cs is the file the first two tests search and the later ones put into a solution.
        /// </summary>
        readonly SourceFile file = new SourceFile("Cart.cs");

        static SourceRange At(int line, int offset, string name)
        {
            return new SourceRange(line, offset, line, offset + name.Length);
        }

        public FindAllReferencesTests()
        {
            // Each service is a transparent proxy of ParameterTests.Host for its interface,
            // registered before any element is built.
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
            // The same reference object is the call's target and also one of its child nodes.
            call.AddNode(reference);
            sum.AddNode(new Return(call));
            Class cart = new Class("Cart");
            cart.AddNode(total);
            cart.AddNode(add);
            cart.AddNode(sum);
            file.AddNode(cart);
        }

        /// <summary>
        /// Unregisters in the reverse order of registration.
        /// </summary>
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
            // The solution exists only as the project's parent; no variable holds it.
            new SolutionElement().AddNode(project);

            IElementCollection references = ((IElement)total).FindAllReferences();
            // Five: the four uses in Cart.cs plus basket.total in Till.cs.
            Assert.Equal(5, references.Count);
            Assert.Single(references, reference => reference.IsParentedBy(till));
            IElementCollection calls = ((IElement)add).FindAllReferences();
            Assert.Equal(2, calls.Count);
            // Both calls of Add are in Cart.cs; Till.cs has none.
            Assert.All(calls, call => Assert.True(call.IsParentedBy(file)));
        }

        // An initialized field (public int cups = 2) used in its class and through a qualifier in another file; its
        // declaration as the use resolves it (the lite field, restored to the full tree's node) finds them too.
        [Fact]
        public void AnInitializedFieldsUsesAreFound()
        {
            InitializedVariable cups = new InitializedVariable("int", "cups", new PrimitiveExpression("2"));
            cups.Visibility = MemberVisibility.Public;
            cups.NameRange = At(2, 13, "cups");
            // total.Parent is the Cart class, so cups joins total, Add and Sum there.
            total.Parent.AddNode(cups);
            add.AddNode(new Return(new ElementReferenceExpression("cups", At(9, 10, "cups"))));
            SourceFile till = new SourceFile("Till.cs");
            Method ring = Procedure("Ring", new Param("Cart", "basket"));
            QualifiedElementReference use = new QualifiedElementReference(new ElementReferenceExpression("basket", At(3, 10, "basket")), "cups", At(3, 17, "cups"));
            ring.AddNode(new Return(use));
            till.AddNode(Type(new Class("Till"), ring));
            // Both files go into one project, Kitchen, under a new solution.
            InSolution(file, till);

            IElementCollection references = ((IElement)cups).FindAllReferences();
            // Two: return cups in Add and basket.cups in Till.cs.
            Assert.Equal(2, references.Count);
            Assert.Single(references, reference => reference.IsParentedBy(till));
            // Resolves basket.cups back to its declaration and searches from that element,
            // expecting the same two uses.
            Assert.Equal(2, new SourceTreeResolver().GetDeclaration(use).FindAllReferences().Count);
        }

        // Kettle : IHeater; heater.Heat(70), heater an IHeater, calls Kettle.Heat too. The interface's member is its
        // implementation's base, matched by the parameter types a C# host and the project's core assembly give.
        [Fact]
        public void ACallThroughAnInterfaceIsAReferenceOfTheImplementingMethod()
        {
            // Dispose unregisters this C# language service; the finally block removes only the
            // resolver.
            ParserServices.RegisterLanguageService((ILanguageService)new CSharpHost().GetTransparentProxy());
            ParserServices.RegisterSourceTreeResolver(new SourceTreeResolver());
            try
            {
                SourceFile iheater = new SourceFile("IHeater.cs");
                // interface IHeater { void Heat(int degrees); } in its own file.
                iheater.AddNode(Type(new Interface("IHeater"), Procedure("Heat", new Param("int", "degrees"))));
                SourceFile kettle = new SourceFile("Kettle.cs");
                Method heat = Procedure("Heat", new Param("int", "degrees"));
                heat.Visibility = MemberVisibility.Public;
                Class type = Type(new Class("Kettle"), heat);
                // Kettle's primary ancestor is given only as a type reference to the name IHeater.
                type.PrimaryAncestorType = new TypeReferenceExpression("IHeater", At(1, 16, "IHeater"));
                kettle.AddNode(type);
                SourceFile cook = new SourceFile("Cook.cs");
                MethodCall call = new MethodCall(new MethodReferenceExpression(new ElementReferenceExpression("heater", At(3, 5, "heater")), "Heat", At(3, 12, "Heat")));
                call.NameRange = At(3, 12, "Heat");
                call.AddArgument(new PrimitiveExpression("70"));
                Method make = Procedure("Make", new Param("IHeater", "heater"));
                make.AddNode(call);
                cook.AddNode(Type(new Class("Cook"), make));
                // The core assembly model is loaded after the files join the solution and before
                // the search runs.
                InSolution(iheater, kettle, cook).SourceModel.CoreAssembly.AssemblyModel.LoadIfNeeded();

                // Assert.Single then Assert.Same: exactly one reference, and it is this call
                // object.
                Assert.Same(call, Assert.Single(((IElement)heat).FindAllReferences()));
            }
            finally
            {
                ParserServices.UnregisterSourceTreeResolver();
            }
        }

        // class Meter { protected internal int fare; } in the project Counter, and class TaxiMeter : Meter in the
        // project Kiosk that references Counter, reading self.fare: a derived type sees the member from another
        // assembly.
        [Fact]
        public void ADerivedTypeInAnotherProjectResolvesAProtectedInternalMember()
        {
            ParserServices.RegisterLanguageService((ILanguageService)new CSharpHost().GetTransparentProxy());
            ParserServices.RegisterSourceTreeResolver(new SourceTreeResolver());
            try
            {
                Variable fare = new Variable("int", "fare");
                fare.Visibility = MemberVisibility.ProtectedInternal;
                Class meter = new Class("Meter");
                meter.AddNode(fare);
                SourceFile meterFile = new SourceFile("Meter.cs");
                meterFile.AddNode(meter);
                QualifiedElementReference use = new QualifiedElementReference(new ElementReferenceExpression("self", At(3, 12, "self")), "fare", At(3, 17, "fare"));
                Method read = new Method("int", "Read");
                read.MethodType = MethodTypeEnum.Function;
                read.AddParameter(new Param("TaxiMeter", "self"));
                read.AddNode(new Return(use));
                Class taxiMeter = Type(new Class("TaxiMeter"), read);
                taxiMeter.PrimaryAncestorType = new TypeReferenceExpression("Meter", At(1, 24, "Meter"));
                SourceFile taxiMeterFile = new SourceFile("TaxiMeter.cs");
                taxiMeterFile.AddNode(taxiMeter);
                // Two projects, each with its own project file path; Meter.cs and TaxiMeter.cs go
                // into different ones.
                ProjectElement counter = new ProjectElement("Counter", "/src/Counter/Counter.csproj");
                counter.AddSourceFile(meterFile);
                ProjectElement kiosk = new ProjectElement("Kiosk", "/src/Kiosk/Kiosk.csproj");
                kiosk.AddSourceFile(taxiMeterFile);
                SolutionElement solution = new SolutionElement();
                solution.AddNode(counter);
                solution.AddNode(kiosk);
                AssemblyReference reference = new AssemblyReference("/src/Counter/bin/Counter.dll");
                // SetSourceProjectFullName ties the dll reference to the Counter project, making
                // it Kiosk's reference to Counter.
                reference.SetSourceProjectFullName(counter.FullName);
                kiosk.AddReference(reference);

                IElement declaration = new SourceTreeResolver().GetDeclaration(use);
                Assert.NotNull(declaration);
                // Only the name is checked, not which node of the tree comes back.
                Assert.Equal("fare", declaration.Name);
            }
            finally
            {
                ParserServices.UnregisterSourceTreeResolver();
            }
        }

        /// <summary>
        /// A void procedure with a single parameter.
        /// </summary>
        static Method Procedure(string name, Param parameter)
        {
            Method method = new Method("void", name);
            method.MethodType = MethodTypeEnum.Procedure;
            method.AddParameter(parameter);
            return method;
        }

        /// <summary>
        /// Adds one method and returns the same typed object, so a type can be built inside an
        /// AddNode call.
        /// </summary>
        static T Type<T>(T type, Method method) where T : TypeDeclaration
        {
            type.AddNode(method);
            return type;
        }

        /// <summary>
        /// Puts every given file into one project named Kitchen under a new solution, and returns
        /// the project so its SourceModel can be used.
        /// </summary>
        static ProjectElement InSolution(params SourceFile[] files)
        {
            ProjectElement project = new ProjectElement("Kitchen");
            foreach (SourceFile file in files)
                project.AddSourceFile(file);
            new SolutionElement().AddNode(project);
            return project;
        }

        // The language service of a C# host: its language, managed types (no native pointers) and int as System.Int32.
        class CSharpHost : Host
        {
            public CSharpHost() : base(typeof(ILanguageService)) { }

            /// <summary>
            /// Answers GetLanguageID, SupportsImplicitPointers and GetFullTypeName by method name,
            /// returning the value through a ReturnMessage.
            /// </summary>
            public override IMessage Invoke(IMessage message)
            {
                IMethodCallMessage call = (IMethodCallMessage)message;
                // GetFullTypeName maps "int" to "System.Int32" and gives any other name back
                // unchanged.
                object value = call.MethodName == "GetLanguageID" ? "CSharp"
                    : call.MethodName == "SupportsImplicitPointers" ? (object)true
                    : call.MethodName == "GetFullTypeName" ? ((string)call.Args[0] == "int" ? "System.Int32" : call.Args[0])
                    : null;
                // Any null value, including GetFullTypeName of a null name, passes the call on to
                // Host's Invoke.
                return value == null ? base.Invoke(message) : new ReturnMessage(value, null, 0, call.LogicalCallContext, call);
            }
        }

        // A call through an interface matches the implementing method by parameter types, that the project's core
        // assembly gives (int: System.Int32) once the host has loaded it.
        [Fact]
        public void TheCoreAssemblyGivesItsTypes()
        {
            // A new, empty project Shop still has a core assembly through its SourceModel.
            AssemblyReference core = new ProjectElement("Shop").SourceModel.CoreAssembly;
            core.AssemblyModel.LoadIfNeeded();
            // IsAssignableFrom fails on null, so System.Int32 must be found after the load.
            Assert.IsAssignableFrom<ITypeElement>(core.FindElementByFullName("System.Int32", true, true));
        }
    }
}
