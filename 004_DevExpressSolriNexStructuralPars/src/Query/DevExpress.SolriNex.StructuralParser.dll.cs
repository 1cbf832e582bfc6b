/*
 * Rewrites query lambdas so that references to range variables hidden inside transparent
 * identifiers become member accesses through them. RegisterIterator and BindIdentifier record
 * synthetic anonymous types in a shared name-keyed table. Each type's nodes are its member names,
 * and any member that names an earlier bound type nests that type. ProcessTransparentIdentifiers
 * then finds the lambdas that have a bound parameter. It first expands split-marked initializers
 * into per-member references, then qualifies each collected reference that does not start at a
 * lambda parameter by walking the enclosing anonymous types up to the parameter. The table
 * persists until Clear, so registration must come before processing, and generated names are
 * unique only within this table.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    using System;
    using System.Collections;
    
    
    public class TransparentIdentifierBinder {
        /// <summary>
        /// Maps each bound identifier name to its AnonymousType, with case-sensitive keys, although
        /// BindIdentifier compares member names to the bound name ignoring case.
        /// </summary>
        private Hashtable _Bindings;
        public TransparentIdentifierBinder() {
            this._Bindings = new Hashtable();
        }
        /// <summary>
        /// For example, 3 gives "&lt;&lt;:fictive3:&gt;&gt;".
        /// </summary>
        private string GetTransparentIdentifierName(int number) {
            return string.Format("<<:fictive{0}:>>", number);
        }
        /// <summary>
        /// Walks the element with TransparentLambdasFilter, so only lambdas that have a parameter
        /// named in bindings are kept; the result is never null.
        /// </summary>
        private LambdaExpression[] CollectTransparentLambdas(LanguageElement element, Hashtable bindings) {
            ArrayList results = new ArrayList();
            IElementFilter filter = new TransparentLambdasFilter(bindings);
            foreach (LambdaExpression lambda in new ElementEnumerable(element, filter, true)) {
                results.Add(lambda);
            }
            return (LambdaExpression[])(results.ToArray(typeof(LambdaExpression)));
        }

        /// <summary>
        /// Keeps every method reference but only root-level element references; returns null only
        /// for a null element.
        /// </summary>
        private ReferenceExpressionBase[] CollectReferences(LanguageElement e) {
            if (e == null)
                return null;
            ArrayList results = new ArrayList();
            foreach (ReferenceExpressionBase reference in new ElementEnumerable(e, new Type[] { typeof(ElementReferenceExpression), typeof(MethodReferenceExpression) }, true)) {
                if (reference is MethodReferenceExpression || reference.Level == ExpressionLevel.Root) {
                    results.Add(reference);
                }
            }
            return (ReferenceExpressionBase[])(results.ToArray(typeof(ReferenceExpressionBase)));
        }

        private bool LambdaContainsParameter(LambdaExpression expr, string name) {
            // Scans the parameters from last to first, which is fine because the method only
            // reports whether any name matches exactly.
            for (int i = expr.ParameterCount; --i >= 0; ) {
                if (expr.Parameters[i].Name == name) {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Puts a new qualifier in front of expr and returns it, so each call's result becomes the
        /// target of the next call and the chain grows outward.
        /// </summary>
        private QualifiedElementReference AddQualifier(QualifiedElementReference expr, string qualifierName) {
            QualifiedElementReference result = new QualifiedElementReference(qualifierName);
            expr.Qualifier = result;
            return result;
        }
        /// <summary>
        /// Replaces the reference in its parent with a qualified copy, then prefixes the name of
        /// each ancestor of the member, stopping after the ancestor named scopeName. For example,
        /// member x inside type t1, which is nested in the type bound to parameter p, turns x into
        /// p.t1.x.
        /// </summary>
        private void BuildQualifier(string scopeName, LanguageElement member, ReferenceExpressionBase reference) {
            if (member == null || reference == null)
                return;
            QualifiedElementReference qualifier = reference.CreateQualifiedElementReference();
            LanguageElement parentNode = reference.Parent;
            // Without a parent no replacement happens, but the qualifier chain is still built on
            // the new copy.
            if (parentNode != null) {
                if (reference.IsDetailNode)
                    reference.Parent.ReplaceDetailNode(reference, qualifier);
                else
                    reference.Parent.ReplaceNode(reference, qualifier);
            }
            for (LanguageElement e = member.Parent; e != null; e = e.Parent) {
                qualifier = this.AddQualifier(qualifier, e.Name);
                bool finished = e.Name == scopeName;
                if (finished)
                    return;
            }
        }
        /// <summary>
        /// Every parameter bound to an anonymous type is tried in order, and BuildQualifier runs
        /// for each one whose type has a member with the start element's name.
        /// </summary>
        private void BuildQualifier(LambdaExpression expr, ReferenceExpressionBase reference, Hashtable bindings) {
            ReferenceExpressionBase start = QualifiedExpressionHelper.GetStartElement(reference) as ReferenceExpressionBase;
            if (start == null)
                return;
            int paramCount = expr.ParameterCount;
            for (int i = 0; i < paramCount; ++i) {
                string paramName = expr.Parameters[i].Name;
                AnonymousType transparentIdentifier = bindings[paramName] as AnonymousType;
                if (transparentIdentifier != null) {
                    // The bound type and the types nested in it are searched; a member found here is
                    // qualified through each enclosing type up to the parameter.
                    LanguageElement member = transparentIdentifier.FindChildByName(start.Name);
                    if (member != null)
                        this.BuildQualifier(paramName, member, start);
                }
            }
        }
        /// <summary>
        /// References whose chain already starts at a lambda parameter are left alone; the rest are
        /// qualified when a bound type knows their name. For example, with p bound to {a, b}, in p
        /// =&gt; a + p.b only a is rewritten, to p.a.
        /// </summary>
        private void AddNecesseryQualifiers(LambdaExpression expr, Hashtable bindings) {
            if (expr == null || bindings == null)
                return;
            ReferenceExpressionBase[] references = this.CollectReferences(expr);
            if (references == null)
                return;
            // All references are collected before any rewrite, so the replacement nodes are not
            // revisited.
            for (int i = 0; i < references.Length; ++i) {
                ReferenceExpressionBase reference = references[i];
                LanguageElement startElement = QualifiedExpressionHelper.GetStartElement(reference);
                if (!this.LambdaContainsParameter(expr, startElement.Name))
                    this.BuildQualifier(expr, reference, bindings);
            }
        }

        /// <summary>
        /// Only nodes that are AnonymousMethod produce a qualifier.member reference. Returns null
        /// for an empty qualifier or a null type, and an empty collection when no node qualifies.
        /// </summary>
        private LanguageElementCollection SplitAnonymousTypeReference(string qualifier, AnonymousType type) {
            if (ParserServices.StringService.IsNullOrEmpty(qualifier) || type == null)
                return null;
            LanguageElementCollection result = new LanguageElementCollection();
            for (int i = 0; i < type.NodeCount; ++i) {
                AnonymousMethod anonymousMethod = type.Nodes[i] as AnonymousMethod;
                if (anonymousMethod != null) {
                    ElementReferenceExpression typeReference = new ElementReferenceExpression(qualifier);
                    result.Add(new QualifiedElementReference(typeReference, anonymousMethod.Name, SourceRange.Empty));
                }
            }
            return result;
        }
        /// <summary>
        /// Only a lambda whose first node creates an object with an initializer is examined, as in
        /// x =&gt; new { ti, y }. An initializer item naming a bound type marked SplitOnMembers,
        /// say ti bound to {a, b}, is expanded into ti.a and ti.b at its position.
        /// </summary>
        private void SplitAnonymousTypes(LambdaExpression expr, Hashtable bindings) {
            if (expr == null || expr.NodeCount == 0 || bindings == null)
                return;
            ObjectCreationExpression objectCreation = expr.Nodes[0] as ObjectCreationExpression;
            if (objectCreation == null)
                return;
            ObjectInitializerExpression initializer = objectCreation.ObjectInitializer;
            if (initializer == null)
                return;
            // The count is reread on each pass because the insertions make the list longer during
            // the loop.
            for (int i = 0; i < initializer.Initializers.Count; ++i) {
                ElementReferenceExpression typeReference = initializer.Initializers[i] as ElementReferenceExpression;
                if (typeReference != null) {
                    AnonymousType type = bindings[typeReference.Name] as AnonymousType;
                    if (type != null && type.SplitOnMembers) {
                        LanguageElementCollection typeReferences = this.SplitAnonymousTypeReference(typeReference.Name, type);
                        if (typeReferences != null && typeReferences.Count > 0) {
                            int index = initializer.Initializers.IndexOf(typeReference);
                            initializer.Initializers.InsertRange(index, typeReferences);
                            initializer.ReplaceDetailNode(typeReference, typeReferences);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Collects the name, name range and declared type of each simple declaration in order, so
        /// the three arrays stay index-aligned; method references and method calls are skipped. For
        /// an InExpression or a QueryIdent the data comes from the query identifier; any other
        /// element gives its own name and range with a null type.
        /// </summary>
        private string[] GetDeclarationNames(LanguageElementCollectionBase declarations, out SourceRange[] nameRanges, out TypeReferenceExpression[] types) {
            types = new TypeReferenceExpression[0];
            nameRanges = new SourceRange[] { };
            if (declarations == null)
                return new string[] { };
            ArrayList names = new ArrayList();
            ArrayList ranges = new ArrayList();
            ArrayList typesArray = new ArrayList();
            for (int i = 0; i < declarations.Count; ++i) {
                LanguageElement var = declarations[i] as LanguageElement;
                if (var != null && this.IsSimpleDeclaration(var)) {
                    string name = var.Name;
                    SourceRange range = var.NameRange;
                    TypeReferenceExpression type = null;
                    if (var is InExpression) {
                        InExpression inExpr = (InExpression)var;
                        name = inExpr.QueryIdent.Name;
                        range = inExpr.QueryIdent.NameRange;
                        type = inExpr.QueryIdent.MemberTypeReference;
                    } else
                        if (var is QueryIdent) {
                            QueryIdent qIdent = (QueryIdent)var;
                            name = qIdent.Name;
                            range = qIdent.NameRange;
                            type = qIdent.MemberTypeReference;
                        }
                    names.Add(name);
                    ranges.Add(range);
                    typesArray.Add(type);
                }
            }
            nameRanges = (SourceRange[])(ranges.ToArray(typeof(SourceRange)));
            types = (TypeReferenceExpression[])(typesArray.ToArray(typeof(TypeReferenceExpression)));
            return (string[])(names.ToArray(typeof(string)));
        }
        internal AnonymousType FindAnonymousType(string name) {
            if (name == null)
                return null;
            return this._Bindings[name] as AnonymousType;
        }
        /// <summary>
        /// Tries numbers from 0 upward and returns the first name not yet bound, checking only
        /// names bound in this instance; if all 100000 are taken, the last name tried is returned.
        /// </summary>
        public string GetUniqueTransparentIdentifierName() {
            string name = string.Empty;
            for (int i = 0; i < 100000; ++i) {
                name = this.GetTransparentIdentifierName(i);
                if (!this._Bindings.ContainsKey(name))
                    return name;
            }
            return name;
        }
        public string RegisterIterator(LanguageElementCollectionBase declarations, out TypeReferenceExpression itType, out SourceRange nameRange) {
            return this.RegisterIterator(declarations, false, out itType, out nameRange);
        }
        /// <summary>
        /// Parentheses are unwrapped recursively, so (M()) counts as a method call.
        /// </summary>
        private bool IsSimpleDeclaration(LanguageElement element) {
            if (element is ParenthesizedExpression)
                return this.IsSimpleDeclaration((LanguageElement)((ParenthesizedExpression)element).Expression);
            return !(element is MethodReferenceExpression) && !(element is MethodCallExpression);
        }
        /// <summary>
        /// Null or empty declarations return a fresh name without binding it. Exactly one simple
        /// declaration returns that declaration's own name, range and type. Otherwise, including
        /// when every declaration was skipped, the fresh name is bound to a type whose members are
        /// the collected names, and the out values stay empty. For a and b with no earlier
        /// bindings, that is "&lt;&lt;:fictive0:&gt;&gt;" with members a and b.
        /// </summary>
        public string RegisterIterator(LanguageElementCollectionBase declarations, bool canSplitIterator, out TypeReferenceExpression itType, out SourceRange nameRange) {
            nameRange = SourceRange.Empty;
            itType = null;
            string identifierName = this.GetUniqueTransparentIdentifierName();
            if (declarations == null || declarations.Count == 0)
                return identifierName;
            SourceRange[] nameRanges;
            TypeReferenceExpression[] types;
            string[] names = this.GetDeclarationNames(declarations, out nameRanges, out types);
            if (names.Length == 1) {
                nameRange = nameRanges[0];
                itType = types[0];
                return names[0];
            }
            this.BindIdentifier(identifierName, canSplitIterator, names);
            return identifierName;
        }
        public void BindIdentifier(string name, params string[] memberNames) {
            this.BindIdentifier(name, false, memberNames);
        }
        /// <summary>
        /// Binding a name that already exists is ignored, so the first binding wins. Members equal
        /// to the bound name, ignoring case, are dropped. A member that is itself a bound name
        /// nests that anonymous type, which lets qualifiers chain through several levels.
        /// </summary>
        public void BindIdentifier(string name, bool canSplitIterator, params string[] memberNames) {
            if (name == null || name.Length == 0 || memberNames == null)
                return;
            if (this._Bindings.Contains(name))
                return;
            AnonymousType identifier = new AnonymousType(name);
            identifier.SplitOnMembers = canSplitIterator;
            this._Bindings.Add(name, identifier);
            for (int i = 0; i < memberNames.Length; ++i) {
                string memberName = memberNames[i];
                if (string.Compare(memberName, name, true) != 0) {
                    AnonymousType anonymousMember = this.FindAnonymousType(memberName);
                    if (anonymousMember != null) {
                        identifier.AddNode(anonymousMember);
                    } else {
                        AnonymousMethod member = new AnonymousMethod(memberName);
                        identifier.AddNode(member);
                    }
                }
            }
        }
        /// <summary>
        /// The lambda list is gathered once, from the tree as it was before either pass. Splitting
        /// runs over all lambdas before any qualification, so qualification sees the expanded
        /// initializers.
        /// </summary>
        public void ProcessTransparentIdentifiers(LanguageElement element) {
            if (element == null)
                return;
            LambdaExpression[] lambdas = this.CollectTransparentLambdas(element, this._Bindings);
            if (lambdas == null)
                return;
            for (int i = 0; i < lambdas.Length; ++i) {
                this.SplitAnonymousTypes(lambdas[i], this._Bindings);
            }
            for (int i = 0; i < lambdas.Length; ++i) {
                this.AddNecesseryQualifiers(lambdas[i], this._Bindings);
            }
        }
        /// <summary>
        /// Drops all bindings, so numbering of generated names restarts at 0.
        /// </summary>
        public void Clear() {
            this._Bindings.Clear();
        }
    }
    /// <summary>
    /// Accepts each lambda with at least one parameter whose name is a key in the table, and never
    /// asks to skip children.
    /// </summary>
    internal class TransparentLambdasFilter : ElementFilterBase {
        private Hashtable _Identifiers;
        /// <summary>
        /// Keeps a reference to the binder's own table, so bindings added later are also seen.
        /// </summary>
        public TransparentLambdasFilter(Hashtable identifiers) {
            this._Identifiers = identifiers;
        }
        private bool HasTransparentIdentifier(ILambdaExpression expr) {
            if (expr == null)
                return false;
            IParameterElementCollection parameters = expr.Parameters;
            if (parameters == null)
                return false;
            for (int i = parameters.Count; --i >= 0; ) {
                if (this._Identifiers.Contains(parameters[i].Name))
                    return true;
            }
            return false;
        }
        public override bool Apply(IElement element) {
            return (element is ILambdaExpression) && this.HasTransparentIdentifier(((ILambdaExpression)(element)));
        }
        public override bool SkipChildren(IElement element) {
            return false;
        }
    }
}
