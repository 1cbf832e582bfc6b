/*
 * Provides event-argument types for a unit-test integration layer, plus serializable data that is
 * handed to test execution. UnitTestEventArgs is the shared base. It holds a SourceTreeResolver,
 * finds attributes on parsed code elements by namespace and name once that namespace is shown to
 * be reachable from the element, and turns attribute arguments into text. The derived argument
 * classes carry the element being asked about (a method, fixture type or project) and settable
 * result flags that handlers fill in. ExecuteTestData bundles run settings with a string property
 * bag, and each filter class tags itself with one TestFilterType to narrow which tests run.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Messages;

namespace DevExpress.SolriNex.Core.Testing
{
    public class UnitTestEventArgs : EventArgs
    {
        /// <summary>
        /// Can stay null when the resolver-taking constructor gets null; the Resolver property then
        /// creates one on first use.
        /// </summary>
        private SourceTreeResolver _Resolver;
        private const string STR_AttributeSuffix = "Attribute";
                
        public UnitTestEventArgs()
        {
            _Resolver = new SourceTreeResolver();
        }

        public UnitTestEventArgs(SourceTreeResolver resolver)
        {
            _Resolver = resolver;
        }

        /// <summary>
        /// Only string concatenation with + is handled; any other operator yields an empty string.
        /// Each side is rendered separately, so two string literals each keep their own surrounding
        /// quotes in the joined result.
        /// </summary>
        private string GetPrimitiveStringFromBinary(IBinaryOperatorExpression binaryOperator)
        {
            if ((binaryOperator == null) || (binaryOperator.BinaryOperator != BinaryOperatorType.Add))
                return string.Empty;

            string left = GetPrimitiveString(binaryOperator.LeftSide, true);
            string right = GetPrimitiveString(binaryOperator.RightSide, true);
            return left + right;
        }

        /// <summary>
        /// Renders an attribute argument expression as text. Literals are formatted directly. When
        /// resolve is true, it also handles + concatenation, array creation (rendered as the
        /// element type's full name plus "[]") and references to const fields, by following the
        /// field's declaration. Anything it cannot render becomes an empty string.
        /// </summary>
        private string GetPrimitiveString(IExpression expr, bool resolve)
        {
            if (expr == null)
                return string.Empty;

            IPrimitiveExpression primitive = expr as IPrimitiveExpression;
            if (primitive == null)
            {
                // Without resolution, only literal expressions produce text.
                if (!resolve)
                    return string.Empty;

                IBinaryOperatorExpression binary = expr as IBinaryOperatorExpression;
                if (binary != null && binary.BinaryOperator == BinaryOperatorType.Add)
                    return GetPrimitiveStringFromBinary(binary);

                IArrayCreateExpression arrayCreate = expr as IArrayCreateExpression;
                if (arrayCreate != null && arrayCreate.BaseType != null && arrayCreate.BaseType.BaseType != null)
                {
                    ITypeElement arrayType = arrayCreate.BaseType.BaseType.Resolve(Resolver) as ITypeElement;
                    if (arrayType != null)
                        return arrayType.FullName + "[]";
                }

                // Const field case: for a reference such as a named constant, the first
                // declaration found is used, and rendering recurses into that field's second
                // child. Chains of constants are followed the same way.
                IElementCollection declarations = Resolver.FindDeclarationForExpression(expr);
                if ((declarations == null) || (declarations.Count == 0))
                    return string.Empty;

                IFieldElement fieldElement = declarations[0] as IFieldElement;
                if (fieldElement == null || !fieldElement.IsConst || fieldElement.Children.Count < 2)
                    return string.Empty;

                return GetPrimitiveString(fieldElement.Children[1] as IExpression, resolve);                
            }

            // String literals get double quotes around them, so a literal abc becomes "abc" with
            // the quotes included.
            if (primitive.PrimitiveType == PrimitiveType.String)
                return string.Format("\"{0}\"", primitive.Value);

            // A null literal becomes the word null. Other literal kinds, such as numbers or
            // booleans, fall through to Value.ToString().
            if(primitive.PrimitiveType == PrimitiveType.Null && primitive.Value == null)
                return "null";            

            return primitive.Value.ToString();            
        } 

        private IAttributeElement GetAttribute(string namespaceName, string attributeName, IHasAttributes element, bool canBeDerived)
        {
            List<IAttributeElement> attributes = GetAttributes(namespaceName, attributeName, element, canBeDerived);
            if ((attributes == null) || (attributes.Count == 0))            
                return null;

            return attributes[0];            
        }

        /// <summary>
        /// The full attribute name doubles as the cache key, so "Test" and "TestAttribute" in the
        /// same namespace share one entry. The IsValidElement gate runs before any per-attribute
        /// resolution, so that elements whose files cannot reach the namespace skip the more costly
        /// declaration lookups.
        /// </summary>
        private List<IAttributeElement> GetAttributes(string namespaceName, string attributeName, IHasAttributes element, bool canBeDerived)
        {                     
            string fullAttrName = GetFullName(attributeName, namespaceName);

            if (AttributeCache.GetCachedAttributes(element, fullAttrName) != null)
                return AttributeCache.GetCachedAttributes(element, fullAttrName);            
           
            List<IAttributeElement> list = new List<IAttributeElement>();
            if (!IsValidElement(element, namespaceName, fullAttrName))
                return list;
            
            foreach (IAttributeElement attribute in element.Attributes)
            {
                if (IsAttributeMatch(attribute, attributeName, fullAttrName, canBeDerived))
                {
                    list.Add(attribute);
                    // Each match is recorded in the cache under the element and full name. A later
                    // call with the same pair returns the cached list instead of rescanning.
                    AttributeCache.AddCachedAttribute(element, fullAttrName, attribute);
                }
            }
            return list;
        }

        /// <summary>
        /// Decides whether namespaceName can apply to the element's attributes. The cheapest checks
        /// come first: a referenced-assembly element, an element inside that namespace, a matching
        /// using directive, an alias that points at the namespace or the full attribute name, a
        /// matching project-level import, and finally an attribute written with an explicit
        /// namespace qualifier. An empty attribute list or an empty namespace name always fails.
        /// </summary>
        private bool IsValidElement(IHasAttributes element, string namespaceName, string fullAttrName)
        {
            if (element == null || string.IsNullOrEmpty(namespaceName) || element.Attributes.Count == 0)
                return false;

            IElement elem = element as IElement;
            if (elem.InReferencedAssembly)
                return true;

            // This is a prefix test on the element's full name, so the element counts as inside
            // the namespace when its name begins with that text.
            if (elem.ParentNamespace != null && !string.IsNullOrEmpty(elem.FullName) && 
                elem.FullName.StartsWith(namespaceName))
                return true;
                       
            foreach (ISourceFile sourceFile in elem.Files)
            {
                if (sourceFile.UsingList != null)
                {
                    foreach (string importedNamespace in sourceFile.UsingList.Keys)
                    {
                        if (string.Compare(importedNamespace, namespaceName) == 0)
                            return true;
                    }
                }

                if (sourceFile.AliasList != null)
                {
                    foreach (string aliasKey in sourceFile.AliasList.AllKeys)
                    {
                        string alias = sourceFile.AliasList[aliasKey];
                        if (string.Compare(alias, namespaceName) == 0 || string.Compare(alias, fullAttrName) == 0)
                            return true;
                    }
                }
            }

            IProjectElement proj = elem.Project;
            if (proj != null)
            {
                foreach (string importedNamespace in proj.ImportedNamespaces)
                {
                    if (string.Compare(importedNamespace, namespaceName) == 0)
                        return true;
                }
            }

            // Rebuilds the qualifier of an attribute written with a namespace in front of it by
            // walking the Source chain outward. For example, a qualifier "B" whose source is "A"
            // builds "A.B", which must equal namespaceName exactly, case-sensitively.
            foreach (IAttributeElement attribute in element.Attributes)
            {
                ITypeReferenceExpression typeRef = attribute.Qualifier as ITypeReferenceExpression;
                if (typeRef != null)
                {
                    string attrNamspace = typeRef.Name;
                    typeRef = typeRef.Source as ITypeReferenceExpression;
                    while (typeRef != null)
                    {
                        attrNamspace = typeRef.Name + "." + attrNamspace;
                        typeRef = typeRef.Source as ITypeReferenceExpression;
                    }

                    if (string.Compare(attrNamspace, namespaceName, false) == 0)
                        return true;
                }
            }

            return false;
        }

        /// <summary>
        /// For example, "A.B" with "Test" gives "A.B.Test", and the suffix then makes it
        /// "A.B.TestAttribute". A name that already ends in "Attribute" is left unchanged, so
        /// "TestAttribute" does not get the suffix twice.
        /// </summary>
        private string GetFullName(string name, string namespaceName)
        {
            string nameToUse = namespaceName + "." + name;
            
            // add attribute suffix to a name if it's missing.
            if (!nameToUse.EndsWith(STR_AttributeSuffix))
                nameToUse = nameToUse + STR_AttributeSuffix;

            return nameToUse;
        }

        /// <summary>
        /// When canBeDerived is false, a cheap textual test on the written name rejects attributes
        /// before resolution. It accepts only the short form or the form with the suffix. When
        /// canBeDerived is true, every attribute is resolved, because a subclass can have any name.
        /// </summary>
        private bool IsAttributeMatch(IAttributeElement attribute, string attributeName, string fullName, bool canBeDerived)
        {
            if(!canBeDerived && string.Compare(attribute.Name, attributeName) != 0 && string.Compare(attribute.Name, attributeName + STR_AttributeSuffix) != 0)
                return false;

            if (AttributeCache.HasInFileCache(attribute, attributeName))
                return true;            

            // Walks from the attribute's declared type up its base types and succeeds on an exact
            // full-name match. Without canBeDerived the loop stops after the first type, so only
            // the attribute class itself can match.
            ITypeElement type = Resolver.FindAttributeDeclaration(attribute) as ITypeElement;
            while (type != null)
            {
                if (string.Compare(type.FullName, fullName) == 0)
                {
                    AttributeCache.HasInFileCache(attribute, attributeName);
                    return true;
                }
                if (!canBeDerived)
                    return false;

                type = type.GetBaseType(Resolver);
            }
            return false;
        }

        private bool HasAttribute(ITypeElement type, string namespaceName, string attributeName)
        {
            return GetAttribute(namespaceName, attributeName, type) != null;
        }

        /// <summary>
        /// Handles a named attribute argument written as an assignment. The name comes from the
        /// declaration that the left side resolves to, not from its text. Null is returned, with
        /// value left null, when the child is not an assignment or its target cannot be resolved.
        /// </summary>
        private string GetNamedParam(IAssignmentExpression assignment, bool resolveValue, out string value)
        {
            value = null;
            if (assignment == null)
                return null;

            IElementCollection declarations = Resolver.FindDeclarationForExpression(assignment.LeftSide);
            if ((declarations == null) || (declarations.Count == 0))
                return null;

            IElement element = declarations[0];
            string name = element.Name;
            value = GetPrimitiveString(assignment.RightSide, resolveValue);
            return name;
        }

        public bool TypeHasAttribute(ITypeElement type, string namespaceName, string attributeName, bool checkAncestors)
        {
            return TypeHasAttribute(type, namespaceName, attributeName, checkAncestors, false);
        }

        /// <summary>
        /// The two flags differ. checkAncestors searches the type's base classes for the attribute.
        /// checkInherits, passed on as canBeDerived, also accepts attribute classes that derive
        /// from the named one.
        /// </summary>
        public bool TypeHasAttribute(ITypeElement type, string namespaceName, string attributeName, bool checkAncestors, bool checkInherits)
        {
            if (type == null || string.IsNullOrEmpty(namespaceName) || string.IsNullOrEmpty(attributeName))
                return false;           
            
            bool hasAttribute = GetAttribute(namespaceName, attributeName, (IHasAttributes)type, checkInherits) != null;
            if (checkAncestors && !hasAttribute)
            {
                // Records visited base types, so that a cyclic inheritance chain in the parse tree
                // ends the walk with false instead of looping forever.
                Hashtable encounteredTypes = new Hashtable();
                // The walk stops at the first hit, at a type with no resolvable base, or on
                // reaching System.Object.
                while (!hasAttribute && type != null && type.FullName != "System.Object")
                {
                    type = type.GetBaseType(Resolver);
                    if (type == null)
                        return false;
                    if (encounteredTypes.Contains(type))
                    {
                        Log.SendStackTrace("Type name: {0}. Possible parsetree corruption.", type.Name);                        
                        return false; // Possible infinite loop in parse tree
                    }
                    encounteredTypes.Add(type, type);
                    hasAttribute = GetAttribute(namespaceName, attributeName, (IHasAttributes)type, checkInherits) != null;
                }
            }
            return hasAttribute;
        }

        public IAttributeElement GetAttribute(string namespaceName, string attributeName, IElement element)
        {              
            return GetAttribute(namespaceName, attributeName, element, false);
        }
        
        /// <summary>
        /// An element that does not implement IHasAttributes reaches the private overload as null.
        /// </summary>
        public IAttributeElement GetAttribute(string namespaceName, string attributeName, IElement element, bool canBeDerived)
        {
            if (string.IsNullOrEmpty(namespaceName) || string.IsNullOrEmpty(attributeName) || element == null)
                return null;

            return GetAttribute(namespaceName, attributeName, element as IHasAttributes, canBeDerived);
        }
        
        public IEnumerable<IAttributeElement> GetAttributes(string namespaceName, string attributeName, IElement element)
        {            
           return GetAttributes(namespaceName, attributeName, element, false);
        }
        
        public IEnumerable<IAttributeElement> GetAttributes(string namespaceName, string attributeName, IElement element, bool canBeDerived)
        {
            // Returns null, not an empty sequence, when an argument is missing. Callers that
            // enumerate the result need to check for that.
            if (string.IsNullOrEmpty(namespaceName) || string.IsNullOrEmpty(attributeName) || element == null)
                return null;

            return GetAttributes(namespaceName, attributeName, element as IHasAttributes, canBeDerived);
        }

        public string GetAttributeText(string namespaceName, string attributeName, IMethodElement method)
        {
          IAttributeElement attribute = GetAttribute(namespaceName, attributeName, method);
          return GetAttributeText(attribute);
        } 
              
        /// <summary>
        /// Only the first child is rendered, with const and concatenation resolution turned on. An
        /// attribute without children gives an empty string.
        /// </summary>
        public string GetAttributeText(IAttributeElement attribute)
        {
            if ((attribute != null) && (attribute.Children != null) && (attribute.Children.Count > 0))
                return GetPrimitiveString(attribute.Children[0] as IExpression, true);
            else
                return string.Empty;
        }

        /// <summary>
        /// An attribute without children still yields a one-element array holding an empty string,
        /// never an empty array. Otherwise there is one entry per child, in order, named arguments
        /// included.
        /// </summary>
        public string[] GetParamValues(IAttributeElement attribute)
        {
            if ((attribute == null) || (attribute.Children == null) || (attribute.Children.Count <= 0))
                return new string[] {string.Empty};

            string[] results = new string[attribute.Children.Count];
            for(int i = 0; i < attribute.Children.Count; i++)
            {
                results[i] = GetPrimitiveString(attribute.Children[i] as IExpression, true);
            }
            return results;
        }

        /// <summary>
        /// This is an iterator, so no resolution happens until the caller enumerates it. Children
        /// that are not assignments, or whose target cannot be resolved, are skipped, so positional
        /// arguments never show up here.
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> GetNamedParameters(IAttributeElement attribute, bool resolveValue)
        {
            if ((attribute == null) || (attribute.Children == null) || (attribute.Children.Count <= 0))
                yield break;

            foreach (IElement element in attribute.Children)
            {
                string val;
                string name = GetNamedParam(element as IAssignmentExpression, resolveValue, out val);
                if (string.IsNullOrEmpty(name))
                    continue;
                yield return new KeyValuePair<string, string>(name, val);
            }
        }

        /// <summary>
        /// Creates a resolver lazily when none was supplied, including after a constructor received
        /// null.
        /// </summary>
        public SourceTreeResolver Resolver
        {
            get
            {
                if (_Resolver == null)
                    _Resolver = new SourceTreeResolver();

                return _Resolver;
            }
        }
    }

    /// <summary>
    /// Passed to handlers that decide whether a member is a test. The method, fixture and file are
    /// fixed at construction. The handler reports back through the settable flags, Category and
    /// Description, and adds generated row tests with AddRowTest.
    /// </summary>
    public class AddTestMethodEventArgs : UnitTestEventArgs
    {
        public AddTestMethodEventArgs(IMemberElement method, ITypeElement fixture, string file, SourceTreeResolver resolver) : base (resolver)
        {
            _Method = method;
            _Fixture = fixture;
            _File = file;            
        }

        /// <summary>
        /// Null tests are ignored. The list is created on the first add.
        /// </summary>
        public void AddRowTest(TestMethod test)
        {
            if (test == null)
                return;

            if (_RowTests == null)
                _RowTests = new List<TestMethod>();

            _RowTests.Add(test);
        }

        #region Fields
       
        private IMemberElement _Method;
        private ITypeElement _Fixture;
        private bool _IsTestMethod;
        private bool _IsIgnored;
        private bool _IsFailed;
        private bool _IsCandidateTestMethod;
        private string _Description;
        private string _Category;
        private List<TestMethod> _RowTests;
        private string _File;

        #endregion
                
        #region Properties

        public string Category
        {
            get { return _Category; }
            set { _Category = value; }
        }

        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }
        
        public bool IsTestMethod
        {
            get { return _IsTestMethod; }
            set { _IsTestMethod = value; }
        }
        
        public IMemberElement Method
        {
            get { return _Method; }
        }
        
        public string File
        {
            get { return _File; }            
        }
               
        /// <summary>
        /// Null until AddRowTest has added at least one test, so callers must handle a null
        /// sequence.
        /// </summary>
        public IEnumerable<TestMethod> RowTests
        {
            get { return _RowTests; }
        }

        public ITypeElement Fixture
        {
            get { return _Fixture; }
        }

        public bool IsIgnored
        {
            get { return _IsIgnored; }
            set { _IsIgnored = value; }
        }

        public bool IsFailed
        {
            get { return _IsFailed; }
            set { _IsFailed = value; }
        }

        

        public bool IsCandidateTestMethod
        {
            get { return _IsCandidateTestMethod; }
            set { _IsCandidateTestMethod = value; }
        }
        #endregion
    }

        
    /// <summary>
    /// Uses the base parameterless constructor, so it gets its own new resolver.
    /// </summary>
    public class IsProjectSupportedEventArgs : UnitTestEventArgs
    {
        public IsProjectSupportedEventArgs(IProjectElement project)
        {
            _Project = project;

            // References are captured only when the project is the concrete ProjectElement type.
            // For any other IProjectElement implementation, every reference lookup returns null.
            ProjectElement projElement = _Project as ProjectElement;
            if (projElement != null)
            {
                _AssemblyReferences = projElement.AssemblyReferences;
            }
        }

        /// <summary>
        /// Compares names case-insensitively and returns the first match, or null when there is no
        /// match or no reference list.
        /// </summary>
        public AssemblyReference GetAssemblyReference(string assemblyName)
        {
            if (_AssemblyReferences == null)
                return null;

            foreach (object obj in _AssemblyReferences)
            {
                AssemblyReference reference = obj as AssemblyReference;
                if (reference != null && string.Compare(reference.Name, assemblyName, true) == 0)
                    return reference;
            }
            return null;
        }

        public bool ReferencesAssembly(string assemblyName)
        {
            return GetAssemblyReference(assemblyName) != null;
        }

        #region Fields

        private NodeList _AssemblyReferences;
        private bool _Supported;
        private IProjectElement _Project;

        #endregion

        #region Properties

        public IProjectElement Project
        {
            get { return _Project; }
        }
        
        public bool Supported
        {
            get { return _Supported; }
            set { _Supported = value; }
        }

        #endregion                
    }

    /// <summary>
    /// A handler inspects Type and sets TypeIsTestFixture. The flag stays false unless a handler
    /// sets it.
    /// </summary>
    public class IsTestFixtureEventArgs : UnitTestEventArgs
    {
        public IsTestFixtureEventArgs(ITypeElement type, SourceTreeResolver resolver) : base (resolver)
        {
            _Type = type;
        }

        #region Fields

        private ITypeElement _Type;                
        private bool _TypeIsTestFixture;

        #endregion                

        #region Properties

        public ITypeElement Type
        {
            get { return _Type; }
        }

        public bool TypeIsTestFixture
        {
            get { return _TypeIsTestFixture; }
            set { _TypeIsTestFixture = value; }
        }        
        #endregion                
    }

    public class SolutionDataFormedEventArgs : EventArgs
    {
        public SolutionDataFormedEventArgs(SolutionData data)
        {
            _Data = data;
        }

        #region Fields

        private SolutionData _Data;                        

        #endregion                

        #region Properties

        public SolutionData SolutionData
        {
            get { return _Data; }
        }
        #endregion                

        /// <summary>
        /// Forwards a name and value to the wrapped SolutionData. When no data was given, it does
        /// nothing.
        /// </summary>
        public void Addroperty(string name, string value)
        {
            if (_Data == null)
                return;

            _Data.AddProperty(name, value);
        }
    }


    /// <summary>
    /// Marked serializable so that it can travel to the test runner together with its filters. Only
    /// this assembly can set the run settings, because their setters are internal.
    /// </summary>
    [Serializable]
    public class ExecuteTestData
    {
        private Dictionary<string, string> _Properties;
        public string AssemblyLocation { get; internal set; }
        public string FrameworkPath { get; internal set; }
        public string ProjectName { get; internal set; }
        public string ProviderName { get; internal set; }
        public string XapFileName { get; internal set; }
        public IEnumerable<ITestFilter> Filters { get; internal set; }
        public IUnitTestExecuteListener Listener { get; internal set; }


        /// <summary>
        /// Empty or null names are ignored. Adding a name again overwrites its earlier value, and
        /// the dictionary is created on the first add.
        /// </summary>
        public void AddProperty(string name, string value)
        {
            if (string.IsNullOrEmpty(name))
                return;
                
            if (_Properties == null)
                _Properties = new Dictionary<string, string>();

            _Properties[name] = value;
        }

        /// <summary>
        /// Returns null both for a missing name and for a value stored as null, so the two cases
        /// cannot be told apart.
        /// </summary>
        public string GetProperty(string name)
        {
            if (_Properties == null || string.IsNullOrEmpty(name))
                return null;

            string value;
            if (_Properties.TryGetValue(name, out value))
                return value;
            return null;
        }
    }

    /// <summary>
    /// Carries no data. Its Assembly filter type is the only information it gives.
    /// </summary>
    [Serializable]
    public class AssemblyTestFilter : ITestFilter
    {
        #region ITestFilter Members

        public TestFilterType FilterType
        {
            get { return TestFilterType.Assembly; }
        }

        #endregion
    }

    [Serializable]
    public class MethodTestFilter : ITestFilter
    {
        public MethodTestFilter(string methodFullName)
        {
            FullName = methodFullName;
        }

        /// <summary>
        /// Derives the full name from the member through TestMethod.GetFullName, so both
        /// constructors feed the same FullName property.
        /// </summary>
        public MethodTestFilter(IMemberElement method)
        {
            FullName = TestMethod.GetFullName(method);
        }

        #region ITestFilter Members

        public TestFilterType FilterType
        {
            get { return TestFilterType.Method; }
        }

        public string FullName { get; private set; }
        
        #endregion
    }

    [Serializable]
    public class NamespaceTestFilter : ITestFilter
    {
        public NamespaceTestFilter(string namespaceName)
        {
            NamespaceName = namespaceName;
        }

        #region ITestFilter Members

        public TestFilterType FilterType
        {
            get { return TestFilterType.Namespace; }
        }

        public string NamespaceName { get; private set; }
        #endregion
    }

    /// <summary>
    /// Tests is exposed as a read-only sequence but is always backed by a List. The constructor
    /// taking tests copies them into a new list, so later changes to the caller's sequence do not
    /// affect this filter.
    /// </summary>
    [Serializable]
    public class TestsTestFilter : ITestFilter
    {        
        public TestsTestFilter()
        {
            Tests = new List<NativeTestMethod>(); 
        }

        public TestsTestFilter(IEnumerable<NativeTestMethod> tests)
        {
            Tests = new List<NativeTestMethod>(tests);
        }

        /// <summary>
        /// Converts the test to its native form before storing it. Null tests are ignored in both
        /// overloads.
        /// </summary>
        public void AddTest(TestMethod test)
        {
            if (test == null)
                return;
            AddTest(test.ToNativeTestMethod());
        }

        public void AddTest(NativeTestMethod test)
        {
            if (test == null)
                return;
            ((List<NativeTestMethod>)Tests).Add(test);
        }

        #region ITestFilter Members

        public TestFilterType FilterType
        {
            get { return TestFilterType.Tests; }
        }
        public IEnumerable<NativeTestMethod> Tests { get; private set; }
        #endregion
    }

    /// <summary>
    /// Its only payload is the type name given to the constructor, reported with the Type filter
    /// type.
    /// </summary>
    [Serializable]
    public class TypeTestFilter : ITestFilter
    {
        public TypeTestFilter(string typeName)
        {
            TypeName = typeName;
        }

        #region ITestFilter Members

        public TestFilterType FilterType
        {
            get { return TestFilterType.Type; }
        }

        public string TypeName { get; private set; }
        
        #endregion
    }
          
}
