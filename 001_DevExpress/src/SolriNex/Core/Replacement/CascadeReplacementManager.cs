/*
 * Computes and applies cascading edits that start at one member declaration or call and spread to
 * its related declarations, their prototypes or implementations, and their references, and checks
 * beforehand whether such edits are allowed. A caller either captures a cloned target with
 * BeginChanges and applies process instructions later with EndChanges, or uses
 * ApplyProcessInstructions or GetChanges, which capture the live target and compute in one step;
 * ApplyAnalyzeInstructions runs only the availability check. The captured target is held in the
 * active declaration, member and reference fields, and Clear resets the declaration, reference and
 * context after each apply. Collected file changes have their old linked identifiers broken, are
 * applied, and then new links are built and the link nearest the caret is selected. Resolver,
 * searcher and text document are created on first use and cached for the manager's lifetime.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core.Replacement {
	public partial class CascadeReplacementManager {
		#region Fields
		/// <summary>
		/// Declaration the cascade starts from. After SaveDeclaration it is the method's prototype
		/// when one exists, otherwise the member itself, and it is a clone when the target was
		/// captured with cloning.
		/// </summary>
		Member _ActiveDeclaration;
		/// <summary>
		/// Member originally found at the target, kept apart from _ActiveDeclaration so that their
		/// element types can be compared when deciding whether the starting declaration itself must
		/// be rewritten.
		/// </summary>
		Member _ActiveMember;
		/// <summary>
		/// Call or object creation captured when the target lies inside an invocation rather than a
		/// declaration; when it is set, it takes priority over _ActiveDeclaration.
		/// </summary>
		LanguageElement _ActiveReference;
		SourceTreeResolver _Resolver;
	    CascadeMemberSearcher _CascadeSearcher;
		/// <summary>
		/// Filled on first access and never refreshed, so links are invalidated in the document
		/// that was active when the property was first read.
		/// </summary>
		TextDocument _TextDocument;
		#endregion
		/// <summary>
		/// Resolves the enclosing member of any node and returns it only when its language element
		/// is a Member; otherwise null.
		/// </summary>
		public static Member GetActiveMember(LanguageElement element) {
			IMemberElement member = GetMember(element);
			if(member == null)
				return null;
			return member.ToLanguageElement() as Member;
		}
		/// <summary>
		/// Same pattern as GetActiveMember, but for the enclosing method.
		/// </summary>
		public static Method GetActiveMethod(LanguageElement element) {
			IMethodElement method = GetMethod(element);
			if(method == null)
				return null;
			return method.ToLanguageElement() as Method;
		}
		/// <summary>
		/// Language element of the call that encloses element, or null when element is not inside
		/// one.
		/// </summary>
		public static LanguageElement GetActiveMethodReference(LanguageElement element) {
			IElement member = GetMethodReference(element);
			if(member == null)
				return null;
			return member.ToLanguageElement();
		}
		/// <summary>
		/// Maps an element to the declaration it names. Methods, properties, events and Generic
		/// elements are declarations already and are returned as they are. Call-like elements and
		/// attributes are resolved through the parser's resolver and accepted only when the result
		/// is a method, property, event or variable. A rejected result, and any other element kind,
		/// falls through to the HTML attribute check and otherwise yields null.
		/// </summary>
		public static IElement GetNearestDeclaration(IElement element) {
			if(element == null)
				return null;
			switch(element.ElementType) {
				case LanguageElementType.Method:
				case LanguageElementType.Property:
				case LanguageElementType.Event:
				case LanguageElementType.Generic:
					return element;
				case LanguageElementType.XmlAttribute:
				case LanguageElementType.HtmlAttribute:
				case LanguageElementType.DelegateInvokationStatement:
				case LanguageElementType.EventInvokationStatement:
				case LanguageElementType.MethodReferenceExpression:
				case LanguageElementType.MethodCall:
				case LanguageElementType.MethodCallExpression:
				case LanguageElementType.ObjectCreationExpression: {
					IElement result = ParserServices.SourceTreeResolver.FindFirstElementDeclaration(element);
					if(result is IMethodElement || result is IPropertyElement || result is IEventElement || result is IBaseVariable)
						return result;
					else
						break;
				}
			}
			// Reached when resolution gave no accepted declaration; an HtmlAttribute is resolved
			// by its value text instead.
			HtmlAttribute attribute = element as HtmlAttribute;
			if(attribute != null)
				return SolriNex.Source.GetDeclaration(element, attribute.Value);
			return null;
		}
		/// <summary>
		/// Returns the zero-based parameter position of the argument that contains target in a call
		/// to method, or -1 when target is not inside an argument. Named attribute arguments are
		/// matched by parameter name; positional arguments use their index in the argument list.
		/// </summary>
		public static int GetParameterIndex(Method method, LanguageElement target) {
			LanguageElement arg = GetActiveArgument(target);
			if(arg == null)
				return -1;
			IHasArguments args = arg.Parent as IHasArguments;
			// Named attribute argument such as Name = value: the parameter with the same name
			// wins, compared case-sensitively. When no name matches, the positional index below is
			// used.
			if(arg is IAttributeVariableInitializer) {
				IAttributeVariableInitializer attribArg = (IAttributeVariableInitializer)arg;
				for(int i = 0; i < method.ParameterCount; i++)
					if(String.Compare(method.Parameters[i].Name, attribArg.LeftSide.Name, false) == 0)
						return i;
			}
			int index = args.Arguments.IndexOf(arg);
			// Extension methods declare the receiver as their first parameter, so the argument
			// index is shifted by one. Example: in x.Ext(a), argument a has index 0 in the call
			// but is parameter 1 of Ext(this T x, int a). The shift happens when the call has a
			// source, or when the method's parent is a source file node.
			if(method.IsExtensionMethod()) {
				IMethodReferenceExpression meth = GetActiveMethodReference(target) as IMethodReferenceExpression;
				if(meth != null)
					if(meth.Source != null || method.Parent.ElementType == LanguageElementType.SourceFile)
						index++;
			}
			return index;
		}
		/// <summary>
		/// Maps several selected elements to the parameter indexes they occupy in a single call.
		/// The method is resolved from the first element only, so every element is treated as an
		/// argument of that same call. Negative indexes are dropped and duplicates are kept once,
		/// in first-seen order: elements in arguments 2, 0 and 2 give [2, 0]. Null or empty input,
		/// or a call that does not resolve to a Method, yields an empty array with method left
		/// null.
		/// </summary>
		public static int[] GetParameterIndexesForActiveArguments(LanguageElement[] elements, out Method method) {
			method = null;
			if((elements == null) || (elements.Length == 0))
				return new int[0];
			LanguageElement element = elements[0];
			LanguageElement methodReference = GetActiveMethodReference(element);
			if(methodReference == null)
				return new int[0];
			IElement targetMethod = GetNearestDeclaration(methodReference);
			if(targetMethod == null)
				return new int[0];
			method = targetMethod.ToLanguageElement() as Method;
			if(method == null)
				return new int[0];
			List<int> indexList = new List<int>();
			for(int i = 0; i < elements.Length; i++) {
				int index = GetParameterIndex(method, elements[i]);
				if(index >= 0)
					if(!indexList.Contains(index))
						indexList.Add(index);
			}
			return indexList.ToArray();
		}
		/// <summary>
		/// Single-element variant. When the call found for element is element itself, as with a
		/// call passed as an argument, the search restarts at its parent so that the enclosing call
		/// is used.
		/// </summary>
		public static int GetParameterIndexForActiveArgument(LanguageElement element, out Method method) {
			method = null;
			if(element == null)
				return -1;
			LanguageElement methodReference = GetActiveMethodReference(element);
			if((methodReference != null) && (methodReference == element))
				methodReference = GetActiveMethodReference(element.Parent);
			if(methodReference == null)
				return -1;
			IElement targetMethod = GetNearestDeclaration(methodReference);
			if(targetMethod == null)
				return -1;
			method = targetMethod.ToLanguageElement() as Method;
			if(method == null)
				return -1;
			return GetParameterIndex(method, element);
		}
		public CascadeReplacementManager() {
		}
		/// <summary>
		/// Returns the first implementation of a prototype found in the active project, or null
		/// when there is no project, no prototype or no match. A fresh resolver is built for each
		/// call rather than using the cached Resolver.
		/// </summary>
		IMethodElement FindImplementation(IMethodPrototypeElement prototype) {
			LanguageElement scope = SolriNex.Source.ActiveProject;
			if((scope == null) || (prototype == null))
				return null;
			SourceTreeResolver resolver = new SourceTreeResolver();
			MethodImplementationSearcher implementationSearcher = new MethodImplementationSearcher(resolver);
			IElementCollection elements = ((SearcherBase)implementationSearcher).Search(scope, prototype);
			if((elements == null) || (elements.Count == 0))
				return null;
			return elements[0] as IMethodElement;
		}
		IMethodPrototypeElement FindPrototype(IMethodElement method) {
			if(method == null)
				return null;
			SourceTreeResolver sourceTreeResolver = new SourceTreeResolver();
			return sourceTreeResolver.FindPrototype(method);
		}
		/// <summary>
		/// Lite reference search for member, limited to scope.
		/// </summary>
		IElementCollection FindReferences(IElement scope, IElement member) {
			ReferenceSearcher searcher = new ReferenceSearcher();
			return searcher.FindLiteReferences(scope, member);
		}
		/// <summary>
		/// Chooses the source point where an element is injected: the start of the statement or
		/// variable holding the call around target; failing that, the same for the call around the
		/// node at target's name start; then the name start of the member holding that node; then
		/// the node's own start. A null target gives an empty point, and a missing node or a bare
		/// file node gives the name start itself.
		/// </summary>
		SourcePoint GetInjectPoint(LanguageElement scope, LanguageElement target) {
			if(target == null)
				return SourcePoint.Empty;
			LanguageElement parentRef = GetActiveMethodReference(target);
			if(parentRef != null) {
				LanguageElement refStatement = parentRef.GetParentStatementOrVariable();
				if(refStatement != null)
					return refStatement.Range.Start;
			}
			SourcePoint refPoint = target.NameRange.Start;
			LanguageElement targetNode = scope.GetNodeAt(refPoint);
			if(targetNode == null)
				return refPoint;
			if(targetNode is ISourceFile)
				return refPoint;
			parentRef = GetActiveMethodReference(targetNode);
			if(parentRef != null) {
				LanguageElement refStatement = parentRef.GetParentStatementOrVariable();
				if(refStatement != null)
					return refStatement.Range.Start;
			}
			Member targetElement = GetActiveMember(targetNode);
			if(targetElement != null)
				return targetElement.NameRange.Start;
			return targetNode.Range.Start;
		}
		/// <summary>
		/// Detaches an element from its old position by optionally dropping its child nodes and
		/// collapsing both its range and its name range to (1, 1).
		/// </summary>
		void PrepareElementForInject(LanguageElement element, bool clearNodes) {
			if(clearNodes)
				element.RemoveAllNodes();
			element.SetRange(new SourceRange(1, 1));
			element.NameRange = new SourceRange(1, 1);
		}
		/// <summary>
		/// Asks refactoring services to clear fake elements from the element's file, identified by
		/// name; elements without a named file node are ignored.
		/// </summary>
		void RemoveInjectedElement(LanguageElement element) {
			if((element == null) || (element.FileNode == null))
				return;
			string fileName = element.FileNode.Name;
			if(SolriNex.StrUtil.IsNullOrEmpty(fileName))
				return;
			SolriNex.Refactoring.ClearFromFakeElement(fileName);
		}
		/// <summary>
		/// True only when the element's first file and the active text document's file have the
		/// same name, compared case-insensitively; false whenever either side is missing.
		/// </summary>
		bool InActiveFile(IElement element) {
			if(element == null)
				return false;
			TextDocument activeDocument = SolriNex.Documents.ActiveTextDocument;
			if(activeDocument == null)
				return false;
			ISourceFile elementFile = element.FirstFile;
			ISourceFile activeFile = activeDocument.FileNode as ISourceFile;
			if((elementFile == null) || (activeFile == null))
				return false;
			return String.Compare(activeFile.Name, elementFile.Name, true) == 0;
		}
		/// <summary>
		/// True for a qualified reference expression (one with a Source) that LiteModelUtils
		/// reports as an explicit interface implementer.
		/// </summary>
		bool IsInterfaceQualifier(IElement expression) {
			if(expression == null)
				return false;
			IElementReferenceExpression expr = expression as IElementReferenceExpression;
			if((expr == null) || (expr.Source == null))
				return false;
			IMemberElement member;
			return LiteModelUtils.IsExplicitImplementer(expr, out member);
		}
		/// <summary>
		/// Preview mode needs every non-null instruction to be marked ForPreview. An empty sequence
		/// counts as preview and a null one does not.
		/// </summary>
		bool IsForPreview(IEnumerable<IElementProcessInstruction> instructions) {
			if(instructions == null)
				return false;
			foreach(IElementProcessInstruction instruction in instructions)
				if((instruction != null) && (!instruction.ForPreview))
					return false;
			return true;
		}
		/// <summary>
		/// True as soon as one non-null instruction asks for references to be processed.
		/// </summary>
		bool NeedProcessReferences<T>(IEnumerable<T> instructions) where T : IElementInstruction {
			bool processReferences = false;
			if(instructions != null)
				foreach(T instruction in instructions)
					if(instruction != null)
						if(instruction.ProcessReferences) {
							processReferences = true;
							break;
						}
			return processReferences;
		}
		/// <summary>
		/// Filters one instruction for one element. References need ProcessReferences, interface
		/// qualifiers need ProcessInterfaceQualifiers, and preview process instructions only apply
		/// to elements in the active file, so preview changes stay within the visible document.
		/// </summary>
		bool NeedProcessInstruction(IElementInstruction instruction, IElement element, bool elementIsReference, bool elementIsInterfaceQualifier) {
			if(instruction == null)
				return false;
			if(elementIsReference && !instruction.ProcessReferences)
				return false;
			if(elementIsInterfaceQualifier && !instruction.ProcessInterfaceQualifiers)
				return false;
			if(instruction is IElementProcessInstruction) {
				IElementProcessInstruction elementProcessInstruction = (IElementProcessInstruction)instruction;
				if(elementProcessInstruction.ForPreview)
					if(!InActiveFile(element))
						return false;
			}
			return true;
		}
		/// <summary>
		/// Gathers the changes of every applicable instruction for one declaration, which is passed
		/// as neither a reference nor a qualifier. Returns an empty collection when member or
		/// instructions are null.
		/// </summary>
		FileChangeCollection GetReplacementForDeclaration(IMemberElement declaration, IMemberElement member, IEnumerable<IElementProcessInstruction> instructions) {
			FileChangeCollection result = new FileChangeCollection();
			if((member == null) || (instructions == null))
				return result;
			foreach(IElementProcessInstruction instruction in instructions)
				if(NeedProcessInstruction(instruction, member, false, false)) {
					FileChangeCollection changes = instruction.GetChangesForTarget(Resolver, declaration, member);
					if(changes != null)
						result.AddRange(changes);
				}
			return result;
		}
		/// <summary>
		/// For a method that is not Generic, its prototype, when found, receives the same edits.
		/// </summary>
		void CollectPrototypeRepalcenents(FileChangeCollection coll, IMemberElement declaration, IMemberElement currentDeclaration, IEnumerable<IElementProcessInstruction> instructions) {
			if((currentDeclaration == null) || (currentDeclaration.ElementType == LanguageElementType.Generic))
				return;
			IMethodPrototypeElement prototypeElement = FindPrototype(currentDeclaration as IMethodElement);
			if(prototypeElement != null)
				coll.AddRange(GetReplacementForDeclaration(declaration, prototypeElement, instructions));
		}
		/// <summary>
		/// For a prototype, its first implementation in the active project receives the same edits.
		/// Other kinds give nothing, because the cast to a prototype yields null.
		/// </summary>
		void CollectImplementationRepalcenents(FileChangeCollection coll, IMemberElement declaration, IMemberElement currentDeclaration, IEnumerable<IElementProcessInstruction> instructions) {
			if(coll == null)
				return;
			if(currentDeclaration == null)
				return;
			IMethodElement methodElement = FindImplementation(currentDeclaration as IMethodPrototypeElement);
			if(methodElement != null) {
				coll.AddRange(GetReplacementForDeclaration(declaration, methodElement, instructions));
			}
		}
		/// <summary>
		/// Methods look for their prototype and every other kind looks for an implementation, so
		/// both halves of a pair are edited whichever of them the cascade reached.
		/// </summary>
		void CollectPrototypeOrImplementationReplacements(FileChangeCollection coll, IMemberElement declaration, IMemberElement currentDeclaration, IEnumerable<IElementProcessInstruction> instructions) {
			if(currentDeclaration == null)
				return;
			if(currentDeclaration.ElementType == LanguageElementType.Method) {
				CollectPrototypeRepalcenents(coll, declaration, currentDeclaration, instructions);
				return;
			}
			CollectImplementationRepalcenents(coll, declaration, currentDeclaration, instructions);
		}
		/// <summary>
		/// Applies every instruction that accepts references to one reference. Null and fake nodes
		/// are skipped.
		/// </summary>
		void CollectReferenceReplacement(FileChangeCollection changes, IElement declaration, IMemberElement currentDeclaration, IElement reference, IEnumerable<IElementProcessInstruction> instructions) {
			if((reference == null) || (instructions == null) || reference.IsFakeNode)
				return;
			bool elementIsInterfaceQualifier = this.IsInterfaceQualifier(reference);
			foreach(IElementProcessInstruction instruction in instructions) {
				if(NeedProcessInstruction(instruction, reference, true, elementIsInterfaceQualifier)) {
					FileChangeCollection newChanges = instruction.GetChangesForTarget(this.Resolver, declaration, reference);
					if(newChanges != null)
						changes.AddRange(newChanges);
				}
			}
		}
		/// <summary>
		/// referencesHash is shared by all declarations of one cascade, so a reference reachable
		/// from several related declarations is rewritten only once.
		/// </summary>
		void CollectReferenceReplacements(FileChangeCollection coll, IElement scope, Hashtable referencesHash, IElement declaration, IMemberElement currentDeclaration, IEnumerable<IElementProcessInstruction> instructions) {
			IElementCollection references = this.FindReferences(scope, currentDeclaration);
			foreach(IElement reference in references)
				if(!referencesHash.Contains(reference)) {
					referencesHash.Add(reference, reference);
					this.CollectReferenceReplacement(coll, declaration, currentDeclaration, reference, instructions);
				}
		}
		/// <summary>
		/// When considerActive is false, a declaration that DeclarationsMatch reports as matching
		/// the starting declaration is not rewritten itself, but its prototype or implementation
		/// and its references are still processed.
		/// </summary>
		void CollectDeclarationReplacements(FileChangeCollection coll, Hashtable referencesHash, IElement scope, IMemberElement declaration, IMemberElement currentDeclaration, IEnumerable<IElementProcessInstruction> instructions, bool considerActive, ref bool replacementsAreDifferent) {
			if(considerActive || !LiteModelUtils.DeclarationsMatch(Resolver, currentDeclaration, declaration, false))
				coll.AddRange(GetReplacementForDeclaration(declaration, currentDeclaration, instructions));
			CollectPrototypeOrImplementationReplacements(coll, declaration, currentDeclaration, instructions);
			if(NeedProcessReferences(instructions)) {
				CollectReferenceReplacements(coll, scope, referencesHash, declaration, currentDeclaration, instructions);
			}
		}
		/// <summary>
		/// Gets every related declaration in scope and processes each distinct, non-null one once.
		/// One hash records both visited declarations and visited references. The out flag starts
		/// false.
		/// </summary>
		void CollectCascadeDeclararionReplacements(FileChangeCollection coll, LanguageElement scope, IMemberElement declaration, IEnumerable<IElementProcessInstruction> instructions, bool considerActive, out bool replacementsAreDifferent) {
			replacementsAreDifferent = false;
			if(declaration == null)
				return;
			if(scope == null)
				return;
			IMemberElement[] nodeDeclarations = GetAllDeclarations(scope, declaration, SearchTarget.All);
			if(nodeDeclarations == null)
				return;
			Hashtable referencesHash = new Hashtable();
			foreach(IMemberElement currentDeclaration in nodeDeclarations) {
				if((currentDeclaration != null) && (!referencesHash.Contains(currentDeclaration))) {
					referencesHash.Add(currentDeclaration, currentDeclaration);
					CollectDeclarationReplacements(coll, referencesHash, scope, declaration, currentDeclaration, instructions, considerActive, ref replacementsAreDifferent);
				}
			}
		}
		/// <summary>
		/// Overload for declarations, prototypes and implementations, which are neither references
		/// nor interface qualifiers.
		/// </summary>
		bool ElementIsAvailable(Hashtable referencesHash, IMemberElement declaration, IElement element, IEnumerable<IElementAnalyzeInstruction> instructions) {
			return ElementIsAvailable(referencesHash, declaration, element, false, false, instructions);
		}
		/// <summary>
		/// Memoized check of whether one element may be changed, with the hash mapping each element
		/// to its cached bool. When the cascade's declaration is in a referenced assembly, is
		/// partial, or implements an interface member from a referenced assembly, every element is
		/// refused outright. Otherwise each applicable analyze instruction must accept the element,
		/// and the first refusal is cached as false.
		/// </summary>
		bool ElementIsAvailable(Hashtable referencesHash, IMemberElement declaration, IElement element, bool elementIsReference, bool elementIsInterfaceQualifier, IEnumerable<IElementAnalyzeInstruction> instructions) {
			if(referencesHash.ContainsKey(element))
				return (bool)referencesHash[element];
			if(declaration.InReferencedAssembly || declaration.IsPartial || IsReferencedInterfaceImlementor(declaration)) {
				referencesHash.Add(element, false);
				return false;
			}
			foreach(IElementAnalyzeInstruction instruction in instructions)
				if(NeedProcessInstruction(instruction, element, elementIsReference, elementIsInterfaceQualifier))
					if(!instruction.AnalyzeTarget(Resolver, declaration, element)) {
						referencesHash.Add(element, false);
						return false;
					}
			referencesHash.Add(element, true);
			return true;
		}
		/// <summary>
		/// True when member implements an interface member that is declared in a referenced
		/// assembly.
		/// </summary>
		bool IsReferencedInterfaceImlementor(IMemberElement member) {
			IMemberElement interfaceMember = LiteModelUtils.GetInterfaceImplementedMember(member, Resolver);
			if(interfaceMember == null)
				return false;
			return interfaceMember.InReferencedAssembly;
		}
		/// <summary>
		/// Prototype check; Generic methods and methods without a prototype pass.
		/// </summary>
		bool PrototypeIsAvailable(Hashtable referencesHash, IMethodElement declaration, IEnumerable<IElementAnalyzeInstruction> instructions) {
			if((declaration == null) || (declaration.ElementType == LanguageElementType.Generic))
				return true;
			IMethodPrototypeElement prototypeElement = FindPrototype(declaration);
			if(prototypeElement == null)
				return true;
			return ElementIsAvailable(referencesHash, declaration, prototypeElement, instructions);
		}
		/// <summary>
		/// Implementation check. It applies only to prototypes and passes when no implementation is
		/// found.
		/// </summary>
		bool ImplementationIsAvailable(Hashtable referencesHash, IMemberElement declaration, IEnumerable<IElementAnalyzeInstruction> instructions) {
			if((declaration == null) || !(declaration is IMethodPrototypeElement))
				return true;
			IMethodElement methodElement = FindImplementation((IMethodPrototypeElement)declaration);
			if(methodElement == null)
				return true;
			return ElementIsAvailable(referencesHash, declaration, methodElement, instructions);
		}
		/// <summary>
		/// Every reference not yet decided must be available, and the loop stops at the first
		/// refusal. A null search result counts as having no references.
		/// </summary>
		bool ReferencesAreAvailable(Hashtable referencesHash, IElement scope, IMemberElement declaration, IEnumerable<IElementAnalyzeInstruction> instructions) {
			IElementCollection references = this.FindReferences(scope, declaration);
			if(references == null)
				return true;
			foreach(IElement element in references) {
				if(!referencesHash.Contains(element)) {
					bool elementIsInterfaceQualifier = IsInterfaceQualifier(element);
					if(!ElementIsAvailable(referencesHash, declaration, element, true, elementIsInterfaceQualifier, instructions))
						return false;
				}
			}
			return true;
		}
		/// <summary>
		/// A declaration is available when it passes, and so do its prototype (for methods), its
		/// implementation (for prototypes) and, when any instruction processes references, all of
		/// its references.
		/// </summary>
		bool DeclarationIsAvailable(Hashtable referencesHash, IElement scope, IMemberElement declaration, IEnumerable<IElementAnalyzeInstruction> instructions) {
			if(!ElementIsAvailable(referencesHash, declaration, declaration, instructions))
				return false;
			if((declaration.ElementType == LanguageElementType.Method) && (!PrototypeIsAvailable(referencesHash, declaration as IMethodElement, instructions)))
				return false;
			if(!ImplementationIsAvailable(referencesHash, declaration, instructions))
				return false;
			if(NeedProcessReferences(instructions))
				if(!ReferencesAreAvailable(referencesHash, scope, declaration, instructions))
					return false;
			return true;
		}
		/// <summary>
		/// Availability of the whole cascade. It is false when scope is not a LanguageElement, true
		/// when the search returns null, and otherwise every related declaration must pass. One
		/// shared hash means an element reached through several declarations is analysed once.
		/// </summary>
		bool GetCascadeAvailability(IElement scope, Member member, IEnumerable<IElementAnalyzeInstruction> instructions) {
			if((scope is LanguageElement) == false)
				return false;
			IMemberElement[] nodeDeclarations = GetAllDeclarations(scope as LanguageElement, member as IMemberElement, SearchTarget.All);
			if(nodeDeclarations == null)
				return true;
			Hashtable referencesHash = new Hashtable();
			foreach(IMemberElement currentDeclaration in nodeDeclarations) {
				if((currentDeclaration != null) && (!referencesHash.Contains(currentDeclaration))) {
					if(!DeclarationIsAvailable(referencesHash, scope, currentDeclaration, instructions))
						return false;
				}
			}
			return true;
		}
		/// <summary>
		/// From a multi-file collection, picks the group belonging to the active document's file,
		/// compared case-insensitively. When the active file is not among them, the first group in
		/// Hashtable enumeration order is returned, and that order is not defined. Without an
		/// active document the input is returned as it is.
		/// </summary>
		FileSourceRangeCollection GetNearestFileRanges(FileSourceRangeCollection ranges) {
			TextDocument activeDocument = SolriNex.Documents.ActiveTextDocument;
			if((activeDocument == null) || (activeDocument.FileNode == null))
				return ranges;
			SourceFile activeFile = activeDocument == null ? null : activeDocument.FileNode as SourceFile;
			string activeName = activeFile == null ? string.Empty : activeFile.FilePath;
			Hashtable table = ranges.GroupByFile();
			FileSourceRangeCollection defaultResult = null;
			foreach(DictionaryEntry entry in table) {
				SourceFile file = entry.Key as SourceFile;
				FileSourceRangeCollection range = entry.Value as FileSourceRangeCollection;
				if(defaultResult == null)
					defaultResult = range;
				if(!string.IsNullOrEmpty(activeName) && (file != null))
					if(string.Compare(file.Name, activeName, true) == 0)
						return range;
			}
			return defaultResult;
		}
		FileSourceRange GetNearestRange(FileSourceRangeCollection ranges) {
			TextView textView = SolriNex.TextViews.Active;
			if((textView == null) || (textView.Caret == null))
				return null;
			SourcePoint point = textView.Caret.SourcePoint;
			if(point.IsEmpty)
				return null;
			int minDistanceLines = -1, minDistanceOffsets = -1;
			FileSourceRange minRange = null;
			for(int i = 0; i < ranges.Count; i++) {
				FileSourceRange data = ranges[i];
				SourcePoint start = data.Range.Start;
				if(start.IsEmpty) continue;
				int distanceLines = Math.Abs(point.Line - start.Line);
				int distanceOffsets = Math.Abs(point.Offset - start.Offset);
				if((minRange == null) || (distanceLines < minDistanceLines) || ((distanceLines == minDistanceLines) && (distanceOffsets < minDistanceOffsets))) {
					minDistanceLines = distanceLines;
					minDistanceOffsets = distanceOffsets;
					minRange = data;
				}
			}
			return minRange;
		}
		/// <summary>
		/// Range with the earliest start, or null for empty input.
		/// </summary>
		FileSourceRange GetTopRange(FileSourceRangeCollection ranges) {
			if((ranges == null) || (ranges.Count == 0))
				return null;
			FileSourceRange result = ranges[0];
			for(int i = 1; i < ranges.Count; i++)
				if(ranges[i].Range.Start < result.Range.Start)
					result = ranges[i];
			return result;
		}
		/// <summary>
		/// Navigates to the link nearest the caret within the preferred file. The file is activated
		/// if needed, the caret is placed at the link's start and the link is selected. MakeVisible
		/// runs when the line ten below the range's end is out of view, which leaves some context
		/// below the selection.
		/// </summary>
		void SelectNearestLink(FileSourceRangeCollection linkRanges) {
			FileSourceRangeCollection fileRanges = GetNearestFileRanges(linkRanges);
			if(fileRanges == null)
				return;
			FileSourceRange linkRange = GetNearestRange(fileRanges);
			if((linkRange == null) || linkRange.Range.IsEmpty)
				return;
			if(SolriNex.Documents.ActiveFileName != linkRange.File.Name)
				SolriNex.File.Activate(linkRange.File.Name);
			SourceRange selectionRange = linkRange.Range;
			TextView activeView = SolriNex.Documents.ActiveTextView;
			if(activeView != null) {
				activeView.Caret.MoveTo(linkRange.Range.Start);
				const int ensureLineCount = 10;
				if(!activeView.Lines.InView(selectionRange.End.Line + ensureLineCount))
					activeView.MakeVisible(selectionRange);
				activeView.Selection.Set(selectionRange);
			}
		}
		/// <summary>
		/// Same navigation as SelectNearestLink, but it takes the topmost range instead of the one
		/// nearest the caret.
		/// </summary>
		void SelectFirstReplacement(FileSourceRangeCollection ranges) {
			if((ranges == null) || (ranges.Count == 0))
				return;
			FileSourceRangeCollection fileRanges = GetNearestFileRanges(ranges);
			if(fileRanges == null)
				return;
			FileSourceRange range = GetTopRange(fileRanges);
			if((range == null) || range.Range.IsEmpty)
				return;
			if(SolriNex.Documents.ActiveFileName != range.File.Name)
				SolriNex.File.Activate(range.File.Name);
			SourceRange selectionRange = range.Range;
			TextView activeView = SolriNex.Documents.ActiveTextView;
			if(activeView != null) {
				activeView.Caret.MoveTo(range.Range.Start);
				const int ensureLineCount = 10;
				if(!activeView.Lines.InView(selectionRange.End.Line + ensureLineCount))
					activeView.MakeVisible(selectionRange);
				activeView.Selection.Set(selectionRange);
			}
		}
		/// <summary>
		/// Inside a call, this is the called member's declaration; otherwise it is the enclosing
		/// member.
		/// </summary>
		Member GetDeclarationForElement(LanguageElement element) {
			if(element == null)
				return null;
			LanguageElement methodReference = GetActiveMethodReference(element);
			if(methodReference != null)
				return methodReference.GetDeclaration(true) as Member;
			return GetActiveMember(element);
		}
		/// <summary>
		/// Turns the LinkInfo arrays attached to the applied ranges into text links in one
		/// multi-document container, each with its own propagation settings. The finally block
		/// selects the nearest collected link and invalidates links in the cached document even
		/// when adding a link throws.
		/// </summary>
		void LinkReplacements(FileSourceRangeCollection replacedRanges) {
			if(replacedRanges == null)
				return;
			FileSourceRangeCollection linkRanges = new FileSourceRangeCollection();
			IMultiDocumentLinkedIdentifierContainter container = SolriNex.LinkedIdentifiers.NewMultiDocumentContainer();
			try {
				for(int i = 0; i < replacedRanges.Count; i++) {
					FileSourceRange fileRange = replacedRanges[i];
					LinkInfo[] info = fileRange.Data as LinkInfo[];
					if(info != null)
						for(int j = 0; j < info.Length; j++) {
							LinkInfo linkInfo = info[j];
							FileSourceRange range = new FileSourceRange(fileRange.File, linkInfo.Range);
							if(range != null)
								linkRanges.Add(range);
							container.Add(range, LinkType.Text, linkInfo.Propagation, linkInfo.PropagationGroup, true);
						}
				}
			} finally {
				SelectNearestLink(linkRanges);
				SolriNex.LinkedIdentifiers.Invalidate(this.TextDocument);
			}
		}
		/// <summary>
		/// Groups change ranges by file path; changes without a path are skipped.
		/// </summary>
		Dictionary<string, SourceRangeCollection> GetAffectedRanges(FileChangeCollection fileChanges) {
			Dictionary<string, SourceRangeCollection> rangeTable = new Dictionary<string, SourceRangeCollection>();
			if(fileChanges == null)
				return rangeTable;
			foreach(FileChange fileChange in fileChanges) {
				string fileName = fileChange.Path;
				if(string.IsNullOrEmpty(fileName))
					continue;
				SourceRangeCollection rangeCollection = null;
				if(rangeTable.ContainsKey(fileName))
					rangeCollection = rangeTable[fileName];
				else {
					rangeCollection = new SourceRangeCollection();
					rangeTable.Add(fileName, rangeCollection);
				}
				if(rangeCollection != null)
					rangeCollection.Add(fileChange.Range);
			}
			return rangeTable;
		}
		/// <summary>
		/// Breaks the links in each given range of one file; null or empty input is ignored.
		/// </summary>
		void ClearLinksInFile(string path, SourceRangeCollection ranges, bool clearAllLinksInList) {
			if(string.IsNullOrEmpty(path) || (ranges == null))
				return;
			foreach(SourceRange range in ranges)
				SolriNex.LinkedIdentifiers.BreakAllLinksInRange(path, range);
		}
		private void ClearLinksFromReplacementPoints(FileChangeCollection fileChanges) {
			if(fileChanges == null)
				return;
			Dictionary<string, SourceRangeCollection> rangesTable = GetAffectedRanges(fileChanges);
			if(rangesTable == null)
				return;
			foreach(string fileName in rangesTable.Keys)
				ClearLinksInFile(fileName, rangesTable[fileName], true);
		}
		private void PrepareFilesForReplacement(FileChangeCollection fileChanges) {
			ClearLinksFromReplacementPoints(fileChanges);
		}
		/// <summary>
		/// Old links in the affected ranges are broken before the text changes are applied. Linking
		/// then uses the ranges returned by ApplyChanges, after the optional transient marker has
		/// been dropped.
		/// </summary>
		private void ApplyReplacementsAndLink(FileChangeCollection fileChanges, bool linkReplacements, bool dropMarker) {
			if(fileChanges == null) return;
			PrepareFilesForReplacement(fileChanges);
			FileSourceRangeCollection replacedRanges = SolriNex.File.ApplyChanges(fileChanges, false, new MultiLinkFileChangeProcessor());
			if(dropMarker)
				SolriNex.Markers.Drop(MarkerStyle.Transient, true);
			if(linkReplacements)
				LinkReplacements(replacedRanges);
		}
		/// <summary>
		/// The search scope depends on whether all instructions are for preview. Without a scope an
		/// empty collection is returned.
		/// </summary>
		FileChangeCollection GetReplacementsInternal(Member member, IEnumerable<IElementProcessInstruction> instructions, bool linkReplacements, bool considerActive) {
			FileChangeCollection result = new FileChangeCollection();
			bool forPreview = IsForPreview(instructions);
			LanguageElement searchScope = SearcherHelper.GetSearchScope(member, forPreview);
			if(searchScope == null)
				return result;
			bool created;
			CollectCascadeDeclararionReplacements(result, searchScope, member as IMemberElement, instructions, considerActive, out created);
			return result;
		}
		bool IsMethodReference(LanguageElement expr) {
			return (expr is ObjectCreationExpression) || (expr is MethodCallExpression) || (expr is MethodCall);
		}
		/// <summary>
		/// A call node is returned as it is; any other node is taken to be part of a call, and its
		/// parent is returned.
		/// </summary>
		LanguageElement GetReferenceExpression(LanguageElement expr) {
			if(expr == null)
				return null;
			if(IsMethodReference(expr))
				return expr;
			else
				return expr.Parent;
		}
		/// <summary>
		/// The clone is given the file node as its parent, so the detached copy still belongs to
		/// its file when it is resolved later. The previous reference is dropped first, so a failed
		/// save leaves no stale value.
		/// </summary>
		void SaveReference(LanguageElement expr, bool useClone) {
			this._ActiveReference = null;
			if(expr == null)
				return;
			LanguageElement reference = GetReferenceExpression(expr);
			if(reference == null)
				return;
			if(useClone) {
				this._ActiveReference = reference.Clone() as LanguageElement;
				_ActiveReference.SetParent(expr.FileNode);
			} else
				this._ActiveReference = expr;
		}
		/// <summary>
		/// Copies the attribute sections of an extension method onto its clone, with the file as
		/// their parent. Members that are not extension methods, or that have no attributes, are
		/// left as they are.
		/// </summary>
		void CloneAttributesIfNeeded(Member memberToClone, Member clone, SourceFile file) {
			if(memberToClone == null || clone == null || file == null || memberToClone.AttributeSections == null || memberToClone.AttributeSections.Count == 0)
				return;
			IMethodElement methodDeclaration = memberToClone as IMethodElement;
			if(methodDeclaration == null)
				return;
			if(!methodDeclaration.IsExtensionMethod())
				return;
			foreach(AttributeSection attribSection in memberToClone.AttributeSections) {
				AttributeSection attrib = attribSection.Clone() as AttributeSection;
				if(attrib != null) {
					attrib.SetParent(file);
					clone.AddAttributeSection(attrib);
				}
			}
		}
		/// <summary>
		/// Records the target member. For a method with a prototype, the prototype becomes the
		/// cascade's starting declaration. With useClone, both the starting declaration and the
		/// member are cloned and given the member's file as parent, which keeps the snapshot taken
		/// at BeginChanges separate from the live tree; without it, _ActiveMember stays the live
		/// member.
		/// </summary>
		void SaveDeclaration(Member member, bool useClone) {
			if(member == null) return;
			_ActiveMember = member;
			Member memberToClone = member;
			IMethodPrototypeElement prototypeElement = FindPrototype(member as IMethodElement);
			if(prototypeElement != null) {
				Member tmp = prototypeElement.ToLanguageElement() as Member;
				if(tmp != null)
					memberToClone = tmp;
			}
			SourceFile file = member.FileNode;
			if(useClone) {
				this._ActiveDeclaration = memberToClone.Clone() as Member;
				_ActiveDeclaration.SetParent(file);
				CloneAttributesIfNeeded(memberToClone, _ActiveDeclaration, file);
				this._ActiveMember = member.Clone() as Member;
				_ActiveMember.SetParent(file);
			} else
				this._ActiveDeclaration = memberToClone;
		}
		/// <summary>
		/// A call around the target takes priority over an enclosing declaration; when neither is
		/// found, nothing is saved.
		/// </summary>
		void SaveTargetForCascadeInstructions(LanguageElement target, bool cloneTarget) {
			LanguageElement methodReference = GetActiveMethodReference(target);
			if(methodReference != null) {
				SaveReference(methodReference, cloneTarget);
				return;
			}
			Member declaration = GetActiveMember(target);
			if(declaration != null) {
				SaveDeclaration(declaration, cloneTarget);
				return;
			}
		}
		/// <summary>
		/// Reparses changed text first so the searches see the current code. When injecting, the
		/// snapshot is put into the tree for the search and removed in finally. considerActive is
		/// always true without injection; with injection it is true only when the starting
		/// declaration and the member differ in element type, as happens when a prototype of
		/// another kind stood in for the member.
		/// </summary>
		FileChangeCollection GetReplacementsForDeclaraion(IEnumerable<IElementProcessInstruction> instructions, bool makeInjection) {
			if(this._ActiveDeclaration == null || instructions == null)
				return new FileChangeCollection();
			SolriNex.Source.ParseIfTextChanged();
			if(makeInjection && !InjectElement(_ActiveDeclaration, true))
				return new FileChangeCollection();
			bool considerActive = !makeInjection || !(this._ActiveDeclaration.ElementType == this._ActiveMember.ElementType);
			try {
				return GetReplacementsInternal(_ActiveDeclaration, instructions, true, considerActive);
			}
			finally {
				if(makeInjection)
					RemoveInjectedElement(_ActiveDeclaration);
			}
		}
		/// <summary>
		/// Resolves the call snapshot to its declaration, switching to the prototype when there is
		/// one, and always rewrites the starting declaration itself. The finally block clears fake
		/// elements from the reference's file whether or not it was injected.
		/// </summary>
		FileChangeCollection GetReplacementsForMethodCall(IEnumerable<IElementProcessInstruction> instructions, bool makeInjection) {
			if(_ActiveReference == null || instructions == null)
				return new FileChangeCollection();
			SolriNex.Source.ParseIfTextChanged();
			if(makeInjection && !InjectElement(_ActiveReference, false))
				return new FileChangeCollection();
			try {
				IMemberElement declaration = _ActiveReference.GetDeclaration() as IMemberElement;
				if(declaration == null)
					return new FileChangeCollection();
				IMethodPrototypeElement prototypeElement = FindPrototype(declaration as IMethodElement);
				if(prototypeElement != null)
					declaration = prototypeElement;
				Member searchMember = declaration.ToLanguageElement() as Member;
				if(searchMember == null)
					return new FileChangeCollection();
				return GetReplacementsInternal(searchMember, instructions, true, true);
			}
			finally {
				RemoveInjectedElement(_ActiveReference);
			}
		}
		/// <summary>
		/// Runs Execute only on the FormatInstruction items, after the changes have been applied.
		/// </summary>
		void FormatInstructions(IEnumerable<IElementProcessInstruction> instructions) {
			if(instructions == null)
				return;
			foreach(IElementProcessInstruction instruction in instructions) {
				FormatInstruction formatInstruction = instruction as FormatInstruction;
				if(formatInstruction != null)
					formatInstruction.Execute();
			}
		}
		/// <summary>
		/// Breaks every link that intersects a change range, passing IncludeIntersecting. Changes
		/// with no path or an empty range are skipped.
		/// </summary>
		void ClearExistingLinksFromReplacementRanges(FileChangeCollection fileChanges) {
			if(fileChanges == null)
				return;
			foreach(FileChange fileChange in fileChanges) {
				if(fileChange == null)
					continue;
				string fileName = fileChange.Path;
				SourceRange range = fileChange.Range;
				if(string.IsNullOrEmpty(fileName) || range.IsEmpty)
					continue;
				SolriNex.LinkedIdentifiers.BreakAllLinksInRange(fileName, range, LinkedIdentifierFindOptions.IncludeIntersecting);
			}
		}
		/// <summary>
		/// _ActiveMember is not reset here; it is overwritten by the next SaveDeclaration.
		/// </summary>
		public void Clear() {
			_ActiveDeclaration = null;
			_ActiveReference = null;
			this.Context = null;
		}
		public ReplacementActivationResult BeginChanges(LanguageElement target) {
			LanguageElement element;
			return BeginChanges(target, out element);
		}
		/// <summary>
		/// Captures a cloned snapshot of the target for a later EndChanges. It returns which kind
		/// of target was captured and outputs the call or member found, which is null when nothing
		/// was activated.
		/// </summary>
		public ReplacementActivationResult BeginChanges(LanguageElement target, out LanguageElement activeElement) {
			Clear();
			LanguageElement methodReference = GetActiveMethodReference(target);
			if(methodReference != null) {
				activeElement = methodReference;
				SaveReference(methodReference, true);
				return ReplacementActivationResult.ActivatedForReference;
			}
			Member declaration = GetActiveMember(target);
			activeElement = declaration;
			if(declaration != null) {
				SaveDeclaration(declaration, true);
				return ReplacementActivationResult.ActivatedForDeclaration;
			}
			return ReplacementActivationResult.NotActivated;
		}
		public void EndChanges(IElementProcessInstruction instruction) {
			List<IElementProcessInstruction> list = new List<IElementProcessInstruction>();
			list.Add(instruction);
			this.EndChanges(list);
		}
		/// <summary>
		/// A reference snapshot wins over a declaration snapshot; with neither, the result is
		/// empty.
		/// </summary>
		FileChangeCollection GetReplacementsFromInstructions(IEnumerable<IElementProcessInstruction> instructions, bool makeInjection) {
			if(_ActiveReference != null)
				return GetReplacementsForMethodCall(instructions, makeInjection);
			else
				if(_ActiveDeclaration != null)
					return GetReplacementsForDeclaraion(instructions, makeInjection);
			return new FileChangeCollection();
		}
		public void EndChanges(IEnumerable<IElementProcessInstruction> instructions) {
			EndChanges(instructions, true);
		}
		/// <summary>
		/// Computes changes from the snapshot with injection, breaks the links they intersect,
		/// applies and links the changes, and optionally formats. The snapshot is cleared even when
		/// any step throws.
		/// </summary>
		public void EndChanges(IEnumerable<IElementProcessInstruction> instructions, bool formatChanges) {
			try {
				FileChangeCollection changes = GetReplacementsFromInstructions(instructions, true);
				ClearExistingLinksFromReplacementRanges(changes);
				ApplyReplacementsAndLink(changes, true, true);
				if(formatChanges)
					FormatInstructions(instructions);
			}
			finally {
				Clear();
			}
		}
		public bool ApplyAnalyzeInstruction(LanguageElement target, IElementAnalyzeInstruction instruction) {
			return ApplyAnalyzeInstruction(target, instruction, null);
		}
		public bool ApplyAnalyzeInstruction(LanguageElement target, IElementAnalyzeInstruction instruction, Member member) {
			List<IElementAnalyzeInstruction> list = new List<IElementAnalyzeInstruction>();
			list.Add(instruction);
			return ApplyAnalyzeInstructions(target, list, member);
		}
		public bool ApplyAnalyzeInstructions(LanguageElement target, IEnumerable<IElementAnalyzeInstruction> instructions) {
			return ApplyAnalyzeInstructions(target, instructions, null);
		}
		/// <summary>
		/// Entry point for the analysis. member defaults to the declaration at target, and any
		/// exception is logged and reported as unavailable, so callers only ever get a bool.
		/// </summary>
		public bool ApplyAnalyzeInstructions(LanguageElement target, IEnumerable<IElementAnalyzeInstruction> instructions, Member member) {
			if(instructions == null)
				return false;
			try {
				if(member == null)
					member = GetDeclarationForElement(target);
				if(member == null)
					return false;
				IElement scope = SearcherHelper.GetSearchScope(member, false);
				if(scope == null)
					return false;
				return GetCascadeAvailability(scope, member, instructions);
			}
			catch(Exception e) {
				Log.SendException(e);
				return false;
			}
		}
		public void ApplyProcessInstruction(LanguageElement target, IElementProcessInstruction instruction) {
			ApplyProcessInstruction(target, instruction, false);
		}
		public void ApplyProcessInstruction(LanguageElement target, IElementProcessInstruction instruction, bool withUndo) {
			ApplyProcessInstruction(target, instruction, "Cascade replacement", withUndo);
		}
		public void ApplyProcessInstruction(LanguageElement target, IElementProcessInstruction instruction, string description, bool withUndo) {
			ApplyProcessInstruction(target, instruction, description, withUndo, false);
		}
		public void ApplyProcessInstruction(LanguageElement target, IElementProcessInstruction instruction, string description, bool withUndo, bool formatChanges) {
			List<IElementProcessInstruction> list = new List<IElementProcessInstruction>();
			list.Add(instruction);
			ApplyProcessInstructions(target, list, description, withUndo, formatChanges);
		}
		public void ApplyProcessInstructions(LanguageElement target, IEnumerable<IElementProcessInstruction> instructions) {
			ApplyProcessInstructions(target, instructions, false);
		}
		public void ApplyProcessInstructions(LanguageElement target, IEnumerable<IElementProcessInstruction> instructions, bool withUndo) {
			ApplyProcessInstructions(target, instructions, "Cascade replacement", withUndo);
		}
		public void ApplyProcessInstructions(LanguageElement target, IEnumerable<IElementProcessInstruction> instructions, string description, bool withUndo) {
			ApplyProcessInstructions(target, instructions, description, withUndo, false);
		}
		/// <summary>
		/// With undo, the whole cascade becomes one multi-file compound action, and
		/// linked-identifier changes are batched between BeginChanges and EndChanges; both are
		/// closed in finally before the state is cleared. Changes are computed from the live target
		/// without cloning or injection.
		/// </summary>
		public void ApplyProcessInstructions(LanguageElement target, IEnumerable<IElementProcessInstruction> instructions, string description, bool withUndo, bool formatChanges) {
			ICompoundAction fileAction = null;
			if(withUndo) {
				fileAction = SolriNex.TextBuffers.NewMultiFileCompoundAction(description, true);
				SolriNex.LinkedIdentifiers.BeginChanges();
			}
			try {
				FileChangeCollection changes = this.GetChanges(target, instructions);
				ClearExistingLinksFromReplacementRanges(changes);
				ApplyReplacementsAndLink(changes, true, true);
				if(formatChanges)
					FormatInstructions(instructions);
			}
			finally {
				if(fileAction != null) {
					fileAction.Close();
					SolriNex.LinkedIdentifiers.EndChanges();
				}
				this.Clear();
			}
		}
		public FileChangeCollection GetChanges(LanguageElement target, IElementProcessInstruction instruction) {
			List<IElementProcessInstruction> list = new List<IElementProcessInstruction>();
			list.Add(instruction);
			return GetChanges(target, list);
		}
		/// <summary>
		/// Clearing first discards any snapshot left by an earlier BeginChanges. The live target is
		/// saved without cloning, and changes are computed without injection.
		/// </summary>
		public FileChangeCollection GetChanges(LanguageElement target, IEnumerable<IElementProcessInstruction> instructions) {
			this.Clear();
			if(target == null || instructions == null)
				return new FileChangeCollection();
			SaveTargetForCascadeInstructions(target, false);
			return this.GetReplacementsFromInstructions(instructions, false);
		}
		/// <summary>
		/// True when any related declaration found across the member's solution lives in a
		/// referenced assembly; false for a null member, a missing solution or no declarations.
		/// </summary>
		public bool HasReferencesInAssembly(IMemberElement member) {
			if(member == null)
				return false;
			SolutionElement solution = member.Solution as SolutionElement;
			if(solution == null)
				return false;
			IMemberElement[] iMemberDeclarations = this.GetAllDeclarations(solution, member, SearchTarget.All);
			if(iMemberDeclarations == null)
				return false;
			foreach(IMemberElement decl in iMemberDeclarations)
				if(decl != null && decl.InReferencedAssembly)
					return true;
			return false;
		}
		CascadeMemberSearcher CascadeSearcher {
			get {
				if(_CascadeSearcher == null)
					_CascadeSearcher = new CascadeMemberSearcher();
				return _CascadeSearcher;
			}
		}
		/// <summary>
		/// Resolver with default options, shared by instruction callbacks and declaration matching
		/// for the manager's lifetime.
		/// </summary>
		SourceTreeResolver Resolver {
			get {
				if(_Resolver == null)
					_Resolver = new SourceTreeResolver(new SourceTreeResolverOptions());
				return _Resolver;
			}
		}
		TextDocument TextDocument {
			get {
				if(_TextDocument == null)
					_TextDocument = SolriNex.Documents.ActiveTextDocument;
				return _TextDocument;
			}
		}
		/// <summary>
		/// When set, related declarations come from this context instead of the cascade searcher;
		/// Clear resets it.
		/// </summary>
		internal SmartTagContext Context { get; set; }
		public IMemberElement[] GetAllDeclarations(LanguageElement scope, IMemberElement declaration, SearchTarget target) {
			if(this.Context != null)
				return this.Context.GetCascadeDeclarations(scope, declaration, target);
			else
				return CascadeSearcher.FindMembers(declaration, scope, target);
		}
		public Member ActiveDeclaration {
			get { return _ActiveDeclaration; }
		}
		public LanguageElement ActiveReference {
			get { return _ActiveReference; }
		}
	}
}
