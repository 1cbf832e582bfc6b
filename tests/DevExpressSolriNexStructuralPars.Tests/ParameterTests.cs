/*
 * Builds small full trees by hand and checks three parameter rules. The first is which references
 * a search finds for a parameter. The second is when ParamsCountFilter accepts more arguments than
 * a method has parameters. The third is how TypeInferringHelper binds a method's type parameter
 * from an argument type. Only the reference search needs host services: it registers
 * RealProxy-based services in ParserServices and unregisters them in a finally block, so later
 * tests start with none registered.
 */
using System;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using DevExpress.SolriNex.StructuralParser;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // A full-tree parameter as the search and the argument rules read it: the references a search finds
    // (IElement.FindAllReferences), and a params array (ParamsCountFilter).
    public class ParameterTests
    {
        // The host's services, answering each call with its type's default (no solution open, C#-like).
        internal class Host : RealProxy
        {
            /// <summary>
            /// RealProxy is given the interface type to implement, and GetTransparentProxy then
            /// yields an object that can be cast to that interface.
            /// </summary>
            public Host(Type type) : base(type) { }

            public override IMessage Invoke(IMessage message)
            {
                IMethodCallMessage call = (IMethodCallMessage)message;
                Type type = ((System.Reflection.MethodInfo)call.MethodBase).ReturnType;
                // Value-type results get a fresh default (false for bool, 0 for int); void and
                // reference-type results get null, so every query on the service reads as unset.
                object value = type.IsValueType && type != typeof(void) ? Activator.CreateInstance(type) : null;
                // The reply carries no out arguments and is tied to the call it answers.
                return new ReturnMessage(value, null, 0, call.LogicalCallContext, call);
            }
        }

        /// <summary>
        /// The method returns the reference to its own parameter's name. The reference is placed on
        /// the given line, so two methods built here have references at different source ranges.
        /// </summary>
        static Method Method(string name, Param parameter, int line)
        {
            Method method = new Method("int", name);
            method.AddParameter(parameter);
            method.AddNode(new Return(new ElementReferenceExpression(parameter.Name, new SourceRange(line, 10, line, 15))));
            return method;
        }

        [Fact]
        public void TheReferencesOfAParameterAreTheNamesInItsOwnMethod()
        {
            // Both services are registered before the tree is searched; the finally block removes
            // them in reverse order.
            ParserServices.RegisterSourceModelService((ISourceModelService)new Host(typeof(ISourceModelService)).GetTransparentProxy());
            ParserServices.RegisterLanguageService((ILanguageService)new Host(typeof(ILanguageService)).GetTransparentProxy());
            try
            {
                Param count = new Param("int", "count");
                Method total = Method("Total", count, 3);
                // This second method has a parameter with the same name, count, but it is a
                // different Param object. Its reference must not be found, so the search is
                // limited to the declaring method.
                Method other = Method("Other", new Param("int", "count"), 6);
                Class type = new Class("Invoice");
                type.AddNode(total);
                type.AddNode(other);
                SourceFile file = new SourceFile("Invoice.cs");
                file.AddNode(type);

                IElementCollection references = ((IElement)count).FindAllReferences(file);

                IElement reference = Assert.Single(references);
                Assert.IsType<ElementReferenceExpression>(reference);
                // Exactly one reference is found, and IsParentedBy places it inside Total rather
                // than Other.
                Assert.True(reference.IsParentedBy(total));
            }
            finally
            {
                ParserServices.UnregisterLanguageService();
                ParserServices.UnregisterSourceModelService();
            }
        }

        [Fact]
        public void AParamsArrayTakesAnyNumberOfArguments()
        {
            Param rest = new Param("int[]", "rest");
            Method sum = Method("Sum", rest, 1);
            ExpressionCollection arguments = new ExpressionCollection();
            for (int i = 0; i < 3; i++)
                arguments.Add(new PrimitiveExpression(i.ToString()));

            // With Direction left unset, three arguments against one parameter are rejected.
            // Marking the same parameter ParamArray makes the same three arguments acceptable.
            Assert.False(new ParamsCountFilter(arguments).Apply(sum));
            rest.Direction = ArgumentDirection.ParamArray;
            Assert.True(new ParamsCountFilter(arguments).Apply(sum));
        }

        [Fact]
        public void AGenericParametersTypeParameterTakesTheArgumentsType()
        {
            // void Add<T>(T item) called with an int: T is int.
            LiteMethodElement add = new LiteProcedureElement("Add");
            // T is declared on the method, and the parameter's type is the lite conversion of a
            // reference to T. Inference therefore matches that type against the argument's type.
            add.AddTypeParameter(new LiteTypeParameterElement("T"));
            LiteTypeReferenceExpression type = (LiteTypeReferenceExpression)new LiteConverter().ConvertElement(new TypeReferenceExpression("T"));
            add.AddParameter(new LiteParameterElement("item", type));
            System.Collections.Hashtable inferred;

            // The first argument is null. MakeInferring returns true on success and fills the
            // table with the type found for each type-parameter name, here T mapped to int.
            Assert.True(TypeInferringHelper.MakeInferring(null, type, new TypeReferenceExpression("int"), out inferred));
            Assert.Equal("int", ((ITypeReferenceExpression)inferred["T"]).Name);
        }
    }
}
