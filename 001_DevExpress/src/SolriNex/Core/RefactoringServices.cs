/*
 * Implements the refactoring service. It registers itself with ParserServices when initialized and
 * answers the queries that refactoring providers make against the parsed source tree. Most
 * searches come in pairs: a public FindAll or Collect method walks a scope's DetailNodes and then
 * its Nodes, and a private InNodes helper tests each child and calls the public method back on
 * children that do not match. Type-name methods try the resolver first, then infer from context
 * such as a condition, a literal, a query source or the parameter an argument fills, and fall back
 * to the language's object type name. The instance also tracks one active refactoring and one
 * active picker, forwards smart-tag requests to a static engine, and can splice fake elements into
 * a file's tree.
 */
namespace DevExpress.SolriNex.Core {
    using System;
    using System.Collections;
    using System.CodeDom;
    using System.Windows.Forms;

    using DevExpress.SolriNex.Diagnostics.Core;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.StructuralParser;
    using Microsoft.VisualStudio.TextManager.Interop;
    using DevExpress.ZenmeRix.Platform;
    using EnvDTE;
    using Expression = DevExpress.SolriNex.StructuralParser.Expression;
    using DevExpress.ZenmeRix.Threading;
    using DevExpress.ZenmeRix.Common;
    using DevExpress.ZenmeRix.Base.Extensions;
    using System.ComponentModel;

    public partial class RefactoringServices : Service, IRefactoringService, IRefactoringEngine{
        /// <summary>
        /// Key under which provider plug-ins are registered, which Providers reads them by. It is
        /// also the service name the Engine getter demands from the loader and the value Name
        /// returns.
        /// </summary>
        public const string ExtensionName = "Refactoring";
        /// <summary>
        /// Process-wide engine shared by every instance. HideSmartTag and IsSmartTagActive read
        /// this field directly so that they never trigger the demand done by the Engine getter.
        /// </summary>
        static IRefactoringEngine _Engine;
        /// <summary>
        /// Signature of CheckRefactoringAvailability, needed so CanShowSmartTagAsync can hand that
        /// check to SynchronizationManager.Invoke for providers that do not support async mode.
        /// </summary>
        delegate bool AvailabilityCheck(RefactoringProviderBase provider);
        /// <summary>
        /// At most one picker at a time: ActivatePicker refuses a second one and DeactivatePicker
        /// only accepts this same instance.
        /// </summary>
        PickerBase _ActivePicker;
        /// <summary>
        /// Edit point kept by StoreInsertionPoint and returned by GetInsertionPoint until
        /// CleanUpInsertionPoint sets it back to null.
        /// </summary>
        EnvDTE.EditPoint _InsertionPoint;
        /// <summary>
        /// The refactoring currently active; it stays set for as long as _ActivatedCount is above
        /// zero.
        /// </summary>
        RefactoringProviderBase _ActiveRefactoring;
        /// <summary>
        /// Nesting depth of activations of _ActiveRefactoring. ActivateRefactoring raises it for
        /// the same provider, and DeactivateRefactoring lowers it and clears the active provider
        /// only when it reaches zero.
        /// </summary>
        int _ActivatedCount;
        /// <summary>
        /// Set by MenuActivated and cleared by MenuDeactivated; IsMenuActive reports it.
        /// </summary>
        bool _IsMenuActive;
        bool _SuppressActionHints;
        
        /// <summary>
        /// Internal, so only code in this assembly can create the service.
        /// </summary>
        internal RefactoringServices() {
        }
        /// <summary>
        /// Registers this instance with ParserServices so parser-side code can reach the
        /// refactoring service; FinalizeService removes the registration.
        /// </summary>
        protected internal override void InitializeService(InitializeCause cause) {
            ParserServices.RegisterRefactoringService(this);
        }
        /// <summary>
        /// Counterpart of InitializeService; removes the registration made there.
        /// </summary>
        protected internal override void FinalizeService(FinalizeCause cause) {
            ParserServices.UnregisterRefactoringService();
        }
        protected internal override string Name {
            get { return ExtensionName; }
        }
        /// <summary>
        /// Lazily obtained engine. While none is set, the getter asks the loader to demand the
        /// service named ExtensionName and logs an error with a stack trace if the result carries
        /// the Failed flag. It returns whatever _Engine holds afterwards, which can still be null.
        /// </summary>
        internal static IRefactoringEngine Engine {
            get {
                if(_Engine == null) {
                    DemandResult demandResult = SolriNex.LoaderEngine.DemandService(ExtensionName);
                    // DemandResult is tested as a flag set, so Failed combined with other bits
                    // still counts as a failure.
                    if((demandResult & DemandResult.Failed) == DemandResult.Failed) {
                        Log.SendErrorWithStackTrace("Attempt to demand RefactoringEngine has failed.");
                    }
                }
                return _Engine;
            }
            // A set is accepted only from null or to null. Replacing one non-null engine with
            // another throws, so an engine must be cleared before a different one is set.
            set {
                if(_Engine != null && value != null) {
                    throw new InvalidOperationException("RefactoringServices.Engine is already set.");
                }
                _Engine = value;
            }
        }

