/*
 * Indexes the names that occur in a parsed source file, or in a given set of root elements,
 * mapping each name to the start lines where it appears. Alongside the index it keeps lite-model
 * copies of top-level elements such as namespace references, extern aliases, unbound attributes,
 * members and statements. The first two Create overloads visit every descendant and take a name
 * from each through GetExternalName, or several CSS class names for a class attribute. They record
 * the start line in a table and then compact each entry to a single int or an int array. Finally
 * the lite elements are parented to the proxy file. Contains and GetLines look names up later,
 * using hash codes as keys when strings are not stored.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public sealed class FileReferencesCache
    {
        /// <summary>
        /// Keys under which GetExternalName records constructor initializers, one for initializers
        /// targeting this and one for all others.
        /// </summary>
        public const string ThisTypeInitializerText = "$this$";
        public const string BaseTypeInitializerText = "$base$";

        /// <summary>
        /// Name, or its hash code when _StoreStrings is false, mapped to line data. The value is an
        /// int for one occurrence and a List&lt;int&gt; while building. After
        /// OptimizeIndexesInformation it is an int or an int array.
        /// </summary>
        private Hashtable _Hash;
        private IElementCollection _LiteElements;
        /// <summary>
        /// Must match how _Hash keys were formed, because GetStoringObject reads it to build lookup
        /// keys. Each Create sets it from the same argument it passes to the index builder.
        /// </summary>
        private bool _StoreStrings = true;

        private FileReferencesCache()
        {
        }

        /// <summary>
        /// With storeStrings false the key is name.GetHashCode(), so two distinct names with equal
        /// hash codes share one entry and their lines merge.
        /// </summary>
        private static object GetStoringObject(string name, bool storeStrings)
        {
            if (name == null)
                return name;

            if (storeStrings)
                return name;
            else
                return name.GetHashCode();
        }

        /// <summary>
        /// Forms keys the same way the static overload did during building, but reads _StoreStrings
        /// so lookups agree with the stored index.
        /// </summary>
        private object GetStoringObject(string name)
        {
            if (name == null)
                return name;

            if (_StoreStrings)
                return name;
            else
                return name.GetHashCode();
        }

        private static string[] GetExternalNames(IElement node)
        {
            string[] names = LiteModelUtils.GetCssClassNamesFromAttribute(node);
            return names;
        }

        /// <summary>
        /// Derives the one name indexed for a node. The listed declaration and reference kinds give
        /// node.Name. Constructor initializers give a fixed marker, and non-array type references
        /// give the type name. An id HTML attribute gives the attribute's value. Every other kind
        /// keeps string.Empty.
        /// </summary>
        private static string GetExternalName(Hashtable builtInTypes, Hashtable notBuiltInTypes, IElement node)
        {
            if (node == null)
                return null;

            ProjectElement project = node.Project as ProjectElement;

            string name = string.Empty;

            switch (node.ElementType)
            {
                case LanguageElementType.NamespaceReference:
                case LanguageElementType.ExternAlias:
                case LanguageElementType.Attribute:
                case LanguageElementType.Template:
                case LanguageElementType.TemplateParameter:
                case LanguageElementType.ReferenceExpression:
                case LanguageElementType.ElementReferenceExpression:
                case LanguageElementType.MethodReferenceExpression:
                case LanguageElementType.QualifiedMethodReference:
                case LanguageElementType.BaseVariable:
                case LanguageElementType.LoopVariable:
                case LanguageElementType.CatchVariable:
                case LanguageElementType.Method:
                case LanguageElementType.Property:
                case LanguageElementType.Event:
				case LanguageElementType.TemplateModifier:
                case LanguageElementType.Enum:
                case LanguageElementType.Struct:
                case LanguageElementType.Delegate:
                case LanguageElementType.Module:
                case LanguageElementType.BaseVariableInitializer:
                case LanguageElementType.TypeParameter:
                case LanguageElementType.MultipleConstraint:
                    name = node.Name;
                    break;
                case LanguageElementType.ConstructorInitializer:
                    IConstructorInitializerElement initializer = (IConstructorInitializerElement)node;
                    if (initializer.Target == InitializerTarget.This)
                        name = ThisTypeInitializerText;
                    else
                        name = BaseTypeInitializerText;
                    break;
                case LanguageElementType.TypeReference:
                    ITypeReferenceExpression typeReference = (ITypeReferenceExpression)node;
                    // Array type references leave the name as string.Empty instead of indexing
                    // their type name.
                    if (typeReference.IsArrayType)
                        break;

                    name = typeReference.Name;
                    break;
                case LanguageElementType.HtmlAttribute:
                    IHtmlAttribute attribute = (IHtmlAttribute)node;
                    // Only an id attribute contributes, and what is indexed is its value rather
                    // than its name.
                    if (LiteModelUtils.IsIdHtmlAttribute(attribute))
                        name = attribute.Value;
                    break;
            }

            // builtInTypes and notBuiltInTypes cache the project's built-in check by name for one
            // index build. A built-in name is replaced by the simple form of its full type name. A
            // name found not built-in is recorded so the check is not repeated. The caches are
            // keyed by name alone, so the answer for the first node with a name is reused for
            // every later node with that name.
            if ((project != null) && (name != null))
            {
                object explicitName = notBuiltInTypes[name];

                if (explicitName == null)
                {
                    object simpleName = builtInTypes[name];

                    if (simpleName != null)
                        name = LiteModelUtils.GetSimpleName(project, (string) simpleName, true);
                    else if (project.IsBuiltInType(node, name))
                    {
                        string fullTypeName = project.GetFullTypeName(node, name);

                        builtInTypes.Add(name, fullTypeName);

                        name = LiteModelUtils.GetSimpleName(project, fullTypeName, true);
                    }
                    else
                        notBuiltInTypes.Add(name, name);
                }
            }

            name = SourceModelUtils.CleanUpName(name);

            string result = GlobalStringStorage.Intern(name);

            return result;
        }

        private static TextRange GetRange(IElement element)
        {
            // Only the start line of the returned range is indexed. When the element's first range
            // is empty, its first name range is used.
            TextRange range = element.FirstRange;

            if (range.IsEmpty)
                range = element.FirstNameRange;

            return range;
        }

        private static void BuildWordsIndex(Hashtable table, Hashtable builtInTypes, Hashtable notBuiltInTypes, IElement node, bool storeStrings)
        {
            if (node == null)
                return;

            // AllElementsFilter accepts every element and never skips children, so the enumerator
            // walks the whole subtree under node.
            IEnumerable<IElement> allChildren = SourceModelUtils.GetAllChildrenEnumerator(node, new FileReferencesCache.AllElementsFilter());

            // Records visited elements so that one the enumerator yields more than once is indexed
            // only once.
            Hashtable elements = new Hashtable();

            foreach (IElement child in allChildren)
            {
                if (child == null)
                    continue;

                if (elements.ContainsKey(child))
                    continue;

                elements.Add(child, child);

                // A CSS class attribute can list several class names, each indexed at the
                // attribute's line; any other element adds at most one name.
                if (CanHaveSomeNames(child))
                    AddNames(GetExternalNames(child), GetRange(child), table, storeStrings);
                else
                    AddName(GetExternalName(builtInTypes, notBuiltInTypes, child), GetRange(child), table, storeStrings);
            }
        }

        private static void AddNames(string[] names, TextRange range, Hashtable table, bool storeStrings)
        {
            if ((names == null) || (names.Length == 0) || (table == null))
                return;

            foreach (string name in names)
                AddName(name, range, table, storeStrings);
        }

        private static bool CanHaveSomeNames(IElement element)
        {
            return LiteModelUtils.IsCssClassHtmlAttribute(element);
        }

        /// <summary>
        /// Null or empty names are dropped here, so kinds for which GetExternalName finds no name
        /// never enter the index.
        /// </summary>
        private static void AddName(string name, TextRange range, Hashtable table, bool storeStrings)
        {
            if (string.IsNullOrEmpty(name) || (table == null))
                return;

            object storingObject = GetStoringObject(name, storeStrings);

            object obj = table[storingObject];

            if (obj == null)
            {
                table.Add(storingObject, range.Start.Line);
                return;
            }

            List<int> list = obj as List<int>;

            if (list == null)
            {
                list = new List<int>();

                list.Add((int) obj);

                table[storingObject] = list;
            }

            list.Add(range.Start.Line);
        }

        private static Hashtable BuildWordsIndex(IElement scope, bool caseSensitive, bool storeStrings)
        {
            Hashtable builtInTypes = new Hashtable();
            Hashtable notBuiltInTypes = new Hashtable();

            // The caseSensitive flag reaches only the table's creation; the built-in caches
            // compare names with the default Hashtable comparer.
            Hashtable table = HashtableUtils.CreateHashtable(caseSensitive);

            BuildWordsIndex(table, builtInTypes, notBuiltInTypes, scope, storeStrings);

            return table;
        }

        /// <summary>
        /// The built-in caches are shared across all root elements of one build. A null or empty
        /// list returns an empty table, never null.
        /// </summary>
        private static Hashtable BuildWordsIndex(IElementCollection rootElements, bool caseSensitive, bool storeStrings)
        {
            Hashtable builtInTypes = new Hashtable();
            Hashtable notBuiltInTypes = new Hashtable();

            Hashtable table = HashtableUtils.CreateHashtable(caseSensitive);

            if ((rootElements == null) || (rootElements.Count == 0))
                return table;

            foreach (IElement scope in rootElements)
                BuildWordsIndex(table, builtInTypes, notBuiltInTypes, scope, storeStrings);

            return table;
        }

        private static bool IsGlobalAttributeSection(AttributeSection section)
        {
            bool result = (section != null) && (section.TargetNode == null);
            return result;
        }

        /// <summary>
        /// Adds each converted attribute of the section to result. A conversion that returns null,
        /// or something that is not an attribute element, is dropped by the as cast.
        /// </summary>
        private static void BuildAttributeSection(IElementCollection result, LiteConverter converter, IAttributeSectionElement section)
        {
            if ((section == null) || (converter == null))
                return;

            IAttributeElementCollection attributes = section.Attributes;

            if (attributes == null)
                return;

            int count = attributes.Count;

            for (int i = 0; i < count; i++)
            {
                IAttributeElement attribute = attributes[i];

                if (attribute == null)
                    continue;

                IElement newElement = ConvertIfNeeded(converter, attribute) as IAttributeElement;

                if (newElement != null)
                    result.Add(newElement);
            }
        }

        /// <summary>
        /// Each ConvertIfNeeded overload returns the element unchanged when it is already a
        /// LiteElement. It converts the element when it is the matching full-model class, and
        /// returns null otherwise. The overload picked by the argument's static type decides which
        /// ConvertElement overload runs.
        /// </summary>
        private static IElement ConvertIfNeeded(LiteConverter converter, INamespaceReference reference) 
        {
            if (reference == null)
                return null;

            if (reference is LiteElement)
                return (IElement) reference;

            NamespaceReference nReference = reference as NamespaceReference;

            if (nReference == null)
                return null;

            return converter.ConvertElement(nReference);
        }

        private static IElement ConvertIfNeeded(LiteConverter converter, IExternAlias alias) 
        {
            if (alias == null)
                return null;

            if (alias is LiteElement)
                return (IElement) alias;

            ExternAlias externAlias = alias as ExternAlias;

            if (externAlias == null)
                return null;

            return converter.ConvertElement(externAlias);
        }

        private static IElement ConvertIfNeeded(LiteConverter converter, IAttributeElement attribute) 
        {
            if (attribute == null)
                return null;

            if (attribute is LiteElement)
                return (IElement) attribute;

            Attribute fAttribute = attribute as Attribute;

            if (fAttribute == null)
                return null;

            return converter.ConvertElement(fAttribute);
        }

        private static IElement ConvertIfNeeded(LiteConverter converter, IReferenceExpression expression) 
        {
            if (expression == null)
                return null;

            if (expression is LiteElement)
                return (IElement) expression;

            ReferenceExpressionBase refExpr = expression as ReferenceExpressionBase;

            if (refExpr == null)
                return null;

            return converter.ConvertElement(refExpr);
        }

        private static IElement ConvertIfNeeded(LiteConverter converter, IStatement statement) 
        {
            if (statement == null)
                return null;

            if (statement is LiteElement)
                return (IElement) statement;

            Statement fStatement = statement as Statement;

            if (fStatement == null)
                return null;

            return converter.ConvertElement(fStatement);
        }

        private static IElement ConvertIfNeeded(LiteConverter converter, IElement element) 
        {
            if (element == null)
                return null;

            if (element is LiteElement)
                return (IElement) element;

            LanguageElement fElement = element as LanguageElement;

            if (fElement == null)
                return null;

            return converter.ConvertElement(fElement);
        }

        private static IElementCollection BuildLiteElements(SourceFile file)
        {
            // A null file becomes a null ISourceFile here, and that yields an empty collection
            // rather than null.
            ISourceFile sourceFile = file;

            if (sourceFile == null)
                return new IElementCollection();

            return BuildLiteElements(sourceFile.Children);
        }

        /// <summary>
        /// Converts only the given level of elements. The one recursion is into extern
        /// declarations, whose converted children are flattened into result. Attributes and
        /// attribute sections bound to a target node are left out, as is every element kind not
        /// tested below. Each test ends with continue, so an element that matches several
        /// interfaces is handled only by the first matching test.
        /// </summary>
        private static IElementCollection BuildLiteElements(IElementCollection elements)
        {
			IElementCollection result = new IElementCollection();

            if (elements == null)
                return result;

            int count = elements.Count;
            // One converter serves every element at this level, including attribute sections; each
            // recursive call for an extern declaration creates its own.
            LiteConverter converter = new LiteConverter();

            for (int i = 0; i < count; i++)
            {
                IElement element = elements[i];

                if (element == null)
                    continue;

                if (element is INamespaceReference)
                {
                    IElement newElement = ConvertIfNeeded(converter, (INamespaceReference) element);
                    
                    if (newElement != null)
                        result.Add(newElement);
					
                    continue;
                }

                if (element is IExternAlias)
                {
                    IElement newElement = ConvertIfNeeded(converter, (IExternAlias) element);
                    
                    if (newElement != null)
                        result.Add(newElement);
					
                    continue;
                }

                if ((element is IAttributeSectionElement) && (!((IAttributeSectionElement) element).HasTargetNode))
                {
                    BuildAttributeSection(result, converter, (IAttributeSectionElement) element);
                    continue;
                }

                if ((element is IAttributeElement) && (!((IAttributeElement)element).HasTargetNode))
                {
                    IElement newElement = ConvertIfNeeded(converter, (IAttributeElement) element);
                    
                    if (newElement != null)
                        result.Add(newElement);
					
                    continue;
                }

                if (element is TemplateModifier)
                {
                    IElement newElement = converter.ConvertElement(element as TemplateModifier);
                    if (newElement != null)
                        result.Add(newElement);
					
                    continue;
                }
				
				if ((element is IMethodElement) || (element is IPropertyElement) || (element is IEventElement) || (element is IBaseVariable))
				{
                    IElement newElement = ConvertIfNeeded(converter, element);
                    
                    if (newElement != null)
                        result.Add(newElement);

                    continue;
				}

                if (element is IExternDeclaration)
                {
                    IElementCollection children = BuildLiteElements(element.Children);

                    if ((children != null) && (children.Count > 0))
                        result.AddRange(children);

                    continue;
                }

                if (element is IReferenceExpression)
                {
                    IElement newElement = ConvertIfNeeded(converter, (IReferenceExpression) element);

                    if (newElement != null)
                        result.Add(newElement);

                    continue;
                }

				if (element is IStatement)
				{
                    IElement newElement = ConvertIfNeeded(converter, (IStatement) element);

                    if (newElement != null)
                        result.Add(newElement);

                    continue;
				}

                if (element is IHtmlElement)
                {
                    IElement newElement = ConvertIfNeeded(converter, (IElement)(IHtmlElement) element);

                    if (newElement != null)
                        result.Add(newElement);

                    continue;
                }

            }

            return result;
        }

        /// <summary>
        /// Parents go to the file passed in, which Create supplies as the proxy rather than the
        /// parsed file. Lite elements that do not implement IElementModifier are left untouched.
        /// </summary>
        private void SetParentsForLiteElements(SourceFile file)
        {
            if ((file == null) || (_LiteElements == null))
                return;

            for (int i = 0; i < _LiteElements.Count; i++)
            {
                IElementModifier modifier = _LiteElements[i] as IElementModifier;

                if (modifier != null)
                    modifier.SetParent(file);
            }
        }

        /// <summary>
        /// Uses the hashtable as a set of line numbers, so a line reached through several names is
        /// returned once.
        /// </summary>
        private void CollectLines(Hashtable cache, int[] lines)
        {
            if ((cache == null) || (lines == null) || (lines.Length == 0))
                return;

            for (int i = 0; i < lines.Length; i++)
			{
                if (!cache.ContainsKey(lines[i]))
					cache.Add(lines[i], lines[i]);
			}
        }

        /// <summary>
        /// Keys are copied to an array first, because assigning to a Hashtable while enumerating
        /// its Keys invalidates the enumerator. Each List&lt;int&gt; becomes an int array, or a
        /// plain int when it holds one line. Entries that are already a single int stay as they
        /// are. Afterwards values are only ints, int arrays or null, which is what GetLines can
        /// read.
        /// </summary>
        private static void OptimizeIndexesInformation(Hashtable hash)
        {
            if (hash == null)
                return;

            object[] keys = new object[hash.Keys.Count];

            hash.Keys.CopyTo(keys, 0);

            foreach (object key in keys)
            {
                List<int> list = hash[key] as List<int>;

                if (list == null)
                    continue;
                
                int[] value = list.ToArray();

                if ((value == null) || (value.Length == 0))
                    hash[key] = null;
                else if (value.Length == 1)
                    hash[key] = value[0];
                else
                    hash[key] = value;
            }
        }

        public static FileReferencesCache Create(SourceFile proxy, SourceFile parsedFile, bool caseSensitive)
        {
            // The public overloads always store names as strings.
            return Create(proxy, parsedFile, caseSensitive, true);
        }

        public static FileReferencesCache Create(SourceFile proxy, SourceFile parsedFile, IElementCollection rootElements, bool caseSensitive)
        {
            return Create(proxy, parsedFile, rootElements, caseSensitive, true);
        }

        internal static FileReferencesCache Create(SourceFile proxy, SourceFile parsedFile, bool caseSensitive, bool storeStrings)
        {
            // The steps run in order: the index and the lite elements are built from the parsed
            // file, then the index is compacted, and only then are the lite elements parented to
            // the proxy.
            FileReferencesCache result = new FileReferencesCache();

            result._StoreStrings = storeStrings;

            result._Hash = BuildWordsIndex(parsedFile, caseSensitive, storeStrings);
            result._LiteElements = BuildLiteElements(parsedFile);

            OptimizeIndexesInformation(result._Hash);

            result.SetParentsForLiteElements(proxy);

            return result;
        }

        internal static FileReferencesCache Create(SourceFile proxy, SourceFile parsedFile, IElementCollection rootElements, bool caseSensitive, bool storeStrings)
        {
            FileReferencesCache result = new FileReferencesCache();

            result._StoreStrings = storeStrings;

            // A null rootElements falls back to indexing the whole parsed file. A non-null but
            // empty list gives an empty index and no lite elements.
            if (rootElements == null)
            {
                result._Hash = BuildWordsIndex(parsedFile, caseSensitive, storeStrings);
                result._LiteElements = BuildLiteElements(parsedFile);
            }
            else
            {
                result._Hash = BuildWordsIndex(rootElements, caseSensitive, storeStrings);
                result._LiteElements = BuildLiteElements(rootElements);
            }

            OptimizeIndexesInformation(result._Hash);

            result.SetParentsForLiteElements(proxy);

            return result;
        }

        /// <summary>
        /// Takes the given hash as it is, without OptimizeIndexesInformation. Any List&lt;int&gt;
        /// value left in it makes GetLines fail at the int cast. storeStrings must match how its
        /// keys were formed. The lite elements are passed through BuildLiteElements again, which
        /// keeps LiteElements as they are and drops kinds it does not handle.
        /// </summary>
        internal static FileReferencesCache Create(SourceFile proxy, IElementCollection liteElements, Hashtable hash, bool storeStrings)
        {
            FileReferencesCache result = new FileReferencesCache();

            result._StoreStrings = storeStrings;

            result._Hash = hash;
            result._LiteElements = BuildLiteElements(liteElements);

            result.SetParentsForLiteElements(proxy);

            return result;
        }

        public bool Contains(string name)
        {
            if (_Hash == null)
                return false;

            // An entry counts as present only when its value is non-null, so an entry that
            // OptimizeIndexesInformation set to null counts as absent.
            object obj = _Hash[GetStoringObject(name)];

            bool result = (obj != null);
			
            return result;
        }

        public bool Contains(System.Collections.Specialized.StringCollection names)
        {
            if ((names == null) || (names.Count == 0))
                return false;

            // Returns true at the first name that is found.
            for (int i = 0; i < names.Count; i++)
            {
                if (Contains(names[i]))
                    return true;
            }

            return false;
        }

        public int[] GetLines(string name)
        {
            if (_Hash == null)
                return null;

            object obj = _Hash[GetStoringObject(name)];

            if (obj == null)
                return null;

            // A multi-line entry returns the stored array itself, so a caller that changes it
            // changes the index. A single-line entry is wrapped in a new one-item array.
            int[] list = obj as int[];

            if (list != null)
                return list;

            return new int[] { (int)obj };
        }

        /// <summary>
        /// Merges the lines of all the names without repeats. The result follows the hashtable's
        /// key order rather than line order. When no name is found the result is null rather than
        /// an empty array.
        /// </summary>
        public int[] GetLines(System.Collections.Specialized.StringCollection names)
        {
            if ((names == null) || (names.Count == 0))
                return null;

            Hashtable cache = new Hashtable();

            for (int i = 0; i < names.Count; i++)
            {
                int[] lines = GetLines(names[i]);

                CollectLines(cache, lines);
            }

            if ((cache == null) || (cache.Count == 0))
                return null;

            int[] result = new int[cache.Count];

            cache.Keys.CopyTo(result, 0);

            return result;
        }

        /// <summary>
        /// Yields the raw entries: keys are hash codes when strings are not stored, and values are
        /// ints or int arrays.
        /// </summary>
        public IDictionaryEnumerator GetEnumerator()
        {
            return _Hash.GetEnumerator();
        }

        internal Hashtable Hash
        {
            get { return _Hash; }
        }

        public IElementCollection LiteElements
        {
            get { return _LiteElements; }
        }

        private class AllElementsFilter : IElementFilter
        {
            public bool Apply(IElement element)
            {
                return true;
            }

            public bool SkipChildren(IElement element)
            {
                return false;
            }
        }
    }
}
