/*
 * Static helpers that find the code element under the caret, work out which range to select for
 * it, and gather file ranges for declarations, references, prototypes and implementations. Most
 * range gathering ends in AddRange, which takes each element's name range per file, skips
 * multi-line ranges and duplicates, and attaches an affix to references inside untyped object
 * initializers. Caret lookup descends the tree to the deepest leaf that holds the point, lifts
 * generic modifiers to their owner, and may widen to the enclosing method. Declaration lookup
 * handles markup id and x:Name attributes by searching fields of the page or code-behind class,
 * and otherwise calls the shared resolver with its alias setting swapped for the call. The
 * document helpers split file ranges into those in one text document and the rest.
 */
using System;
using System.Diagnostics;

using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Columns;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;

using DevExpress.ZenmeRix.Controls.XtraBars;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Processing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.Interop.VSLangProj80;
using DevExpress.SolriNex.Options;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public static class SearcherHelper
	{
		#region Private Methods
		/// <summary>
		/// Returns false for a null element, so callers can pass a parent or parameter without
		/// checking it first.
		/// </summary>
		private static bool NameRangeContainsCaretPosition(SourcePoint caretPosition, LanguageElement element)
		{
			if (element == null)
				return false;
			return element.NameRange.Contains(caretPosition);
		}

		/// <summary>
		/// Visits siblings in order and returns the first leaf found under the caret; an empty
		/// caret or an empty or null list gives null without visiting anything.
		/// </summary>
		private static LanguageElement GetChildAtRecursiveInNodes(NodeList nodes, SourcePoint caret)
		{
			if (nodes == null || nodes.Count == 0)
				return null;

			if (caret.IsEmpty)
				return null;

			foreach (LanguageElement child in nodes)
			{
				if (child == null)
					continue;

				LanguageElement item = GetChildAtRecursive(child, caret);
				if (item != null)
					return item;
			}
			return null;
		}
		/// <summary>
		/// Descends only through DetailNodes, never through Nodes; a null element gives null.
		/// </summary>
		private static LanguageElement GetChildAtRecursiveInNodes(LanguageElement active, SourcePoint caret)
		{
			if (active == null)
				return null;

			LanguageElement item = GetChildAtRecursiveInNodes(active.DetailNodes, caret);
			if (item != null)
				return item;

			return null;
		}
		/// <summary>
		/// Returns the element itself only when it holds the caret and has neither child nodes nor
		/// detail nodes; in every other case the search goes on in its detail nodes and yields null
		/// when none match.
		/// </summary>
		private static LanguageElement GetChildAtRecursive(LanguageElement active, SourcePoint caret)
		{
			if (active == null)
				return null;

			if (active.Contains(caret))
			{
				if ((active.NodeCount == 0) && (active.DetailNodeCount == 0))
					return active;
			}

			LanguageElement child = GetChildAtRecursiveInNodes(active, caret);
			if (child != null)
				return child;

			return null;
		}

		/// <summary>
		/// Falls back to the given element when no leaf under the point is found, so the result is
		/// null only for null input.
		/// </summary>
		private static LanguageElement GetActiveChildNode(LanguageElement active, SourcePoint point)
		{
			if (active == null)
				return null;

			LanguageElement item = GetChildAtRecursive(active, point);
			if (item != null)
				return item;

			return active;
		}
		/// <summary>
		/// Returns the enclosing method only when the method's selection range contains the search
		/// range and the active element does not already span the method's name; otherwise the
		/// active element is returned unchanged.
		/// </summary>
		private static LanguageElement GetParentMethodIfNeeded(LanguageElement active, SourceRange range)
		{
			if (active == null)
				return active;

			// Check for parent method - if that scope contains our search range, then widen the search
			Method parentMethod = active.GetParentMethod();
			if (parentMethod == null)
				return active;
			if (!ActiveNodeContainsRange(parentMethod, range))
				return active;

			// An active element that covers the method's name is already at least as wide as the
			// name, so it is kept rather than replaced by the method.
			if (active.Contains(parentMethod.NameRange))
				return active;

			return parentMethod;
		}

		/// <summary>
		/// True only for a method element whose MethodType is one of the two destructor kinds; null
		/// and non-method elements give false.
		/// </summary>
		private static bool IsDestructor(IElement element)
		{
			if (element == null)
				return false;
			IMethodElement method = element as IMethodElement;
			if (method == null)
				return false;
			return (method.MethodType == MethodTypeEnum.DestructorPascal) || (method.MethodType == MethodTypeEnum.DestructorCln);

		}
		/// <summary>
		/// Always moves the start offset one column right and keeps the end, building a new range
		/// on the same file; the input is left as it is. Example: offsets 5 to 15 become 6 to 15.
		/// Callers use it only after IsDestructor.
		/// </summary>
		private static FileSourceRange CorrectDestructorRange(FileSourceRange range)
		{
			if (range == null)
				return null;
			// If this is a range the language thinks contains the name and the tilde, strip off the tilde 
			SourceRange sourceRange = range.Range;
			sourceRange = new SourceRange(sourceRange.Start.Line, sourceRange.Start.Offset + 1, sourceRange.End.Line, sourceRange.End.Offset);
			return new FileSourceRange(range.File, sourceRange);
		}

		/// <summary>
		/// Destructors take the first file and first name range with the tilde column removed,
		/// giving Empty when either is missing; every other element uses NameRange directly.
		/// </summary>
		private static SourceRange GetSelectionNameRange(LanguageElement element)
		{
			if (IsDestructor(element))
			{
				FileSourceRange range = GetFileSourceRange(element);
				if (range != null)
					range = CorrectDestructorRange(range);
				if (range == null)
					return SourceRange.Empty;
				return range.Range;
			}
			return element.NameRange;
		}

		/// <summary>
		/// Matches an entry only when both its file and its range are equal to the candidate,
		/// walking the whole collection, so each add costs time linear in the collection size.
		/// </summary>
		private static bool FileRangesContainsRange(FileSourceRangeCollection ranges, FileSourceRange range)
		{
			if (ranges == null || range == null)
				return false;
			foreach (FileSourceRange currentRange in ranges)
			{
				if (currentRange.File == range.File)
				{
					if (currentRange.Range.Equals(range.Range))
						return true;
				}
			}
			return false;
		}
		#endregion

		#region Append an initializer to object initializer statements (VB only!)
		/// <summary>
		/// Acts only on a reference expression whose parent is an object initializer whose parent
		/// is an object creation without an ObjectType; any other shape leaves the range untouched.
		/// </summary>
		private static void SetRangeAffix(IElement element, FileSourceRange range)
		{
			// Does this nully qualified reference have an object initializer parent? 
			if (element == null)
				return;
			IReferenceExpression referenceExpression = element as IReferenceExpression;
			if (referenceExpression == null)
				return;
			IObjectInitializerExpression objectInitializerExpression = element.Parent as IObjectInitializerExpression;
			if (objectInitializerExpression == null)
				return;
			// Get the object creation expression
			IObjectCreationExpression objectCreationExpression = objectInitializerExpression.Parent as IObjectCreationExpression;
			if (objectCreationExpression == null)
				return;
			// Does the object creation expression have an object type?
			if (objectCreationExpression.ObjectType != null)
				return;  // Nope - this is OK as is, don't change anything
			//
			// Construct the initializer we need to add:
			ElementBuilder builder = SolriNex.Language.GetActiveElementBuilder();
			// Builds an assignment of the element's name to an empty snippet with the active
			// language's builder and turns it into code text, which becomes the prefix of the
			// linked identifier affix.
			SnippetExpression snippetExpression = builder.BuildSnippetExpression(string.Empty);
			var referenceAssignment = builder.BuildAssignmentExpression(element.Name, snippetExpression, AssignmentOperatorType.Assign);
			string affix = SolriNex.Language.GenerateExpressionCode(referenceAssignment);
			LinkedIdentifierAffix linkedIdentifierAffix = new LinkedIdentifierAffix(affix, string.Empty);
			IElement startElement = GetStartElement(element);
			// PrefixOffset is the distance from the start of the leftmost element in the qualified
			// chain to the start of this range; a chain starting at offset 10 with this name at
			// offset 14 gives 4.
			linkedIdentifierAffix.PrefixOffset = range.Range.Start.Offset - startElement.FirstNameRange.Start.Offset;
			// The affix travels with the range through Data, so only ranges passing through
			// AddRange carry it.
			range.Data = linkedIdentifierAffix;
		}
		/// <summary>
		/// Returns the element itself when it is not a qualified reference.
		/// </summary>
		private static IElement GetStartElement(IElement element)
		{
			if (element == null)
				return null;
			IQualifiedElementReferenceExpression qualifiedReference = element as IQualifiedElementReferenceExpression;
			if (qualifiedReference == null)
				return element;
			IElement startReference = qualifiedReference;
			// Walks left through Source links until it reaches a non-qualified element. If a
			// Source is null the loop ends, and startReference is that qualified reference.
			while (qualifiedReference != null)
			{
				// When Source is null, startReference stays on the current reference.
				if (qualifiedReference.Source == null)
					break;
				startReference = qualifiedReference.Source;
				qualifiedReference = startReference as IQualifiedElementReferenceExpression;
			}
			// Example: starting at c in a.b.c, the walk goes from c to b to a and returns a,
			// provided each Source link is set.
			return startReference;
		}
		#endregion
		
		#region public static methods
		// ADD
		public static void AddRange(FileSourceRangeCollection coll, IElement element)
		{
			// Adds each single-line, non-duplicate name range of the element; a null Files
			// collection triggers Debug.Fail in debug builds and then returns without adding
			// anything.
			if (coll == null || element == null)
				return;
			if (element.Files == null)
			{
				Debug.Fail("Files not returned for element.");
				return;
			}
			FileSourceRange range = null;
			int fileCount = element.Files.Count;
			// With one file the range comes from GetNameRange, which maps calls to their source,
			// strips destructor tildes and drops ranges on macro names; the multi-file loop below
			// does none of this and reads NameRanges by file index.
			if (fileCount == 1)
			{
				range = SearcherHelper.GetNameRange(element);
				if (range != null)
				{
					// This line must be just one single line - we can't highlight or preview a multi-line range:
					if (range.Range.LineCount == 1)
					{
						if (!FileRangesContainsRange(coll, range))
						{
							SetRangeAffix(element, range);
							coll.Add(range);
						}
					}
				}
				return;
			}
			// Multiple files
			for (int i = 0; i < fileCount; i++)
			{
				// NameRanges is read at the same index as Files; an empty entry means no name in
				// that file and is skipped.
				SourceRange sourceRange = element.NameRanges[i];
				if (sourceRange.IsEmpty)
					continue;
				// Create a range for this this file:
				if (sourceRange.LineCount == 1)
				{
					range = new FileSourceRange(element.Files[i] as SourceFile, sourceRange);
					if (!FileRangesContainsRange(coll, range))
					{
						SetRangeAffix(element, range);
						coll.Add(range);
					}
				}
			}

		}
		/// <summary>
		/// Adds a ready-made range unless an equal one exists; no affix is set and no single-line
		/// or macro check is made.
		/// </summary>
		public static void AddRange(FileSourceRangeCollection coll, FileSourceRange fileSourceRange)
		{
			if (coll == null || fileSourceRange == null)
				return;
			if (!FileRangesContainsRange(coll, fileSourceRange))
				coll.Add(fileSourceRange);
		}
		/// <summary>
		/// A null target collection is tolerated because AddRange returns early for it.
		/// </summary>
		public static void AddRanges(FileSourceRangeCollection coll, IElementCollection elements)
		{
			if (elements == null || elements.Count == 0)
				return;
			foreach (IElement element in elements)
			{
				AddRange(coll, element);
			}
		}
		/// <summary>
		/// Here source is the collection that receives the ranges and newRanges is the one being
		/// read.
		/// </summary>
		public static void AddRanges(FileSourceRangeCollection source, FileSourceRangeCollection newRanges)
		{
			if (newRanges == null || newRanges.Count == 0)
				return;
			foreach (FileSourceRange range in newRanges)
			{
				AddRange(source, range);
			}
		}

		/// <summary>
		/// The reference search is limited to scope; isPreview true runs it with no progress
		/// visualizer.
		/// </summary>
		public static void AddReferenceRanges(FileSourceRangeCollection coll, IElement declaration, IElement scope, bool isPreview)
		{
			if (declaration == null || scope == null)
				return;

			ReferenceSearcher rs = new ReferenceSearcher();
			IElementCollection references = rs.FindLiteReferences(scope, declaration, 0, GetVisualizer(isPreview));
			AddRanges(coll, references);
		}
		/// <summary>
		/// Preview runs get null, so no progress is shown; other runs get the searchers' progress
		/// visualizer.
		/// </summary>
		public static IProgressVisualizer GetVisualizer(bool isPreview)
		{
			if (isPreview)
				return null;
			return SolriNex.Searchers.GetProgressVisualizer();
		}
		/// <summary>
		/// Creates a new resolver on each call and always attaches the progress visualizer.
		/// </summary>
		public static IElementCollection GetImplementations(IElement scope, IMethodElement declaration)
		{
			SourceTreeResolver resolver = new SourceTreeResolver();
			MethodImplementationSearcher methodImplementationSearcher = new MethodImplementationSearcher(resolver);
			methodImplementationSearcher.Viewer = GetVisualizer(false);
			return methodImplementationSearcher.Search(scope, declaration);
		}
		public static IMethodPrototypeElement[] GetPrototypes(IMethodElement declaration)
		{
			if (declaration == null)
				return null;
			SourceTreeResolver resolver = new SourceTreeResolver();
			return resolver.FindPrototypes(declaration);
		}
		/// <summary>
		/// Collects implementations only when the declaration is itself a prototype, then appends
		/// each non-null prototype the resolver reports; the declaration itself is not added. Null
		/// comes back only for a null declaration.
		/// </summary>
		public static IElementCollection GetAllMethods(IElement scope, IMethodElement declaration)
		{
			if (declaration == null)
				return null;

			IElementCollection elements = new IElementCollection();

			if (declaration is IMethodPrototypeElement)
			{
				IElementCollection impls = GetImplementations(scope, declaration);
				if (impls != null)
					elements.AddRange(impls);
			}

			IMethodPrototypeElement[] prototypes = GetPrototypes(declaration);
			if (prototypes != null)
			{
				foreach (IMethodPrototypeElement proto in prototypes)
				{
					if (proto == null)
						continue;
					elements.Add(proto);
				}
			}
			return elements;
		}
		/// <summary>
		/// Non-preview searches span the solution, while previews are limited to the current file
		/// node.
		/// </summary>
		public static LanguageElement GetSearchScope(LanguageElement active, bool isPreview)
		{
			if (active == null)
				return null;
			if (!isPreview)
				return active.Solution as LanguageElement;
			return active.FileNode;
		}

		/// <summary>
		/// Returns the first macro, in Values order, whose name range equals or intersects the
		/// range; an empty range or a file without macros gives null.
		/// </summary>
		public static MacroInfo GetMacroInfo(SourceFile fileNode, SourceRange range)
		{
			if (fileNode == null || range.IsEmpty)
				return null;

			MacroInfoCollection macros = fileNode.MacroRanges;
			if (macros == null || macros.Count == 0)
				return null;

			foreach (MacroInfo macro in macros.Values)
			{
				SourceRange macroNameRange = macro.MacroNameRange;
				if (macroNameRange == range)
					return macro;
				if (macroNameRange.IntersectsWith(range))
					return macro;
			}
			return null;
		}
		/// <summary>
		/// The point overload matches a macro only when its name range contains the point.
		/// </summary>
		public static MacroInfo GetMacroInfo(SourceFile fileNode, SourcePoint point)
		{
			if (fileNode == null || point.IsEmpty)
				return null;

			MacroInfoCollection macros = fileNode.MacroRanges;
			if (macros == null || macros.Count == 0)
				return null;

			foreach (MacroInfo macro in macros.Values)
			{
				SourceRange macroNameRange = macro.MacroNameRange;
				if (macroNameRange.Contains(point))
					return macro;
			}
			return null;
		}
		/// <summary>
		/// GetNameRange uses this to drop ranges that fall on macro names; a null range gives
		/// false.
		/// </summary>
		public static bool IsRangeInMacro(FileSourceRange range)
		{
			if (range == null)
				return false;
			MacroInfo macroInfo = GetMacroInfo(range.File, range.Range);
			return (macroInfo != null);
		}
		/// <summary>
		/// For method calls the result is the name range of the call's Source expression rather
		/// than of the call itself, and a call with no Source gives null; any range on a macro name
		/// is discarded.
		/// </summary>
		public static FileSourceRange GetNameRange(IElement element)
		{
			FileSourceRange range = null;
			if (element is IMethodCallExpression)
			{
				IMethodCallExpression call = (IMethodCallExpression)element;
				if (call.Source != null)
					range = GetFileSourceRange(call.Source);
			}
			else if (element is IMethodCallStatement)
			{
				IMethodCallStatement call = (IMethodCallStatement)element;
				if (call.Source != null)
					range = GetFileSourceRange(call.Source);
			}
			else if (IsDestructor(element))
			{
				FileSourceRange dtorRange = GetFileSourceRange(element);
				if (dtorRange != null)
					range = CorrectDestructorRange(dtorRange);
			}
			else
				range = GetFileSourceRange(element);

			// IsRangeInMacro is false for null, so a null range passes through and is returned as
			// null.
			if (IsRangeInMacro(range))
				return null;
			return range;
		}
		/// <summary>
		/// Uses only the first file and the first name range, so an element spread over several
		/// files yields only its first part; a missing range or a file that is not a SourceFile
		/// gives null.
		/// </summary>
		public static FileSourceRange GetFileSourceRange(IElement element)
		{
			if (element == null)
				return null;
			SourceFile file = element.FirstFile as SourceFile;
			SourceRange range = element.FirstNameRange;
			if (file == null || range.IsEmpty)
				return null;
			return new FileSourceRange(file, range);
		}
		/// <summary>
		/// HTML attributes prefer the first linked identifier over their value, else the value
		/// range; typed object creations select the type name; everything else uses the selection
		/// name range.
		/// </summary>
		public static SourceRange GetRangeToSelectForActiveNode(LanguageElement active)
		{
			if (active == null)
				return SourceRange.Empty;

			if (active is HtmlAttribute)
			{
				HtmlAttribute htmlAttribute = (HtmlAttribute)active;
				ILinkedIdentifier[] links = SolriNex.LinkedIdentifiers.Find(SolriNex.Documents.ActiveTextDocument, htmlAttribute.ValueRange);
				if (links == null || links.Length == 0)
					return htmlAttribute.ValueRange;
				return links[0].Range;
			}

			if (active is ObjectCreationExpression)
			{
				ObjectCreationExpression objectCreationExpression = active as ObjectCreationExpression;
				if (objectCreationExpression.ObjectType != null)
					return objectCreationExpression.ObjectType.NameRange;
			}

			return GetSelectionNameRange(active);
		}
		/// <summary>
		/// Either range being empty gives false, so an empty selection never widens to the
		/// enclosing method.
		/// </summary>
		public static bool ActiveNodeContainsRange(LanguageElement active, SourceRange range)
		{
			if (active == null || range.IsEmpty)
				return false;
			SourceRange activeRange = GetRangeToSelectForActiveNode(active);
			if (activeRange.IsEmpty)
				return false;
			return activeRange.Contains(range);
		}
		/// <summary>
		/// A generic modifier is swapped for its parent so that the owner of the type parameters is
		/// the active element.
		/// </summary>
		public static LanguageElement GetGenericParentIfNeeded(LanguageElement element)
		{
			if (element == null)
				return null;
			if (element is GenericModifier)
				return element.Parent;
			return element;
		}
		/// <summary>
		/// Order matters: type references first check the parent's name and, for function pointer
		/// types, each parameter name; then the deepest leaf under the caret is found, generic
		/// modifiers are lifted, and non-method elements may widen to their method.
		/// </summary>
		public static LanguageElement GetActiveElement(LanguageElement element, SourcePoint caret, SourceRange selectionRange)
		{
			if (element == null)
				return null;

			if (element is TypeReferenceExpression)
			{
				LanguageElement parent = element.Parent;
				if (NameRangeContainsCaretPosition(caret, parent))
					return parent;

				if (element is FunctionPointerTypeReference && parent is IHasParameters)
				{
					IHasParameters parentWithParams = parent as IHasParameters;
					for (int i = 0; i < parentWithParams.ParameterCount; i++)
					{
						LanguageElement currentParam = parentWithParams.Parameters[i];
						if (NameRangeContainsCaretPosition(caret, currentParam))
							return currentParam;
					}
				}
			}

			element = GetActiveChildNode(element, caret);
			element = GetGenericParentIfNeeded(element);
			if (!(element is Method))
				element = GetParentMethodIfNeeded(element, selectionRange);

			return element;
		}

		/// <summary>
		/// The tagNames entries must be lowercase, because element names are lowercased before the
		/// lookup; only the first detail node is read as the attribute, and its value must equal
		/// name exactly. A null comment yields an empty collection.
		/// </summary>
		public static SourceRangeCollection GetXmlParamSourceRanges(XmlDocComment xmlNode, string[] tagNames, string name)
		{
			SourceRangeCollection ranges = new SourceRangeCollection();
			if (xmlNode == null)
				return ranges;
			SourceTreeEnumerator enumerator = new SourceTreeEnumerator(xmlNode);
			while (enumerator.MoveNext())
			{
				XmlElement xmlElement = enumerator.Current as XmlElement;
				if (xmlElement == null)
					continue;

				// See if the tagNames array contains this node's name:
				if (Array.IndexOf(tagNames, xmlElement.Name.ToLower()) < 0)
					continue;

				XmlAttribute attribute = xmlElement.DetailNodes[0] as XmlAttribute;
				if (attribute == null)
					continue;
				if (attribute.Value != name)
					continue;
				ranges.Add(attribute.ValueRange);
			}

			return ranges;
		}

		/// <summary>
		/// Adds every prototype name and returns the first prototype, or null when there are none,
		/// which tells AddDeclarationNameRange whether to add the method itself.
		/// </summary>
		public static IMethodPrototypeElement AddPrototypeNameRange(FileSourceRangeCollection coll, IMethodElement declaration)
		{
			if (coll == null)
				return null;
			IMethodPrototypeElement[] protos = GetPrototypes(declaration);
			if (protos == null || protos.Length == 0)
				return null;
			foreach (IMethodPrototypeElement proto in protos)
			{
				AddRange(coll, proto);
			}
			return protos[0];
		}
		public static void AddImplementationNameRange(FileSourceRangeCollection coll, IMethodPrototypeElement declaration, IElement scope)
		{
			IElementCollection impls = GetImplementations(scope, declaration);
			AddRanges(coll, impls);
		}
		/// <summary>
		/// Where prototypes and implementations are separate, a prototype adds the resolver's
		/// prototypes plus implementations, a method adds its prototypes (or itself when it has
		/// none) plus implementations, and other declarations add nothing; elsewhere the
		/// declaration's own range is added.
		/// </summary>
		public static void AddDeclarationNameRange(FileSourceRangeCollection coll, IElement declaration, IElement scope)
		{
			if (coll == null || declaration == null)
				return;

			if (SolriNex.Language.SupportsPrototypesAndImplementations())
			{
				if (declaration is IMethodPrototypeElement)
				{
					AddPrototypeNameRange(coll, (IMethodElement)declaration);
					AddImplementationNameRange(coll, (IMethodPrototypeElement)declaration, scope);
					return;
				}
				if (declaration is IMethodElement)
				{
					IMethodPrototypeElement proto = AddPrototypeNameRange(coll, (IMethodElement)declaration);
					if (proto == null)
						AddRange(coll, declaration);
					AddImplementationNameRange(coll, proto, scope);
					return;
				}
			}
			else
				AddRange(coll, declaration);
		}

		/// <summary>
		/// Anything that is not a member element gives false.
		/// </summary>
		public static bool IsExplicitInterfaceMember(IElement declaration)
		{
			IMemberElement member = declaration as IMemberElement;
			if (member == null)
				return false;
			return member.IsExplicitInterfaceMember;
		}
		public static IElement GetDeclarationForActiveNode(LanguageElement active)
		{
			return GetDeclarationForActiveNode(active, false);
		}
		/// <summary>
		/// Tries the server-control id lookup first, then the XAML x:Name lookup; other attributes
		/// give null.
		/// </summary>
		private static IElement GetMarkupAttributeDeclaration(LanguageElement active)
		{
			if (active == null)
				return null;
			IElement element;
			element = GetAspxServerControlDeclaration(active);
			if (element != null)
				return element;
			element = GetXamlAttributeDeclaration(active);
			return element;
		}
		/// <summary>
		/// Scans every HTML attribute in the file for the Class attribute qualified with the file's
		/// XAML prefix and returns the first value, or empty when none is found.
		/// </summary>
		private static string GetXamlBaseClassFullName(SourceFile file)
		{
			if (file == null)
				return string.Empty;

			string qualifier = SourceModelUtils.GetXamlNamesQualifier(file);

			ElementEnumerable attributes = new ElementEnumerable(file, LanguageElementType.HtmlAttribute, true);

			string qualifiedAttributeName = SourceModelUtils.GetXamlQualifiedName("Class", qualifier);

			foreach (HtmlAttribute attribute in attributes)
			{
				if (attribute.Name == qualifiedAttributeName)
					return attribute.Value;
			}
			return string.Empty;
		}
		/// <summary>
		/// Resolves only an attribute named x:name in any letter case with a non-empty value, e.g.
		/// x:Name="okButton" maps to the field okButton in the class named by the file's Class
		/// attribute.
		/// </summary>
		private static IElement GetXamlAttributeDeclaration(LanguageElement active)
		{
			HtmlAttribute attribute = active as HtmlAttribute;
			if (attribute == null || attribute.FileNode == null || attribute.Project == null)
				return null;

			string name = attribute.Name;
			if (string.IsNullOrEmpty(name))
				return null;
			string value = attribute.Value;
			if (string.IsNullOrEmpty(value))
				return null;

			name = name.ToLower();
			if (name != "x:name")
				return null;

			string baseClass = GetXamlBaseClassFullName(attribute.FileNode);
			if (string.IsNullOrEmpty(baseClass))
				return null;

			ITypeElement type = attribute.Project.FindElementByFullName(baseClass) as ITypeElement;
			return FindFieldElementInType(type, value);
		}
		/// <summary>
		/// Same scheme for an id attribute, looking the field up in the page class named by the
		/// file.
		/// </summary>
		private static IElement GetAspxServerControlDeclaration(LanguageElement active)
		{
			HtmlAttribute attribute = active as HtmlAttribute;
			if (attribute == null || attribute.FileNode == null || attribute.Project == null)
				return null;

			string name = attribute.Name;
			if (string.IsNullOrEmpty(name))
				return null;

			string value = attribute.Value;
			if (string.IsNullOrEmpty(value))
				return null;

			name = name.ToLower();
			if (name != "id")
				return null;

			string pageClassName = SourceModelUtils.GetAspxPageClassName(attribute.FileNode);
			if (string.IsNullOrEmpty(pageClassName))
				return null;

			ITypeElement type = attribute.Project.FindElementByFullName(pageClassName) as ITypeElement;
			return FindFieldElementInType(type, value);
		}

		/// <summary>
		/// Searches only direct children, compares names case-sensitively, and returns the first
		/// matching field.
		/// </summary>
		private static IElement FindFieldElementInType(ITypeElement type, string name)
		{
			if (type == null || type.Children == null)
				return null;
			for (int i = 0, iLen = type.Children.Count; i < iLen; i++)
			{
				IFieldElement field = type.Children[i] as IFieldElement;
				if (field != null && field.Name == name)
					return field;
			}
			return null;
		}
		/// <summary>
		/// Attributes try markup lookup and then resolve their value as a name; HTML elements try a
		/// type or namespace lookup; everything else goes through the general declaration lookup.
		/// </summary>
		public static IElement GetDeclarationForActiveNode(LanguageElement active, bool resolveAliases)
		{
			if (active == null)
				return null;

			if (active is HtmlAttribute)
			{
				IElement markupElement = GetMarkupAttributeDeclaration(active);
				if (markupElement != null)
					return markupElement;
				return SolriNex.Source.GetDeclaration(active, ((HtmlAttribute)active).Value);
			}

			IElement element = null;
			if (active is HtmlElement)
				element = ParserServices.SourceTreeResolver.FindTypeOrNamespace(active);

			if(element != null)
  				return element;

			if (active == null)
				return null;

			ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;

			// The resolver options are shared, so the alias setting is changed only for this
			// lookup and restored in finally even when the lookup throws.
			bool resolveAliasValue = resolver.Options.ResolveAliases;
			resolver.Options.ResolveAliases = resolveAliases;
			try
			{
				return SolriNex.Source.GetDeclaration(active);
			}
			finally
			{
				resolver.Options.ResolveAliases = resolveAliasValue;
			}
		}
		/// <summary>
		/// A declaration that is a LanguageElement with a project is replaced by the project's
		/// element of the same full name; the element argument only serves as a null guard.
		/// </summary>
		public static IElement GetDeclarationFromProjectCache(LanguageElement element, IElement declaration)
		{
			if (element == null)
				return null;

			if (declaration is LanguageElement)
			{
				ProjectElement project = declaration.Project as ProjectElement;
				if (project == null)
					return declaration;
				return project.FindElementByFullName(declaration.FullName);
			}

			return declaration;
		}
		/// <summary>
		/// A null or empty path gives null, as does a document that is not a TextDocument.
		/// </summary>
		public static TextDocument GetTextDocument(string path)
		{
			if (path == null || path.Length == 0)
				return null;
			TextDocument document = SolriNex.Documents.Get(path) as TextDocument;
			if (document != null)
				return document;
			return null;
		}
		/// <summary>
		/// Prefers the document attached to the file node and falls back to looking it up by file
		/// name.
		/// </summary>
		public static TextDocument GetTextDocument(SourceFile fileNode)
		{
			if (fileNode == null)
				return null;
			IDocument document = fileNode.Document;
			if (document == null)
				return GetTextDocument(fileNode.Name);
			return document as TextDocument;
		}
		/// <summary>
		/// The range must not be null, because its File is read directly.
		/// </summary>
		public static TextDocument GetTextDocument(FileSourceRange range)
		{
			return GetTextDocument(range.File);
		}

		public static SourceRangeCollection GetDocumentRanges(TextDocument document, FileSourceRangeCollection ranges)
		{
			FileSourceRangeCollection nonDocumentRanges;
			return GetDocumentRanges(document, ranges, out nonDocumentRanges);
		}
		/// <summary>
		/// Ranges whose file opens to the given document go into the result as plain ranges; all
		/// others, including those with no document found, go into nonDocumentRanges. A null
		/// document or null ranges give two empty collections.
		/// </summary>
		public static SourceRangeCollection GetDocumentRanges(TextDocument document, FileSourceRangeCollection ranges, out FileSourceRangeCollection nonDocumentRanges)
		{
			nonDocumentRanges = new FileSourceRangeCollection();
			SourceRangeCollection documentRanges = new SourceRangeCollection(document);
			if (document == null || ranges == null)
				return documentRanges;
			foreach (FileSourceRange range in ranges)
			{
				TextDocument currentDocument = GetTextDocument(range);
				if (currentDocument == null || currentDocument != document)
					nonDocumentRanges.Add(range);
				else
					documentRanges.Add(range.Range);
			}
			return documentRanges;
		}

		public static SourceRange GetRangeToSelect(LanguageElement element)
		{
			return GetRangeToSelect(element, false);
		}

		/// <summary>
		/// With checkXmlAttribute set, XML attributes select their value range instead of their
		/// name range.
		/// </summary>
		public static SourceRange GetRangeToSelect(LanguageElement element, bool checkXmlAttribute)
		{
			if (element == null)
				return SourceRange.Empty;

			SourceRange range = GetSelectionNameRange(element);
			if (!checkXmlAttribute)
				return range;

			// For all references to an attribute - select the value
			// to preserve the original quote marks
			if (element is XmlAttribute)
			{
				XmlAttribute xmlAttr = (XmlAttribute)element;
				range = xmlAttr.ValueRange;
			}

			return range;
		}
		#endregion
	}
}