        #region private worker methods
        /// <summary>
        /// True when element is a MethodCall whose qualifier has the given name and exactly count
        /// arguments, and the qualifier is at level 1, or at level 2 with a ThisReferenceExpression
        /// as its level-1 part. Example: name "Save" with count 2 accepts a two-argument call at
        /// either of those levels, but rejects a call to Save with three arguments.
        /// </summary>
        bool CheckMethod(LanguageElement element, string name, int count) {
            MethodCall methodCall = element as MethodCall;
            if(methodCall != null && methodCall.Qualifier != null) {
                // Fetched before the checks, but it only matters when the qualifier is at level 2.
                Expression parent = methodCall.Qualifier.GetByLevel(1);
                if(methodCall.Qualifier.Name == name && methodCall.Arguments.Count == count) {
                    // && binds tighter than ||, so this reads as level 1, or (level 2 and
                    // this-qualified).
                    if(methodCall.Qualifier.Level == 1 || methodCall.Qualifier.Level == 2 && parent is ThisReferenceExpression) {
                        return true;
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Matches a constructor call by the created type's Name and its exact argument count. A
        /// null argument list never matches, even when count is zero.
        /// </summary>
        bool CheckObjectCreationExpression(LanguageElement element, string name, int count) {
            ObjectCreationExpression call = element as ObjectCreationExpression;
            if(call == null || call.Arguments == null) {
                return false;
            }
            if(call.ObjectType != null && call.ObjectType.Name == name && call.Arguments.Count == count) {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Matches an object creation with exactly one argument, where that argument is an element
        /// reference named methodName; new EventHandler(OnClick) matches for "OnClick". The created
        /// type is only required to be non-null; which type it is does not matter.
        /// </summary>
        bool CheckDelegateCreationExpression(LanguageElement element, string methodName) {
            if(element == null || !(element is ObjectCreationExpression)) {
                return false;
            }
            ObjectCreationExpression call = element as ObjectCreationExpression;
            if(call.ObjectType == null || call.Arguments == null || call.Arguments.Count != 1 || !(call.Arguments[0] is ElementReferenceExpression)) {
                return false;
            }
            ElementReferenceExpression ere = (ElementReferenceExpression)call.Arguments[0];
            return ere.Name != null && ere.Name == methodName;
        }
        /// <summary>
        /// Returns each direct child that is an Expression. With drillDown it also adds everything
        /// CollectExpressions finds inside every child, so the results are in pre-order, with a
        /// node listed before its contents.
        /// </summary>
        public ExpressionCollection CollectExpressionsInNodes(NodeList nodes, bool drillDown) {
            ExpressionCollection result = new ExpressionCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element is Expression) {
                    result.Add(element as Expression);
                }
                if(drillDown) {
                    result.AddRange(CollectExpressions(element, drillDown));
                }
            }
            return result;
        }
        /// <summary>
        /// Depth-first search for matching constructor calls. A match is added, and then only its
        /// DetailNodes are searched for further matches. Any other element is searched through
        /// FindAllObjectCreationExpressions, which covers both its DetailNodes and its Nodes.
        /// </summary>
        ArrayList FindAllObjectCreationExpressionsInNodes(NodeList nodes, string name, int parameters) {
            ArrayList result = new ArrayList();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is ObjectCreationExpression) {
                    ObjectCreationExpression call = element as ObjectCreationExpression;
                    if(CheckObjectCreationExpression(call, name, parameters)) {
                        result.Add(call);
                        result.AddRange(FindAllObjectCreationExpressionsInNodes(call.DetailNodes, name, parameters));
                        continue;
                    }
                }
                result.AddRange(FindAllObjectCreationExpressions(element, name, parameters));
            }
            return result;
        }
        /// <summary>
        /// A NamespaceReference is added without looking inside it. Other elements are descended
        /// into only when recursive is true, so a non-recursive search sees just the scope's direct
        /// children.
        /// </summary>
        LanguageElementCollection FindAllNamespaceReferencesInNodes(NodeList nodes, bool recursive) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element != null) {
                    if(element is NamespaceReference)
                        result.Add(element);
                    else if(recursive)
                        result.AddRange(FindAllNamespaceReferences(element, recursive));
                }
            }
            return result;
        }
        /// <summary>
        /// A BaseVariable is added and not searched further; every other element is searched
        /// through FindAllLocalDeclarations, which keeps the DetailNodes-then-Nodes order.
        /// </summary>
        LanguageElementCollection FindAllLocalDeclarationsInNodes(NodeList nodes) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element != null) {
                    if(element is BaseVariable)
                        result.Add(element);
                    else
                        result.AddRange(FindAllLocalDeclarations(element));
                }
            }
            return result;
        }
        /// <summary>
        /// Adds nodes that IsReferenceToLocal accepts. Other nodes are searched by
        /// FindAllLocalReferences, which goes through ReferenceSearcher rather than back through
        /// this helper.
        /// </summary>
        ArrayList FindAllLocalReferencesInNodes(NodeList nodes, LanguageElement element) {
            ArrayList result = new ArrayList();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement node = nodes[i] as LanguageElement;
                if(IsReferenceToLocal(element, node)) {
                    result.Add(node);
                }
                else {
                    result.AddRange(FindAllLocalReferences(node, element));
                }
            }
            return result;
        }
        /// <summary>
        /// Matches PrimitiveExpression nodes by Name using ordinal, case-sensitive string equality.
        /// A matching primitive is not searched inside; a primitive with another name still is.
        /// </summary>
        ArrayList FindAllPrimitiveExpressionsInNodes(NodeList nodes, string name) {
            ArrayList result = new ArrayList();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is PrimitiveExpression) {
                    PrimitiveExpression expression = element as PrimitiveExpression;
                    if(expression.Name == name) {
                        result.Add(expression);
                        continue;
                    }
                }
                result.AddRange(FindAllPrimitiveExpressions(element, name));
            }
            return result;
        }
        /// <summary>
        /// Collects type and element references whose Level is at least level. With
        /// includeSubReferences a match's DetailNodes are searched too; without it, references
        /// nested in a match are skipped. A reference below level is neither added nor searched
        /// further.
        /// </summary>
        ArrayList FindAllTypeReferenceExpressionsInNodes(NodeList nodes, int level, bool includeSubReferences) {
            ArrayList result = new ArrayList();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is TypeReferenceExpression) {
                    TypeReferenceExpression expression = (TypeReferenceExpression)element;
                    if(expression.Level >= level) {
                        result.Add(expression);
                        if(includeSubReferences) {
                            result.AddRange(FindAllTypeReferenceExpressionsInNodes(expression.DetailNodes, level, includeSubReferences));
                        }
                    }
                }
                else if(element is ElementReferenceExpression) {
                    ElementReferenceExpression expression = (ElementReferenceExpression)element;
                    if(expression.Level >= level) {
                        result.Add(expression);
                        if(includeSubReferences) {
                            result.AddRange(FindAllTypeReferenceExpressionsInNodes(expression.DetailNodes, level, includeSubReferences));
                        }
                    }
                }
                else {
                    result.AddRange(FindAllTypeReferenceExpressions(element, level, includeSubReferences));
                }
            }
            return result;
        }
        /// <summary>
        /// Adds each RelationalOperation without searching its operands, so a comparison nested
        /// inside another comparison is not reported on its own.
        /// </summary>
        LanguageElementCollection FindAllRelationalOperationsInNodes(NodeList nodes) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is RelationalOperation) {
                    RelationalOperation call = (RelationalOperation)element;
                    result.Add(call);
                }
                else {
                    result.AddRange(FindAllRelationalOperations(element));
                }
            }
            return result;
        }
        /// <summary>
        /// Adds each DefineDirective; other elements are searched through FindAllDefineDirectives.
        /// </summary>
        LanguageElementCollection FindAllDefineDirectivesInNodes(NodeList nodes) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is DefineDirective) {
                    result.Add((DefineDirective)element);
                }
                else {
                    result.AddRange(FindAllDefineDirectives(element));
                }
            }
            return result;
        }
        /// <summary>
        /// With skipDelegates an AnonymousMethodExpression is skipped entirely, so returns inside
        /// an anonymous method are left out. A Return is added but not searched further.
        /// </summary>
        LanguageElementCollection FindAllReturnStatementsInNodes(NodeList nodes, bool skipDelegates) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(!(element is AnonymousMethodExpression && skipDelegates)) {
                    if(element is Return) {
                        Return call = element as Return;
                        result.Add(call);
                    }
                    else {
                        result.AddRange(FindAllReturnStatements(element, skipDelegates));
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Unlike the other InNodes helpers, this one accepts a null list and returns an empty
        /// result.
        /// </summary>
        ArrayList FindAllDelegateCreationExpressionsInNodes(NodeList nodes, string methodName) {
            ArrayList result = new ArrayList();
            if(nodes == null) {
                return result;
            }
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is ObjectCreationExpression) {
                    ObjectCreationExpression call = element as ObjectCreationExpression;
                    if(CheckDelegateCreationExpression(call, methodName)) {
                        result.Add(call);
                        result.AddRange(FindAllDelegateCreationExpressionsInNodes(call.DetailNodes, methodName));
                        continue;
                    }
                }
                result.AddRange(FindAllDelegateCreationExpressions(element, methodName));
            }
            return result;
        }

        /// <summary>
        /// Finds calls to a method named name with exactly parameters arguments, in three shapes.
        /// The first is a MethodCall that passes CheckMethod. The second is a MethodCallExpression
        /// at level 2, or at level 3 with a this reference at level 1. The third, only when
        /// parameters is zero, is an ElementReferenceExpression at level 1, or at level 2 with a
        /// this reference. Matches are then searched only through their DetailNodes. Anything else
        /// recurses on this helper itself, visiting Nodes before DetailNodes, the reverse of the
        /// public wrapper's order.
        /// </summary>
        ArrayList FindAllMethodCallsInNodes(NodeList nodes, string name, int parameters) {
            ArrayList result = new ArrayList();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element == null) {
                    continue;
                }
                if(element is MethodCall) {
                    if(CheckMethod(element, name, parameters)) {
                        result.Add(element);
                        result.AddRange(FindAllMethodCallsInNodes(element.DetailNodes, name, parameters));
                        continue;
                    }
                }
                else if(element is MethodCallExpression) {
                    MethodCallExpression call = element as MethodCallExpression;
                    if(call.Qualifier.Name == name && call.Arguments.Count == parameters) {
                        Expression qualifier = call.GetByLevel(1);
                        if(call.Level == 2 || (call.Level == 3 && qualifier is ThisReferenceExpression)) {
                            result.Add(call);
                            result.AddRange(FindAllMethodCallsInNodes(call.DetailNodes, name, parameters));
                            continue;
                        }
                    }
                }
                else if(element is ElementReferenceExpression && parameters == 0) {
                    ElementReferenceExpression call = element as ElementReferenceExpression;
                    if(call.Name == name) {
                        Expression qualifier = call.GetByLevel(1);
                        if(call.Level == 1 || (call.Level == 2 && qualifier is ThisReferenceExpression)) {
                            result.Add(call);
                            result.AddRange(FindAllMethodCallsInNodes(call.DetailNodes, name, parameters));
                            continue;
                        }
                    }
                }
                result.AddRange(FindAllMethodCallsInNodes(element.Nodes, name, parameters));
                result.AddRange(FindAllMethodCallsInNodes(element.DetailNodes, name, parameters));
            }
            return result;
        }
        /// <summary>
        /// A TypeDeclaration is added when addNestedTypes is true or when it has no enclosing
        /// TypeDeclaration, and it is not searched inside here. A DelegateDefinition is added only
        /// when addDelegates is true; otherwise it is searched like any other element.
        /// </summary>
        LanguageElementCollection FindAllTypeDeclarationsInNodes(NodeList nodes, bool addNestedTypes, bool addDelegates) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = nodes[i] as LanguageElement;
                if(element != null) {
                    if(element is TypeDeclaration) {
                        TypeDeclaration declaration = element as TypeDeclaration;
                        if(addNestedTypes || (!addNestedTypes && declaration.GetParent(LanguageElementType.TypeDeclaration) == null)) {
                            result.Add((TypeDeclaration)declaration);
                        }
                    }
                    else {
                        if(element is DelegateDefinition && addDelegates == true)
                            result.Add(element);
                        else
                        result.AddRange(FindAllTypeDeclarations(element, addNestedTypes, addDelegates));
                    }
                }
            }

            return result;
        }
        /// <summary>
        /// This two-argument form leaves delegate definitions out.
        /// </summary>
        LanguageElementCollection FindAllTypeDeclarationsInNodes(NodeList nodes, bool addNestedTypes) {
            return FindAllTypeDeclarationsInNodes(nodes, addNestedTypes, false);
        }
        /// <summary>
        /// Finds elements whose ElementType equals type. Without findNested a match is not searched
        /// inside, so only the outermost elements of that type are returned. With findNested,
        /// matches inside matches are returned as well, each after its container.
        /// </summary>
        LanguageElementCollection FindAllLanguageElementsInNodes(NodeList nodes, LanguageElementType type, bool findNested) {
            LanguageElementCollection result = new LanguageElementCollection();
            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement element = (LanguageElement)nodes[i];
                if(element != null) {
                    if(element.ElementType == type) {
                        result.Add(element);
                        if (!findNested) continue;
                    }
                    result.AddRange(FindAllLanguageElements(element, type, findNested));
                }
            }
            return result;
        }
        /// <summary>
        /// Delegates to a ReferenceSearcher built over the current language service. The public
        /// local, field and method reference finders that take a declaration all go through here.
        /// </summary>
        LanguageElementCollection FindAllReferences(LanguageElement scope, LanguageElement declaration) {
            ReferenceSearcher searcher = new ReferenceSearcher(ParserServices.LanguageService);
            return searcher.FindReferences(scope, declaration);
        }
        /// <summary>
        /// ElementReferenceExpression and PrimitiveExpression are the only kinds accepted as a
        /// possible name of a local or field; every other kind, and null, is rejected.
        /// </summary>
        bool IsElementReference(LanguageElement testElement) {
            if(testElement == null) {
                return false;
            }
            switch(testElement.ElementType) {
                case LanguageElementType.ElementReferenceExpression:
                    return true;
                case LanguageElementType.PrimitiveExpression:
                    return true;
                default:
                    return false;
            }
        }
        /// <summary>
        /// A local can only be referenced without a qualifier, so any qualified reference is
        /// rejected. Both accepted kinds are read through IHasQualifier.
        /// </summary>
        bool IsSuitableForLocalReference(LanguageElement testElement) {
            if(testElement == null) {
                return false;
            }
            if(!IsElementReference(testElement)) {
                return false;
            }
            return ((IHasQualifier)testElement).Qualifier == null;
        }
        /// <summary>
        /// A field may be referenced bare or through this. If a local of the same name is found
        /// from the reference and lies inside the same method or accessor, only the this-qualified
        /// form is accepted, because the bare name binds to the local. Example: with a field count
        /// and a local count in the method, count is rejected and this.count is accepted.
        /// </summary>
        bool IsSuitableForFieldReference(LanguageElement testElement) {
            if(testElement == null) {
                return false;
            }
            if(!IsElementReference(testElement)) {
                return false;
            }
            LanguageElement qualifier = ((IHasQualifier)testElement).Qualifier;
            LanguageElement method = testElement.GetParentMethodOrPropertyAccessor();
            LanguageElement local = FindLocalDeclaration(testElement, testElement.Name);
            if(local != null && method.Contains(local)) {
                return qualifier is ThisReferenceExpression;
            }
            return (qualifier == null || qualifier is ThisReferenceExpression);
        }
        /// <summary>
        /// Accepts testElement as a reference to local when the names are equal, testElement is
        /// unqualified, and it is visible from the scope that declares local, which is
        /// local.Parent.
        /// </summary>
        bool IsReferenceToLocal(LanguageElement local, LanguageElement testElement) {
            if(local == null || testElement == null) {
                return false;
            }
            if(testElement.Name != local.Name) {
                return false;
            }
            if(!IsSuitableForLocalReference(testElement)) {
                return false;
            }
            return testElement.IsVisibleFrom(local.Parent);
        }
        /// <summary>
        /// Same test for fields, using the field's name, IsSuitableForFieldReference and visibility
        /// from the field's declaring parent.
        /// </summary>
        bool IsReferenceToField(BaseVariable field , LanguageElement testElement) {
            if(field == null || testElement == null) {
                return false;
            }
            if(testElement.Name != field.Name) {
                return false;
            }
            if(!IsSuitableForFieldReference(testElement)) {
                return false;
            }
            return testElement.IsVisibleFrom(field.Parent);
        }
        /// <summary>
        /// Linear search by ProviderName with case-sensitive equality. The first provider with that
        /// name wins, and a null array gives null.
        /// </summary>
        RefactoringProviderBase FindRefactoring(RefactoringProviderBase[] providers, string name) {
            if(providers == null) {
                return null;
            }
            for(int i = 0; i < providers.Length; i++) {
                RefactoringProviderBase provider = providers[i] as RefactoringProviderBase;
                if(provider.ProviderName == name) {
                    return provider;
                }
            }
            return null;
        }
        /// <summary>
        /// Asks every provider for its availability and keeps, in Providers order, those that are
        /// not NotAvailable. A provider whose check throws is logged and left out, so one failing
        /// provider cannot hide the others. All of this work is repeated on every call.
        /// </summary>
        RefactoringProviderBase[] GetAvailableRefactorings() {
            ArrayList list = new ArrayList();
            RefactoringProviderBase[] providers = Providers;
            for(int i = 0; i < providers.Length; i++) {
                try {
                    if(providers[i].GetAvailability() != RefactoringAvailability.NotAvailable) {
                        list.Add(providers[i]);
                    }
                }
                catch(Exception ex) {
                    Log.SendException(string.Format("{0} Availability failed!", providers[i].ProviderName), ex);
                    continue;
                }
            }
            RefactoringProviderBase[] result = new RefactoringProviderBase[list.Count];
            list.CopyTo(result);
            return result;
        }
        /// <summary>
        /// Fallback type name used throughout type inference: the language's generated code for its
        /// object type reference or, when the language gives none, the full name of
        /// PrimitiveType.Object.
        /// </summary>
        string GetDefaultTypeName() {
            TypeReferenceExpression expression = SolriNex.Language.GetObjectTypeReferenceExpression();
            if(expression == null) {
                return SolriNex.Language.GetFullTypeName(PrimitiveType.Object);
            }
            return SolriNex.Language.GenerateExpressionCode(expression);
        }
        #endregion
        #region internal methods
        /// <summary>
        /// Re-activating the provider that is already active is allowed and only deepens the
        /// nesting count. Activating a different one while one is active throws
        /// RefactoringException. Each successful call raises the activated event.
        /// </summary>
        internal void ActivateRefactoring(RefactoringProviderBase refactoring) {
            if(refactoring == null) {
                throw new ArgumentNullException("refactoring");
            }
            if(_ActiveRefactoring != null && _ActiveRefactoring != refactoring) {
                throw new RefactoringException(string.Format("Can't activate two refactorings at the same time. {0} is active, {1} is being activated", _ActiveRefactoring.Name, refactoring.Name));
            }
            _ActiveRefactoring = refactoring;
            _ActivatedCount++;
            RefactoringActivationEventArgs ea = new RefactoringActivationEventArgs(refactoring);
            EventNexus.OnRefactoringActivated(ea);
        }
        /// <summary>
        /// Does nothing when no refactoring is active, and throws if a different provider is
        /// active. Example: after two ActivateRefactoring calls for the same provider, the first
        /// DeactivateRefactoring leaves the count at 1 with the provider still active; the second
        /// drops it to 0 and clears it. The deactivated event is raised on every call that passes
        /// the checks, not only the last.
        /// </summary>
        internal void DeactivateRefactoring(RefactoringProviderBase refactoring) {
            if(refactoring == null) {
                throw new ArgumentNullException("refactoring");
            }
            if(_ActiveRefactoring == null)
                return;
            if(_ActiveRefactoring != refactoring) {
                throw new RefactoringException(string.Format("Can't deactivate {0} refactoring while {1} is active.", refactoring.ProviderName, _ActiveRefactoring.ProviderName));
            }
            _ActivatedCount--;
            if(_ActivatedCount == 0) {
                _ActiveRefactoring = null;
            }
            RefactoringActivationEventArgs ea = new RefactoringActivationEventArgs(refactoring);
            EventNexus.OnRefactoringDeactivated(ea);
        }
        /// <summary>
        /// Pickers do not nest the way refactorings do: a second activation throws, even for the
        /// same picker.
        /// </summary>
        internal void ActivatePicker(PickerBase picker) {
            if(picker == null) {
                throw new ArgumentNullException("picker");
            }
            if(_ActivePicker != null) {
                throw new RefactoringException("Can't activate two pickers at the same time.");
            }
            _ActivePicker = picker;
        }
        /// <summary>
        /// Throws if no picker is active or if picker is not the active one, so each call must pair
        /// with an ActivatePicker on the same instance.
        /// </summary>
        internal void DeactivatePicker(PickerBase picker) {
            if(_ActivePicker == null) {
                throw new RefactoringException("There is no active picker.");
            }
            if(_ActivePicker != picker) {
                throw new RefactoringException(string.Format("Can't deactivate \"{0}\" while \"{1}\" is active.", picker, _ActivePicker));
            }
            _ActivePicker = null;
        }
        #endregion IRefactoringEngine
        #region IRefactoringEngine
        #region Helper
        /// <summary>
        /// Asks ParametersHelper which elements the range requires as parameters. Each Param among
        /// them becomes a CodeDom parameter declaration carrying its type and direction; entries
        /// that are not Param are dropped.
        /// </summary>
        public CodeParameterDeclarationExpressionCollection CalculateRequiredParameters(LanguageElement target, SourceRange range) {
            LanguageElementCollection result = ParametersHelper.CalculateRequiredParameters(target, range);
            CodeParameterDeclarationExpressionCollection declarations = new CodeParameterDeclarationExpressionCollection();
            for(int i = 0; i < result.Count; i++) {
                Param param = result[i] as Param;
                if (param == null) continue;
                CodeTypeReference typeRef = CodeDomUtils.CreateTypeReference(param.MemberTypeReference);
                CodeParameterDeclarationExpression expression = new CodeParameterDeclarationExpression(typeRef, param.Name);
                expression.Direction = CodeDomUtils.GetDirection(param.Direction);
                declarations.Add(expression);
            }
            return declarations;
        }
        #endregion
        #region Collect
        /// <summary>
        /// Forwards to SourceModelUtils, which decides what the list holds.
        /// </summary>
        public ArrayList CollectLocalDeclarations(LanguageElement scope) {
            return SourceModelUtils.CollectLocalDeclarations(scope);
        }
        public ArrayList CollectAssignments(LanguageElement local) {
            return SourceModelUtils.CollectAssignments(local);
        }
        /// <summary>
        /// Searches DetailNodes before Nodes, so expressions from the scope's detail parts come
        /// first. Without drillDown only the scope's direct children are examined. A null scope
        /// throws here, while the FindAll methods return an empty result instead.
        /// </summary>
        public ExpressionCollection CollectExpressions(LanguageElement scope, bool drillDown) {
            if(scope == null) {
                throw new ArgumentNullException("scope");
            }
            ExpressionCollection result = new ExpressionCollection();
            result.AddRange(CollectExpressionsInNodes(scope.DetailNodes, drillDown));
            result.AddRange(CollectExpressionsInNodes(scope.Nodes, drillDown));
            return result;
        }
        /// <summary>
        /// Non-drilling form that looks at direct children only.
        /// </summary>
        public ExpressionCollection CollectExpressions(LanguageElement scope) {
            return CollectExpressions(scope, false);
        }
        #endregion
        #region Find
        /// <summary>
        /// These Find methods forward to SourceModelUtils without further checks.
        /// </summary>
        public LanguageElement FindLocalDeclaration(LanguageElement element) {
            return SourceModelUtils.FindLocalDeclaration(element);
        }
        public LanguageElement FindLocalDeclaration(LanguageElement start, string name) {
            return SourceModelUtils.FindLocalDeclaration(start, name);
        }
        public LanguageElement FindFieldDeclaration(LanguageElement element) {
            return SourceModelUtils.FindFieldDeclaration(element);
        }
        #endregion
        #region FindAllReferences

        /// <summary>
        /// The local and field variants are identical here; both turn the searcher's collection
        /// into an ArrayList.
        /// </summary>
        public ArrayList FindAllLocalReferences(LanguageElement scope, LanguageElement declaration) {
            return NodeList.ToArrayList(FindAllReferences(scope, declaration));
        }
        public ArrayList FindAllFieldReferences(LanguageElement scope, LanguageElement declaration) {
            return NodeList.ToArrayList(FindAllReferences(scope, declaration));
        }
        /// <summary>
        /// Matches only by name and argument count, with no declaration resolving, so any call of
        /// the right shape is reported whichever method it binds to. A null scope gives an empty
        /// list.
        /// </summary>
        [Obsolete("Use FindAllMethodReferences(LanguageElement scope, LanguageElement method) instead.")]
        public ArrayList FindAllMethodReferences(LanguageElement scope, string name, int count) {
            ArrayList result = new ArrayList();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllMethodCallsInNodes(scope.DetailNodes, name, count));
            result.AddRange(FindAllMethodCallsInNodes(scope.Nodes, name, count));
            return result;
        }
        /// <summary>
        /// Resolving form that hands the method element to ReferenceSearcher as the declaration.
        /// </summary>
        public ArrayList FindAllMethodReferences(LanguageElement scope, LanguageElement method) {
            return NodeList.ToArrayList(FindAllReferences(scope, method));
        }
        /// <summary>
        /// Recursive by default.
        /// </summary>
        public LanguageElementCollection FindAllNamespaceReferences(LanguageElement scope) {
            return FindAllNamespaceReferences(scope, true);
        }
        /// <summary>
        /// A null scope gives an empty collection. Otherwise DetailNodes are searched before Nodes,
        /// the order every FindAll method below also follows.
        /// </summary>
        public LanguageElementCollection FindAllNamespaceReferences(LanguageElement scope, bool recursive) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllNamespaceReferencesInNodes(scope.DetailNodes, recursive));
            result.AddRange(FindAllNamespaceReferencesInNodes(scope.Nodes, recursive));
            return result;
        }
        #endregion
        #region FindAll

        /// <summary>
        /// Entry point of a mutual recursion with FindAllLocalDeclarationsInNodes; each FindAll
        /// method in this region pairs with its InNodes helper the same way.
        /// </summary>
        public LanguageElementCollection FindAllLocalDeclarations(LanguageElement scope) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllLocalDeclarationsInNodes(scope.DetailNodes));
            result.AddRange(FindAllLocalDeclarationsInNodes(scope.Nodes));
            return result;
        }
        /// <summary>
        /// A null scope gives an empty list; name is compared with the created type's Name and
        /// count with the argument count.
        /// </summary>
        public ArrayList FindAllObjectCreationExpressions(LanguageElement scope, string name, int count) {
            ArrayList result = new ArrayList();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllObjectCreationExpressionsInNodes(scope.DetailNodes, name, count));
            result.AddRange(FindAllObjectCreationExpressionsInNodes(scope.Nodes, name, count));
            return result;
        }
        public ArrayList FindAllPrimitiveExpressions(LanguageElement scope, string name) {
            ArrayList result = new ArrayList();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllPrimitiveExpressionsInNodes(scope.DetailNodes, name));
            result.AddRange(FindAllPrimitiveExpressionsInNodes(scope.Nodes, name));
            return result;
        }
        /// <summary>
        /// Defaults to level 1 with sub-references, which collects every reference whose Level is
        /// at least 1.
        /// </summary>
        public ArrayList FindAllTypeReferenceExpressions(LanguageElement scope) {
            return FindAllTypeReferenceExpressions(scope, 1, true);
        }
        public ArrayList FindAllTypeReferenceExpressions(LanguageElement scope, int level) {
            return FindAllTypeReferenceExpressions(scope, level, true);
        }
        /// <summary>
        /// When the scope is itself a type or element reference, its DetailNodes are searched only
        /// with includeSubReferences, the same rule the helper applies to matches; the scope itself
        /// is never added. Nodes are always searched.
        /// </summary>
        public ArrayList FindAllTypeReferenceExpressions(LanguageElement scope, int level, bool includeSubReferences) {
            ArrayList result = new ArrayList();
            if(scope == null) {
                return result;
            }

            if(scope is TypeReferenceExpression || scope is ElementReferenceExpression) {
                if(includeSubReferences) {
                    result.AddRange(FindAllTypeReferenceExpressionsInNodes(scope.DetailNodes, level, includeSubReferences));
                }
            }
            else {
                result.AddRange(FindAllTypeReferenceExpressionsInNodes(scope.DetailNodes, level, includeSubReferences));
            }
            result.AddRange(FindAllTypeReferenceExpressionsInNodes(scope.Nodes, level, includeSubReferences));
            return result;
        }
        public LanguageElementCollection FindAllRelationalOperations(LanguageElement scope) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllRelationalOperationsInNodes(scope.DetailNodes));
            result.AddRange(FindAllRelationalOperationsInNodes(scope.Nodes));
            return result;
        }
        /// <summary>
        /// This form includes returns inside anonymous methods.
        /// </summary>
        public LanguageElementCollection FindAllReturnStatements(LanguageElement scope) {
            return FindAllReturnStatements(scope, false);
        }
        public LanguageElementCollection FindAllReturnStatements(LanguageElement scope, bool skipDelegates) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllReturnStatementsInNodes(scope.DetailNodes, skipDelegates));
            result.AddRange(FindAllReturnStatementsInNodes(scope.Nodes, skipDelegates));
            return result;
        }
        public ArrayList FindAllDelegateCreationExpressions(LanguageElement scope, string methodName) {
            ArrayList result = new ArrayList();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllDelegateCreationExpressionsInNodes(scope.DetailNodes, methodName));
            result.AddRange(FindAllDelegateCreationExpressionsInNodes(scope.Nodes, methodName));
            return result;
        }
        public LanguageElementCollection FindAllDefineDirectives(LanguageElement scope) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllDefineDirectivesInNodes(scope.DetailNodes));
            result.AddRange(FindAllDefineDirectivesInNodes(scope.Nodes));
            return result;
        }
        /// <summary>
        /// Includes nested types but not delegate definitions.
        /// </summary>
        public LanguageElementCollection FindAllTypeDeclarations(LanguageElement scope) {
            return FindAllTypeDeclarations(scope, true);
        }
        public LanguageElementCollection FindAllTypeDeclarations(LanguageElement scope, bool addNestedTypes) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllTypeDeclarationsInNodes(scope.DetailNodes, addNestedTypes));
            result.AddRange(FindAllTypeDeclarationsInNodes(scope.Nodes, addNestedTypes));
            return result;
        }
        public LanguageElementCollection FindAllTypeDeclarations(LanguageElement scope, bool addNestedTypes, bool addDelegates) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllTypeDeclarationsInNodes(scope.DetailNodes, addNestedTypes, addDelegates));
            result.AddRange(FindAllTypeDeclarationsInNodes(scope.Nodes, addNestedTypes, addDelegates));
            return result;
        }

        /// <summary>
        /// Without findNested, an element of type that sits inside a matching element is not
        /// returned.
        /// </summary>
        public LanguageElementCollection FindAllLanguageElements(LanguageElement scope, LanguageElementType type) {
            return FindAllLanguageElements(scope, type, false);
        }
        public LanguageElementCollection FindAllLanguageElements(LanguageElement scope, LanguageElementType type, bool findNested) {
            LanguageElementCollection result = new LanguageElementCollection();
            if(scope == null) {
                return result;
            }
            result.AddRange(FindAllLanguageElementsInNodes(scope.DetailNodes, type, findNested));
            result.AddRange(FindAllLanguageElementsInNodes(scope.Nodes, type, findNested));
            return result;
        }
        #endregion
        #region type resolution
        /// <summary>
        /// Returns the expression an element carries: the condition of an If, While or Do, or the
        /// initializer of a field declaration read as InitializedVariable. Any other kind, and
        /// null, gives null.
        /// </summary>
        public Expression GetElementExpression(LanguageElement element) {
            if(element == null) {
                return null;
            }
            switch(element.ElementType) {
                case LanguageElementType.If:
                    return (element as If).Expression;
                case LanguageElementType.While:
                    return (element as While).Condition;
                case LanguageElementType.Do:
                    return (element as Do).Condition;
                case LanguageElementType.FieldDeclaration:
                    return (element as InitializedVariable).Expression;
                default:
                    return null;
            }
        }
        /// <summary>
        /// Simplifying form.
        /// </summary>
        public string GetElementExpressionTypeName(LanguageElement element) {
            return GetElementExpressionTypeName(element, true);
        }
        /// <summary>
        /// Names the type an element's expression must have. A condition of an If, While or Do is
        /// always the language's Boolean name. A local or field uses its declared type reference
        /// rendered by GenerateTypeName, or its MemberType text when it has no reference. A local
        /// or field that is not a Variable gives an empty string, and other kinds give null.
        /// </summary>
        public string GetElementExpressionTypeName(LanguageElement element, bool simplify) {
            if(element == null) {
                return null;
            }
            switch(element.ElementType) {
                case LanguageElementType.If:
                case LanguageElementType.While:
                case LanguageElementType.Do:
                    return SolriNex.Language.GetFullTypeName(PrimitiveType.Boolean);
                case LanguageElementType.LocalVariable:
                case LanguageElementType.FieldDeclaration:
                    Variable variable = element as Variable;
                    if(variable == null) {
                        return string.Empty;
                    }
                    TypeReferenceExpression typeRef = variable.MemberTypeReference;
                    if(typeRef == null) {
                        return variable.MemberType;
                    }
                    return GenerateTypeName(typeRef, element, simplify);
                default:
                    return null;
            }
        }
        public string GetExpressionTypeFromContext(Expression expression) {
            return GetExpressionTypeFromContext(expression, true);
        }
        /// <summary>
        /// Tries the sources in order. A null expression gives the default object name, and a
        /// literal other than null gives its primitive type. A non-empty array initializer gives an
        /// array of its first item's type, and an identifier inside a query gives the iterated
        /// element type. Otherwise the parent decides, for example an If condition or a method
        /// argument. Example: the literal 3 yields the full name of its primitive type without
        /// asking the resolver.
        /// </summary>
        public string GetExpressionTypeFromContext(Expression expression, bool simplify) {
            string typeName = GetDefaultTypeName();
            if(expression == null) {
                return typeName;
            }

            PrimitiveExpression pe = expression as PrimitiveExpression;
            // A null literal carries no type of its own, so it falls through to the context
            // checks.
            if(pe != null && (!pe.IsNullLiteral)) {
                return PrimitiveTypeUtils.GetFullTypeName(pe.PrimitiveType);
            }

            if(expression is ArrayInitializerExpression) {
                ArrayInitializerExpression aie = expression as ArrayInitializerExpression;
                ExpressionCollection initializeExprs = aie.Initializers;
                // Only the first initializer is typed, and the array name is built from it alone;
                // if that name is empty, the code moves on to the query and parent checks.
                if(initializeExprs != null && initializeExprs.Count > 0) {
                    typeName = GetExpressionTypeName(initializeExprs[0]);
                    if(!string.IsNullOrEmpty(typeName)) {
                        TypeReferenceExpression trexpr = new TypeReferenceExpression(typeName);
                        // Marking the reference as an array makes the language render the array
                        // form of the element type name.
                        trexpr.TypeReferenceType = TypeReferenceType.Array;
                        return SolriNex.Language.GenerateExpressionCode(trexpr);
                    }
                }
            }

            string queryExpressionIdentType = GetQueryIdentType(expression);
            if(!string.IsNullOrEmpty(queryExpressionIdentType)) {
                return queryExpressionIdentType;
            }

            // Falls back to the role the expression plays in its parent. An unrecognised parent
            // gives an empty string here, not the default name.
            LanguageElement parentElement = expression.Parent;
            return GetExpressionTypeNameFromContext(parentElement, expression, simplify);
        }
        public string GetExpressionTypeFromContext(LanguageElement element) {
            return GetExpressionTypeFromContext(element, true);
        }
        /// <summary>
        /// This element form skips the literal, array and query checks and looks only at the
        /// expression the element itself carries; a null element gives the default name.
        /// </summary>
        public string GetExpressionTypeFromContext(LanguageElement element, bool simplify) {
            string typeName = GetDefaultTypeName();
            if(element == null) {
                return typeName;
            }
            return GetExpressionTypeNameFromContext(element, null, simplify);
        }
        /// <summary>
        /// Simplifying form.
        /// </summary>
        string GenerateTypeName(IElement type, LanguageElement element) {
            return GenerateTypeName(type, element, true);
        }
        /// <summary>
        /// A null element returns false. An element whose Project is not a ProjectElement returns
        /// true, and so does one whose project lacks native compile options.
        /// </summary>
        bool NeedToResolveTypeReferences(LanguageElement element) {
            if(element == null)
                return false;
            ProjectElement project = element.Project as ProjectElement;
            return project == null || !project.HasNativeCompileOptions;
        }

        /// <summary>
        /// Renders type as source text in the context of element. The reference from
        /// SourceModelUtils is cloned, and the clone, not the returned reference, is parented to
        /// element so that simplification sees the file and scope of element. With simplify the
        /// reference is shortened against the file and the namespace is also stripped from the
        /// generated text. A null type or element gives null.
        /// </summary>
        string GenerateTypeName(IElement type, LanguageElement element, bool simplify, bool resolve) {
            if(type == null || element == null) {
                return null;
            }
            string result = string.Empty;

            SourceFile sourceFile = element.FileNode;
            TypeReferenceExpression typeReference = SourceModelUtils.CreateTypeReferenceExpression(type, resolve);
            if(typeReference != null) {
                typeReference = typeReference.Clone() as TypeReferenceExpression;
                typeReference.SetParent(element);
            }
            if(simplify) {
                typeReference = SourceModelUtils.SimplifyTypeReference(sourceFile, typeReference);
            }
            result = SolriNex.Language.GenerateExpressionCode(typeReference);
            if(simplify) {
                result = SolriNex.Source.StripNamespace(result);
            }
            return result;
        }

        /// <summary>
        /// Main type-name renderer; whether references are resolved is decided per project by
        /// NeedToResolveTypeReferences. A non-reference type that maps to PrimitiveType.Void gives
        /// the default object name, and so does a null or empty rendering. Example: a method whose
        /// type is void names the object type rather than void.
        /// </summary>
        string GenerateTypeName(IElement type, LanguageElement element, bool simplify) {
            string typeName = GetDefaultTypeName();
            if(type == null) {
                return typeName;
            }
            string result = typeName;
            SourceFile sourceFile = element.FileNode;
            bool doResolve = NeedToResolveTypeReferences(element);
            if(type is ITypeReferenceExpression) {
                result = GenerateTypeName(type, element, simplify, doResolve);
            }
            else {
                PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(type);
                if(primitiveType == PrimitiveType.Void) {
                    result = typeName;
                }
                else {
                    result = GenerateTypeName(type, element, simplify, doResolve);
                }
            }
            if(result == null || result.Length == 0) {
                return typeName;
            }
            return result;
        }
        /// <summary>
        /// Types a range variable inside a query expression. From the first declaration the
        /// resolver finds, it expects a query identifier whose parent is an in-expression. It
        /// resolves that source expression, asks the resolver for the element type of iterating it,
        /// and renders that type. Example: for c declared by from c in orders, the result is the
        /// element type reported for orders. A null at any step, or an expression outside a query,
        /// gives an empty string, which callers treat as no answer.
        /// </summary>
        string GetQueryIdentType(Expression expression) {
            if(expression == null) {
                return string.Empty;
            }
            if(expression.GetParent(LanguageElementType.QueryExpression) == null) {
                return string.Empty;
            }
            // ResolveIterationElementType is called on the concrete SourceTreeResolver, so any
            // other resolver type ends the lookup.
            SourceTreeResolver resolver = ParserServices.SourceTreeResolver as SourceTreeResolver;
            if(resolver == null) {
                return string.Empty;
            }
            IQueryIdent ident = ParserServices.SourceTreeResolver.FindFirstDeclaration(expression) as IQueryIdent;
            if(ident == null) {
                return string.Empty;
            }
            IInExpression inExpression = ident.Parent as IInExpression;
            if(inExpression == null) {
                return string.Empty;
            }
            IExpression iter = inExpression.Expression;
            if(iter == null) {
                return string.Empty;
            }
            IElement iterType = iter.Resolve(resolver);
            if(iterType == null) {
                return string.Empty;
            }
            IElement iterElementType = resolver.ResolveIterationElementType(iterType);
            if(iterElementType == null) {
                return string.Empty;
            }
            TypeReferenceExpression iterElementTypeReference = SourceModelUtils.CreateTypeReferenceExpression(iterElementType);
            if(iterElementTypeReference == null) {
                return string.Empty;
            }
            return SolriNex.Language.GenerateElement(iterElementTypeReference);
        }
        /// <summary>
        /// With an expression, the element's expected type is used only when the expression is the
        /// element's own condition or initializer; otherwise a method-call parent is searched for
        /// the parameter the expression fills. Without an expression, an element that carries one
        /// gives that expression's expected type. Every other case gives an empty string.
        /// </summary>
        string GetExpressionTypeNameFromContext(LanguageElement element, Expression expression, bool simplify) {
            string result = string.Empty;
            if(expression != null) {
                if(HasExpression(element) && GetElementExpression(element) == expression) {
                    result = GetElementExpressionTypeName(element, simplify);
                }
                else {
                    if(element is MethodCall) {
                        return GetExpressionTypeNameFromMethodCall((MethodCall)element, expression, simplify);
                    }
                    else if(element is MethodCallExpression) {
                        return GetExpressionTypeNameFromMethodCallExpression((MethodCallExpression)element, expression, simplify);
                    }
                }
            }
            else {
                if(HasExpression(element)) {
                    result = GetElementExpressionTypeName(element, simplify);
                }
            }
            return result;
        }
        string GetExpressionTypeNameFromMethodCall(MethodCall call, Expression expression) {
            return GetExpressionTypeNameFromMethodCall(call, expression, true);
        }

        /// <summary>
        /// Passes the call's qualifier and arguments to the shared lookup; a null call or
        /// expression gives an empty string.
        /// </summary>
        string GetExpressionTypeNameFromMethodCall(MethodCall call, Expression expression, bool simplify) {
            if(call == null || expression == null) {
                return string.Empty;
            }
            return GetExpressionTypeNameFromCall(call.Qualifier, call.Arguments, expression, simplify);
        }
        string GetExpressionTypeNameFromMethodCallExpression(MethodCallExpression call, Expression expression) {
            return GetExpressionTypeNameFromMethodCallExpression(call, expression, true);
        }
        /// <summary>
        /// Expression-form call, handled the same way as a statement call.
        /// </summary>
        string GetExpressionTypeNameFromMethodCallExpression(MethodCallExpression call, Expression expression, bool simplify) {
            if(call == null || expression == null) {
                return string.Empty;
            }
            return GetExpressionTypeNameFromCall(call.Qualifier, call.Arguments, expression, simplify);
        }
        /// <summary>
        /// Finds the declaration behind the qualifier as a member with parameters, finds the
        /// parameter the expression is bound to, and renders that parameter's resolved type in the
        /// expression's context. Example: for Send(a, b) declared as Send(int x, Message y),
        /// passing b gives the rendered type of y. A null qualifier or argument list gives null; a
        /// declaration without parameters, or no matching parameter, gives an empty string.
        /// </summary>
        string GetExpressionTypeNameFromCall(IElement qualifier, IExpressionCollection arguments, Expression expression, bool simplify) {
            if(qualifier == null) {
                return null;
            }
            if(arguments == null) {
                return null;
            }
            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            IElement element = resolver.FindFirstElementDeclaration(qualifier);
            IWithParameters method = element as IWithParameters;
            if(method == null) {
                return string.Empty;
            }
            IParameterElement parameter = GetParameter(method, arguments, expression);
            if(parameter == null) {
                return string.Empty;
            }
            IElement type = resolver.ResolveType(parameter.Type);
            return GenerateTypeName(type, expression, simplify);
        }
        /// <summary>
        /// Walks the declared parameters in order and asks ArgumentsHelper which argument binds to
        /// each one. The first parameter whose argument is the same object as expression, compared
        /// by reference, is returned. Null parameter entries are skipped, and any null input gives
        /// null.
        /// </summary>
        IParameterElement GetParameter(IWithParameters element, IExpressionCollection arguments, IExpression expression) {
            if(element == null) {
                return null;
            }

            if(arguments == null) {
                return null;
            }

            if(expression == null) {
                return null;
            }

            IParameterElementCollection parameters = element.Parameters;
            if(parameters == null) {
                return null;
            }
            int count = parameters.Count;
            for(int i = 0; i < count; i++) {
                IParameterElement parameter = parameters[i];
                if(parameter == null) {
                    continue;
                }
                IExpression argument = ArgumentsHelper.GetArgument(arguments, i, parameter, false);
                if(argument == expression) {
                    return parameter;
                }
            }

            return null;
        }
        /// <summary>
        /// Resolves an element to its type. An Expression is resolved directly; anything else goes
        /// through its first declaration and then that declaration's element type. Only type
        /// elements or type reference expressions are returned. Any other result, a missing
        /// resolver or a null element gives null.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElement GetElementType(LanguageElement element) {
            if(!ParserServices.HasSourceTreeResolver || element == null) {
                return null;
            }
            // The current cursor is saved here and restored in finally, so any cursor change made
            // during resolution is undone even when an exception escapes.
            Cursor cursor = Cursor.Current;
            try {
                ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
                IElement elementType = null;
                if(element is Expression) {
                    elementType = ((Expression)element).Resolve(resolver);
                }
                else {
                    IElement el = resolver.FindFirstElementDeclaration(element);
                    if(el != null)
                        elementType = resolver.ResolveElementType(el);
                }
                if(elementType == null) {
                    return null;
                }
                if(!(elementType is ITypeElement) && !(elementType is ITypeReferenceExpression)) {
                    return null;
                }
                return elementType;
            }
            finally {
                Cursor.Current = cursor;
            }
        }
        /// <summary>
        /// Expression form of GetElementType.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IElement GetExpressionType(Expression expression) {
            return GetElementType(expression);
        }
        /// <summary>
        /// Simplified name, shortened against the expression's file.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetExpressionTypeName(Expression expression) {
            return GetElementTypeName(expression, true);
        }

        /// <summary>
        /// Full name: simplify is false, so nothing is shortened or stripped.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetExpressionFullTypeName(Expression expression) {
            return GetElementTypeName(expression, false);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetElementTypeName(LanguageElement element) {
            return GetElementTypeName(element, true);
        }
        /// <summary>
        /// Prefers the resolved type and falls back to context inference when resolution gives
        /// nothing. A null or empty answer from either path is replaced by the default object name,
        /// unlike in GetExpressionTypeFromContext.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetElementTypeName(LanguageElement element, bool simplify) {
            string typeName = GetDefaultTypeName();
            string result = typeName;
            IElement elementType = GetElementType(element);
            if(elementType == null) {
                result = string.Empty;
                if(element is Expression) {
                    result = GetExpressionTypeFromContext((Expression)element, simplify);
                }
                else {
                    result = GetExpressionTypeFromContext(element, simplify);
                }
            }
            else {
                result = GenerateTypeName(elementType, element, simplify);
            }
            if(result == null || result.Length == 0) {
                return typeName;
            }
            return result;
        }
        #endregion
        #region Get
        /// <summary>
        /// IElement counterpart of the private FindAllReferences, using the searcher's
        /// FindLiteReferences.
        /// </summary>
        public IElementCollection FindAllReferences(IElement scope, IElement declaration) {
            ReferenceSearcher searcher = new ReferenceSearcher(ParserServices.LanguageService);
            return searcher.FindLiteReferences(scope, declaration);
        }
        /// <summary>
        /// Null in gives null out; the conversion itself is done by LanguageElementRestorer.
        /// </summary>
        public LanguageElement GetLanguageElement(IElement element) {
            if (element == null) return null;
            return LanguageElementRestorer.ConvertToLanguageElement(element);
        }
        /// <summary>
        /// Never returns null: a null input and a null conversion result both become an empty
        /// collection.
        /// </summary>
        public LanguageElementCollection GetLanguageElementCollection(IElementCollection elements) {
            if (elements == null) return new LanguageElementCollection();
            LanguageElementCollection result = LanguageElementRestorer.ConvertToLanguageElements(elements);
            if(result == null) result = new LanguageElementCollection();
            return result;
        }
        #endregion
        #region GetUniqueName
        /// <summary>
        /// Uniqueness is checked in the element's enclosing class, interface, struct or module, for
        /// the element's own kind.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetUniqueName(LanguageElement element, string name) {
            return GetUniqueName(element.GetParentClassInterfaceStructOrModule(), element.ElementType, name);
        }
        /// <summary>
        /// Uses the active class, interface, struct or module as the scope.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetUniqueName(LanguageElementType type, string name) {
            LanguageElement scope = SolriNex.Source.ActiveClassInterfaceStructOrModule;
            return GetUniqueName(scope, type, name);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetUniqueName(LanguageElement scope, LanguageElement element, string name) {
            return GetUniqueName(scope, element.ElementType, name);
        }
        /// <summary>
        /// Every GetUniqueName overload ends here in NameCollision.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GetUniqueName(LanguageElement scope, LanguageElementType type, string name) {
            return NameCollision.GetUniqueName(scope, type, name);
        }
        /// <summary>
        /// Case-insensitive by default.
        /// </summary>
        public string GetUniqueNameInsideScope(LanguageElement scope, string name) {
            return GetUniqueNameInsideScope(scope, name, false);
        }
        public string GetUniqueNameInsideScope(LanguageElement scope, string name, bool caseSensitive) {
            return NameCollision.GetUniqueNameInsideScope(scope, name, caseSensitive);
        }
        #endregion
        #region Find
        /// <summary>
        /// Searches all registered providers, available or not.
        /// </summary>
        public RefactoringProviderBase Get(string name) {
            return FindRefactoring(Providers, name);
        }
        /// <summary>
        /// Only providers that are currently available are considered, so an unavailable or unknown
        /// name gives NotAvailable. For the provider found, GetAvailability runs twice: once while
        /// AvailableRefactorings is built and once here.
        /// </summary>
        public RefactoringAvailability GetAvailability(string name) {
            RefactoringAvailability availability = RefactoringAvailability.NotAvailable;
            RefactoringProviderBase refactoring = FindRefactoring(AvailableRefactorings, name);
            if(refactoring != null) {
                availability = refactoring.GetAvailability();
            }
            return availability;
        }
        /// <summary>
        /// True when the named provider passes the availability filter; each call rebuilds the
        /// available list.
        /// </summary>
        public bool IsAvailable(string name) {
            RefactoringProviderBase refactoring = FindRefactoring(AvailableRefactorings, name);
            return refactoring != null;
        }

        #endregion
        #region simplify and inject fake element
        /// <summary>
        /// The element kinds treated as carrying an expression are Do, If, While, FieldReference
        /// and FieldDeclaration; null gives false.
        /// </summary>
        public bool HasExpression(LanguageElement element) {
            if(element == null) {
                return false;
            }
            LanguageElementType type = element.ElementType;
            if(type == LanguageElementType.Do || type == LanguageElementType.If || type == LanguageElementType.While || type == LanguageElementType.FieldReference || type == LanguageElementType.FieldDeclaration) {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Returns the simplified form, or the original expression when Simplify throws; the
        /// failure is logged along with the expression's text.
        /// </summary>
        public Expression SimplifyExpression(Expression expression) {
            Expression simpleExpr = expression;
            try {
                simpleExpr = expression.Simplify();
            }
            catch(Exception ex) {
                Log.SendException(string.Format("Could not simplify expression: {0}.", expression.ToString()), ex);
            }
            return simpleExpr;
        }
        /// <summary>
        /// No ancestor type is requested, so the node's direct parent receives the element.
        /// </summary>
        public bool InjectFakeElement(string path, SourcePoint point, LanguageElement element) {
            return InjectFakeElement(path, point, element, 0, new LanguageElementType[] {});
        }

        /// <summary>
        /// Splices element into the parsed tree of the file at path in the active project, directly
        /// after the node at point, without touching the text. If parentType is non-zero, the
        /// target is the ancestor GetParent finds for it and parentTypes, or the node's parent when
        /// there is none. The node is renamed, the element flagged fake, and the file's project
        /// symbols rebuilt. Returns false for an empty path or point, a null element, or a missing
        /// project, file, node or parent.
        /// </summary>
        public bool InjectFakeElement(string path, SourcePoint point, LanguageElement element, LanguageElementType parentType, params LanguageElementType[] parentTypes) {
            if(SolriNex.StrUtil.IsNullOrEmpty(path) || point.IsEmpty || element == null) {
                return false;
            }
            ProjectElement project = SolriNex.Source.ActiveProject;
            if(project == null) {
                return false;
            }
            SourceFile sf = project.FindDiskFile(path);
            if(sf == null) {
                return false;
            }
            LanguageElement ne = sf.GetNodeAt(point);
            if(ne == null || ne.Parent == null) {
                return false;
            }
            LanguageElement pe = ne.Parent;
            if(parentType != 0) {
                pe = ne.GetParent(parentType, parentTypes);
            }
            if(pe == null) {
                pe = ne.Parent;
            }
            // Example: a node at index 2 under a parent of 5 nodes puts element at index 3; a node
            // at index 4 gives 5, which equals the count, so the element is appended.
            int index = ne.Index + 1;
            if(index < pe.NodeCount) {
                pe.InsertNode(index, element);
            }
            else {
                pe.AddNode(element);
            }
            // The node's name is wrapped in # characters, so Foo becomes #Foo#.
            ne.Name = string.Format("#{0}#", ne.Name);
            element.SetFakeFlag(true);
            // The file's project symbols are cleared and rebuilt for this one file so that the
            // injected element is part of them.
            sf.SymbolsInvalidated = false;
            project.SourceModel.ClearProjectSymbols(sf);
            project.SourceModel.BuildProjectSymbols(sf, false, true, true);
            return true;
        }
        /// <summary>
        /// Counterpart of InjectFakeElement. It invalidates the file and, when the file has a text
        /// document, marks it out of sync and forces a full parse so the tree is rebuilt from the
        /// text. It returns silently for an empty path or when the project or file is not found.
        /// </summary>
        public void ClearFromFakeElement(string path) {
            if(SolriNex.StrUtil.IsNullOrEmpty(path)) {
                return;
            }
            ProjectElement project = SolriNex.Source.ActiveProject;
            if(project == null) {
                return;
            }
            SourceFile sf = project.FindDiskFile(path);
            if(sf == null) {
                return;
            }
            sf.Invalidate();
            TextDocument doc = sf.Document as TextDocument;
            if(doc != null) {
                doc.ParseState = DocumentParseState.OutOfSyncDueToCommittedChanges;
                doc.FullParse();
            }
        }
        #endregion simplify and inject fake element
        #region write methods
        /// <summary>
        /// Both write methods forward to MemberHelper unchanged.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ProcessInnerTypes(LanguageElement source, LanguageElement sourceClone) {
            return MemberHelper.ProcessInnerTypes(source, sourceClone);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResolveShortTypesToFullTypesIfNeeded(LanguageElement targetElement, LanguageElement source, LanguageElement sourceClone) {
            MemberHelper.ResolveShortTypesToFullTypesIfNeeded(targetElement, source, sourceClone);
        }
        #endregion write methods
        #region Ref/Out parameters
        /// <summary>
        /// Maps a reference used as an argument to the declared parameter it fills. With
        /// resolveResult, the called method comes from its reference-to-declaration mapping for the
        /// call's source; without one, from the call's own declaration. Matching is positional and
        /// needs equal, non-zero argument and parameter counts, so a call whose argument count
        /// differs from its parameter count gives null. Example: in Swap(ref a, b), a's direction
        /// wrapper is argument 0, so parameter 0 is returned.
        /// </summary>
        IParameterElement GetCorrespondingParameter(ScopeResolveResult resolveResult, IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference, IElement parentMethodCall) {
            if (reference == null || !(parentMethodCall is IWithArguments) || !(parentMethodCall is IWithSource)) return null;
            IMethodElement methodDeclaration = null;
            if (resolveResult != null) {
                ReferenceDeclarationMapping references = resolveResult.GetReferenceDeclarationMapping();
                if (references == null) return null;
                IMethodReferenceExpression methodReference = ((IWithSource)parentMethodCall).Source as IMethodReferenceExpression;
                if (methodReference != null) {
                    methodDeclaration = references[methodReference] as IMethodElement;
                }
            }
            else {
                methodDeclaration = parentMethodCall.GetDeclaration(false) as IMethodElement;
            }
            if (methodDeclaration == null) return null;
            IParameterElementCollection methodParameters = methodDeclaration.Parameters;
            IExpressionCollection methodArguments = ((IWithArguments)parentMethodCall).Args;
            if (methodArguments == null || methodArguments.Count == 0 || methodParameters == null || methodParameters.Count == 0 || methodArguments.Count != methodParameters.Count) return null;
            IExpression expression;
            // A ref or out argument appears in the argument list as its direction wrapper, so the
            // wrapper is what IndexOf must find.
            if (reference.Parent is IArgumentDirectionExpression) {
                expression = reference.Parent as IArgumentDirectionExpression;
            }
            else {
                expression = reference as IExpression;
            }
            int parameterIndex = methodArguments.IndexOf(expression);
            if (parameterIndex == -1) return null;
            return methodParameters[parameterIndex];
        }
        /// <summary>
        /// Checks for either direction by passing both Ref and Out to the shared direction check.
        /// </summary>
        public bool ReferenceIsPassedByRefOrOutArgument(ScopeResolveResult resolveResult, IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedAsAnArgumentWithTheSpecifiedDirection(resolveResult, reference, new ArgumentDirection[2] { ArgumentDirection.Ref, ArgumentDirection.Out });
        }
        /// <summary>
        /// Passes a null resolve result.
        /// </summary>
        public bool ReferenceIsPassedByRefOrOutArgument(IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedByRefOrOutArgument(null, reference);
        }
        /// <summary>
        /// Checks for Ref only.
        /// </summary>
        public bool ReferenceIsPassedByRefArgument(ScopeResolveResult resolveResult, IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedAsAnArgumentWithTheSpecifiedDirection(resolveResult, reference, new ArgumentDirection[1] { ArgumentDirection.Ref });
        }
        public bool ReferenceIsPassedByRefArgument(IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedByRefArgument(null, reference);
        }
        /// <summary>
        /// Checks for Out only.
        /// </summary>
        public bool ReferenceIsPassedAsOutArgument(ScopeResolveResult resolveResult, IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedAsAnArgumentWithTheSpecifiedDirection(resolveResult, reference, new ArgumentDirection[1] { ArgumentDirection.Out });
        }
        public bool ReferenceIsPassedAsOutArgument(IElement /* LocalReferenceExpression/FieldReferenceExpression/DirectionArgumentExpression*/ reference) {
            return ReferenceIsPassedAsOutArgument(null, reference);
        }
        /// <summary>
        /// The cast to ScopeResolveResult selects the two-argument overload for a null first
        /// argument.
        /// </summary>
        public bool ReferenceIsPassedAsAnArgument(IElement reference) {
            return ReferenceIsPassedAsAnArgument((ScopeResolveResult)null, reference);
        }
        #endregion
        #endregion
        #region internal properties
        /// <summary>
        /// Sets the flag that IsMenuActive reports; MenuDeactivated clears it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void MenuActivated() {
            _IsMenuActive = true;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void MenuDeactivated() {
            _IsMenuActive = false;
        }

        #endregion IRefactoringEngine
        #region public properties
        /// <summary>
        /// The active refactoring, or null when none is active; it stays set across nested
        /// activations until the count returns to zero.
        /// </summary>
        public RefactoringProviderBase Active {
            get { return _ActiveRefactoring; }
        }
        public bool IsActive {
            get { return Active != null; }
        }
        /// <summary>
        /// Built on each access from the plug-in extensions registered under ExtensionName,
        /// converted to providers by ArrayEx.Convert.
        /// </summary>
        public RefactoringProviderBase[] Providers {
            get {
                PlugInExtension[] parserAddIns = SolriNex.PlugInExtensions[RefactoringServices.ExtensionName];
                RefactoringProviderBase[] result = ArrayEx.Convert<PlugInExtension, RefactoringProviderBase>(parserAddIns);
                return result;
            }
        }
        /// <summary>
        /// Recomputed on every read, so each read asks every provider for its availability again.
        /// </summary>
        public RefactoringProviderBase[] AvailableRefactorings {
            get {
                return GetAvailableRefactorings();
            }
        }
        /// <summary>
        /// Target of the AvailabilityCheck delegate; a null provider counts as unavailable.
        /// </summary>
        bool CheckRefactoringAvailability(RefactoringProviderBase provider) {
            return provider != null && provider.IsAvailable;
        }
        /// <summary>
        /// True as soon as one provider reports IsAvailable; the later providers are not asked.
        /// </summary>
        public bool CanShowSmartTag {
            get {
                foreach(RefactoringProviderBase provider in Providers) {
                    if (CheckRefactoringAvailability(provider))
                        return true;
                }
                return false;
            }
        }
        /// <summary>
        /// Checks ea.IsAborted before each provider, so a cancelled request stops with false.
        /// Providers that support async mode are checked on the calling thread. Others are checked
        /// through SynchronizationManager.Invoke with the AvailabilityCheck delegate and the
        /// provider in an object array, and the returned object is unboxed to bool.
        /// </summary>
        public bool CanShowSmartTagAsync(AsyncAvailabilityEventArgs ea) {
            foreach (RefactoringProviderBase provider in Providers) {
                if (ea.IsAborted) return false;
                if (provider.SupportsAsyncMode) {
                    if (CheckRefactoringAvailability(provider))
                        return true;
                } else {
                    bool isAvailable = (bool)SynchronizationManager.Invoke(new AvailabilityCheck(CheckRefactoringAvailability), new object[] { provider });
                    if (isAvailable) 
                        return true;
                }
            }
            return false;
        }
        public PickerBase ActivePicker {
            get {
                return _ActivePicker;
            }
        }
        public bool IsMenuActive {
            get {
                return _IsMenuActive;
            }
        }
        /// <summary>
        /// A picker counts only when one is set and it reports both IsActive and IsVisible.
        /// </summary>
        public bool PickerIsActive {
            get { return ActivePicker != null && ActivePicker.IsActive && ActivePicker.IsVisible; }
        }
        /// <summary>
        /// Setting the same value returns at once.
        /// </summary>
        public bool SuppressActionHints {
            get { return _SuppressActionHints; }
            set {
                if (_SuppressActionHints == value) return;
                _SuppressActionHints = value;
            }
        }
        /// <summary>
        /// Tests the field before the property so that hiding never triggers the Engine getter's
        /// demand for the service; once an engine is set, the call is forwarded to it.
        /// </summary>
        public void HideSmartTag() {
            if(_Engine == null)
                return;
            if(Engine != null)
                Engine.HideSmartTag();
        }
        /// <summary>
        /// Same guard: false until an engine has been set, without demanding one.
        /// </summary>
        public bool IsSmartTagActive {
            get {
                if(_Engine == null)
                    return false;
                return Engine != null && Engine.IsSmartTagActive;
            }
        }
        /// <summary>
        /// These marked-obsolete properties are aliases of Active, IsActive and IsMenuActive.
        /// </summary>
        [Obsolete("Use SolriNex.Refactoring.Active")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public RefactoringProviderBase ActiveRefactoring {
            get { return Active; }
        }
        [Obsolete("Use SolriNex.Refactoring.IsActive")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool RefactoringIsActive {
            get { return Active != null; }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.Refactoring.IsMenuActive")]
        public bool RefactoringMenuIsActive {
            get { return IsMenuActive; }
        }
        #endregion IRefactoringEngine
        #region Obsolete
        /// <summary>
        /// Alias of MenuActivated; the next method is the alias of MenuDeactivated.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use SolriNex.Refactoring.MenuActivated")]
        public void ActivateRefactoringMenu() {
            MenuActivated();
        }
        [Obsolete("Use SolriNex.Refactoring.MenuDeactivated")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void DeactivateRefactoringMenu() {
            MenuDeactivated();
        }
        /// <summary>
        /// Keeps the edit point for GetInsertionPoint and records its line and character offset in
        /// the matching TextDocument under a fixed key. The point is kept even when no document is
        /// found; that case only logs a warning.
        /// </summary>
        [Obsolete("Use TextDocument.StoreInsertionPoint")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void StoreInsertionPoint(EnvDTE.EditPoint point) {
            if(point == null) {
                throw new ArgumentNullException("point");
            }
            _InsertionPoint = point;
            TextDocument doc = SolriNex.Documents.FindTextDocument(point.Parent);
            if(doc == null) {
                Log.SendWarning("RefactoringServices: Could not find TextDocument from EnvDTE.EditPoint.");
                return;
            }
            doc.StoreInsertionPoint("$ZenmeRix$",point.Line, point.LineCharOffset);
        }
        /// <summary>
        /// Returns the point last stored, or null after CleanUpInsertionPoint.
        /// </summary>
        [Obsolete("Use TextDocument.GetInsertionPoint")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public EnvDTE.EditPoint GetInsertionPoint() {
            return _InsertionPoint;
        }
        /// <summary>
        /// Removes the insertion point stored under the same key StoreInsertionPoint uses, if the
        /// document is still found, and then always forgets the point.
        /// </summary>
        [Obsolete("Do not use")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void CleanUpInsertionPoint() {
            if(_InsertionPoint == null) {
                return;
            }
            TextDocument doc = SolriNex.Documents.FindTextDocument(_InsertionPoint.Parent);
            if(doc != null) {
                doc.RemoveInsertionPoint("$ZenmeRix$");
            }
            _InsertionPoint = null;
        }
        #endregion
    }
}
