/*
 * Static helpers that query and rewrite code element trees during duplication normalization.
 * Parameters and locals are gathered by handing private IElementFilter classes to
 * ElementCollector, which descends through every child because each filter's SkipChildren returns
 * false. Expressions are inverted or simplified on a cloned language-level Expression, then turned
 * back into the input's representation by ReduceToCommonType. Tree edits (remove, replace, move,
 * swap children) all go through the parent's or element's IElementModifier, so an element without
 * one is left unchanged.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization{
    public static class NormalizationUtils{
        /// <summary>
        /// Both child lists are copied before anything is removed, because removal changes
        /// CodeChildren while it would otherwise still be read; after removal each node gets the
        /// other's former children.
        /// </summary>
        private static void SwapElementNodes(IElement first, IElement second){
            IElementCollection firstChildren = new IElementCollection();
            firstChildren.AddRange(first.CodeChildren);
		    IElementCollection secondChildren = new IElementCollection();
            secondChildren.AddRange(second.CodeChildren);
		
            RemoveChildElements(firstChildren);
            RemoveChildElements(secondChildren);
		
            IElementModifier firstModifier = first as IElementModifier;
            if (firstModifier != null) {
                foreach (IElement element in secondChildren) {
                    // Inserting at the current Count appends, so the moved children keep their
                    // original order.
                    firstModifier.InsertChild(first.CodeChildren.Count, element);
                }
            }
		
            IElementModifier secondModifier = second as IElementModifier;
            if (secondModifier != null) {
                foreach (IElement element in firstChildren) {
                    secondModifier.InsertChild(second.CodeChildren.Count, element);
                }
            }
        }
	
	    /// <summary>
	    /// True only when the variable's direct parent is a catch clause whose ExceptionVariable is
	    /// this same variable.
	    /// </summary>
	    private static bool IsCatchExceptionVariable(IBaseVariable variable) {
            if (variable == null)
                return false;
            ICatchStatement catchStmt = ((IElement)variable).Parent as ICatchStatement;
            if (catchStmt == null) return false;
            return catchStmt.ExceptionVariable == variable;
	    }
        /// <summary>
        /// Lazy: a null input yields an empty sequence, and because the filter passes only
        /// IParameterElement instances, the cast never yields null.
        /// </summary>
        public static IEnumerable<IParameterElement> GetParameters(IEnumerable<IBaseVariable> variables){
		    if (variables == null)
			    yield break;
            ParametersFilter filter = new ParametersFilter();
		    foreach (var variable in variables) {
			    if (!filter.Apply(variable))
				    continue;
			    yield return variable as IParameterElement;
		    }
	    }
	    /// <summary>
	    /// Forces the lazy sequence so the caller gets a list it can index and enumerate
	    /// repeatedly.
	    /// </summary>
	    public static List<IParameterElement> GetParametersList(IEnumerable<IBaseVariable> variables){
		    return new List<IParameterElement>(GetParameters(variables));
	    }
        /// <summary>
        /// Collects every local declaration under the element except parameters and copies the
        /// result into a new list.
        /// </summary>
        public static IEnumerable<IElement> GetLocals(IElement element){
            IElementFilter localsFilter = new LocalsFilter();
            IElementCollection result = ElementCollector.Collect(element, localsFilter);
            return new List<IElement>(result);
	    }
        public static IEnumerable<IElement> GetParameters(IElement element) {
            IElementFilter paramsFilter = new ParametersFilter();
            IElementCollection result = ElementCollector.Collect(element, paramsFilter);
            return new List<IElement>(result);
	    }
        /// <summary>
        /// Parameters come first, then locals; LocalsFilter rejects parameters, so no element is
        /// returned twice. Nothing is collected until enumeration starts.
        /// </summary>
        public static IEnumerable<IElement> GetParamsAndLocals(IElement element) {
            IEnumerable<IElement> params1 = GetParameters(element);
            foreach (IElement p in params1) { yield return p; }
            IEnumerable<IElement> locals = GetLocals(element);
		    foreach (IElement p in locals) { yield return p; }
	    }
	    /// <summary>
	    /// Accepts whatever ElementFilters.IsLocal accepts, with no parameter exclusion, and never
	    /// skips a subtree.
	    /// </summary>
	    private class ParamsAndLocalsFilter : IElementFilter{
		    public bool Apply(IElement element) {
			    return ElementFilters.IsLocal(element);
		    }
	        public bool SkipChildren(IElement element) {
		        return false;
	        }
	    }
	    private class ParametersFilter : IElementFilter{
		    public bool Apply(IElement element) {
			    if (element is IParameterElement) return true;
			    return false;
		    }
	        public bool SkipChildren(IElement element) {
		        return false;
	        }
	    }
	    /// <summary>
	    /// Parameters are rejected first so that IsLocal results never overlap with what
	    /// ParametersFilter returns.
	    /// </summary>
	    private class LocalsFilter : IElementFilter{
		    public bool Apply(IElement element) {
			    if (element is IParameterElement) return false;
			    return ElementFilters.IsLocal(element);
		    }
	        public bool SkipChildren(IElement element) {
		        return false;
	        }
	    }
	    /// <summary>
	    /// Returns an empty list rather than null for null input.
	    /// </summary>
	    public static List<T> ConvertToList<T>(IEnumerable items){
		    List<T> results = new List<T>();
		    IEnumerable<T> res = ConvertTo<T>(items);
            if (res != null)
            {
			    results.AddRange(res);
		    }
		    return results;
	    }
	    /// <summary>
	    /// Items that are not T, including null items, are skipped; for example [expr, "x", null]
	    /// with T = IExpression yields only expr.
	    /// </summary>
	    public static IEnumerable<T> ConvertTo<T>(IEnumerable items){
		    if (items == null)
			    yield break;
		    foreach (object element in items){
			    if (!(element is T))
				    continue;
                T result = (T)element;
                yield return result;
		    }
	    }
        /// <summary>
        /// Looks through any number of parenthesis layers: ((!a)) gives true, (a) gives false.
        /// </summary>
        public static bool IsLogicalInversion(IExpression expression) {
            if (expression == null)
                return false;
            ILogicalInversionExpression inversionExpr = expression as ILogicalInversionExpression;
            if (inversionExpr != null)
                return true;
            IParenthesizedExpression parenExpr = expression as IParenthesizedExpression;
            if (parenExpr != null)
                return IsLogicalInversion(parenExpr.Expression);
            return false;
	    }
        public static void SetName(IElement element, string newName) {
            if (element == null)
                return;
            IElementModifier modifier = element as IElementModifier;
            if (modifier == null)
                return;
		
            modifier.SetName(newName);
	    }
        public static void RemoveChildElements(IEnumerable<IElement> elements) {
            if (elements == null)
                return;
            foreach (IElement element in elements) {
                RemoveChildElement(element);
            }
	    }
        /// <summary>
        /// Removal is a replacement with null through the parent's modifier.
        /// </summary>
        public static void RemoveChildElement(IElement element) {
            ReplaceChildElement(element, null);
        }
        /// <summary>
        /// Does nothing when child is null or its parent does not implement IElementModifier.
        /// </summary>
        public static void ReplaceChildElement(IElement child, IElement element) {
            if (child == null)
                return;

            IElementModifier parent = child.Parent as IElementModifier;
            if (parent != null)
                parent.ReplaceChild(child, element);
        }
        /// <summary>
        /// Strips nested parentheses: ((a)) returns a after two iterations. More than 10000 layers
        /// returns null instead of an expression.
        /// </summary>
        public static IExpression GetExpressionInParens(IExpression expr) {
            if (expr == null)
                return null;
		
            int count = 0;
            IExpression result = expr;
            IParenthesizedExpression paren = result as IParenthesizedExpression;
            while (paren != null){
                result = paren.Expression;
                paren = result as IParenthesizedExpression;

                ++count;
                if (count > 10000) {
                    return null;
                }
            }
            return result;
	    }
        /// <summary>
        /// The expression is cloned so the input tree is not altered, and the clone is attached to
        /// the original's parent before Invert runs. The result is converted back to the input's
        /// representation, and the method returns null when no language Expression can be obtained.
        /// </summary>
        public static IExpression InvertExpression(IExpression expr) {
            if (expr == null)
                return null;
		
            Expression lang = expr as Expression;
            if (lang == null)
                lang = ConvertToLanguageElement(expr) as Expression;
            if (lang == null)
                return null;
            Expression cloned = lang.Clone() as Expression;
            cloned.SetParent(lang.Parent);

            Expression result = cloned.Invert();
            return ReduceToCommonType(expr, result) as IExpression;
        }
	    public static IExpression SimplifyExpression(IExpression expr) {
		    if (expr == null)
			    return null;
		
		    Expression lang = expr as Expression;
		    if (lang == null)
			    lang = ConvertToLanguageElement(expr) as Expression;
		    if (lang == null)
			    return null;
		    Expression cloned = lang.Clone() as Expression;
		    cloned.SetParent(lang.Parent);

            Expression result = cloned.Simplify();
		    return ReduceToCommonType(expr, result) as IExpression;
	    }
	    /// <summary>
	    /// Simplifies before inverting; a null from simplification passes straight through, because
	    /// InvertExpression returns null for null.
	    /// </summary>
	    public static IExpression SimplifyAndInvertExpression(IExpression expr) {
		    return InvertExpression(SimplifyExpression(expr));
	    }
	    /// <summary>
	    /// Requires an else branch. The condition is replaced by its simplified inversion and then
	    /// the if and else children are swapped. If there is no else or inversion fails, null is
	    /// returned and nothing is changed.
	    /// </summary>
	    public static IElement ReverseIfElse(IIfStatement ifStmt) {
		    if (ifStmt == null)
			    return null;
		    IElseStatement elseStmt = ifStmt.ElseStatement as IElseStatement;
		    if (elseStmt == null)
			    return null;
		    IExpression exprReversed = SimplifyAndInvertExpression(ifStmt.Condition);
		    if (exprReversed == null)
			    return null;
		    ReplaceChildElement(ifStmt.Condition, exprReversed);
        	
		    SwapElementNodes(ifStmt, elseStmt);
		    return ifStmt;
	    }
        /// <summary>
        /// Walks up from first until one element contains the other. For siblings a and b under p,
        /// the call recurses with p, and b.IsParentedBy(p) returns p. Null when no shared ancestor
        /// is found before the parent chain ends.
        /// </summary>
        public static IElement GetCommonParent(IElement first, IElement second) {
            if (first == null || second == null)
                return null;
            if (second.IsParentedBy(first))
                return first;
            if (first.IsParentedBy(second))
                return second;

            return GetCommonParent(first.Parent, second);
	    }
        /// <summary>
        /// Folds the pairwise overload across the sequence: an empty sequence gives null and a
        /// single element gives itself.
        /// </summary>
        public static IElement GetCommonParent(IEnumerable<IElement> elements) {
		    IElement potential = null;
		    bool started = false;
            foreach (IElement element in elements) {
			    if (!started) {
				    started = true;
				    potential = element;
				    continue;
                }
                potential = GetCommonParent(potential, element);
		    }
		    return potential;
	    }
        /// <summary>
        /// Returns the first element, or default(T) for a null or empty sequence.
        /// </summary>
        public static T FirstOrDefault<T>(IEnumerable<T> elements) {
            if (elements != null) {
                foreach (T element in elements) {
                    return element;
                }
            }
            return default(T);
        }
        /// <summary>
        /// Only the first occurrence is replaced. A null newElement turns this into removal, and a
        /// missing oldElement leaves the list unchanged.
        /// </summary>
        public static void Replace<T>(List<T> elements, T oldElement, T newElement) {
            int index = elements.IndexOf(oldElement);
            if (index < 0)
                return;
            elements.RemoveAt(index);
            if (newElement != null)
                elements.Insert(index, newElement);
	    }
	    /// <summary>
	    /// Children is used instead of CodeChildren when the parent is a LiteFakeStatement. Returns
	    /// -1 with a null collection when there is no parent or the collection is null or empty.
	    /// </summary>
	    private static int GetIndexAndCollection(IElement targetStmt, out IElementCollection collection) {
		    collection = null;
            if (targetStmt == null)
                return -1;
		    IElement parent = targetStmt.Parent;
            if (parent == null)
			    return -1;
		
            IElementCollection children = parent.CodeChildren;
            if (parent is LiteFakeStatement)
                children = parent.Children;
            if (children == null || children == IElementCollection.Empty)
			    return -1;
		    collection = children;
            return children.IndexOf(targetStmt);
	    }
        public static void MoveStatementBefore(IElement stmt, IElement targetStmt) {
            if (stmt == null || targetStmt == null)
                return;
            if (stmt == targetStmt)
                return;
		    IElement parent = targetStmt.Parent;
		    if (parent == null)
                return;
            IElementCollection children;
		    int index = GetIndexAndCollection(targetStmt, out children);
		    if (index < 0)
			    return;
            // Remove stmt first because the change of the position slightly changes the indexes.
		    RemoveChildElement(stmt);
		    // Recalculate the index finding the position relatively to targetStmt
		    index = GetIndexAndCollection(targetStmt, out children);
            // Example: with children [a, s, b, t], t starts at 3; after s is removed t is at 2,
            // and inserting at 2 gives [a, b, s, t].
            IElementModifier targetParentModifier = parent as IElementModifier;
            if (targetParentModifier != null)
                targetParentModifier.InsertChild(index, stmt);
	    }
        /// <summary>
        /// Returns element in the same representation as tree. For a LanguageElement tree, a
        /// non-language element is converted. For a LiteElement tree, a LanguageElement is
        /// converted to statement form when tree is a statement. Any other combination gives null.
        /// </summary>
        public static IElement ReduceToCommonType(this IElement tree, IElement element) {
            if (tree is LanguageElement) {
                if (element is LanguageElement)
                    return element;
                return LanguageElementConverter.ConvertElement(element);
            }
            if (tree is LiteElement) {
                if (element is LiteElement)
                    return element;
                if (element is LanguageElement) {
                    LiteConverter converter = new LiteConverter();
                    if (tree is IStatement)
                        return converter.ConvertElementToStatement((LanguageElement)element);
                    return converter.ConvertElement((LanguageElement)element);
                }
            }
            return null;
        }
	    /// <summary>
	    /// True for parameters, query identifiers, for-initializer and using-initializer
	    /// declarations, foreach loop variables and catch exception variables; an ordinary local
	    /// declaration gives false.
	    /// </summary>
	    public static bool IsDetailDeclaration(IBaseVariable variable) {
            if (variable == null)
                return false;
		    if (variable is IParameterElement)
			    return true;
		    if (variable is IQueryIdent)
			    return true;
            IVariableDeclarationStatement varDecl = variable as IVariableDeclarationStatement;
            if (varDecl == null) 
                return false;
            // A declaration with no initializer can still be a catch or foreach variable. Any other
            // uninitialized declaration is not one of these.
            if (varDecl.Expression == null && !(((IElement)variable).Parent is IForEachStatement))
                return IsCatchExceptionVariable(variable);
            // Past this point the declaration either has an initializer or sits directly in a
            // foreach.
            IElement parent = ((IElement)variable).Parent;
            IForStatement forStmt = parent as IForStatement;
            if (forStmt != null)
                return forStmt.Initializers != null && forStmt.Initializers.Contains((IElement)variable);
            IForEachStatement forEachStmt = parent as IForEachStatement;
            if (forEachStmt != null)
                return forEachStmt.LoopVariable == variable;
            IUsingStatement usingStmt = parent as IUsingStatement;
            if (usingStmt != null)
                return usingStmt.Initializers != null && usingStmt.Initializers.Contains((IElement)variable);
            if (IsCatchExceptionVariable(variable))
                return true;
		    return false;
	    }
        /// <summary>
        /// Always returns a new element: a clone for language elements, a converted copy for
        /// anything else.
        /// </summary>
        public static LanguageElement ConvertToLanguageElement(IElement element) {
		    if (element == null)
			    return null;

            LanguageElement lang = element as LanguageElement;
            if (lang != null)
                return lang.Clone() as LanguageElement;

            return LanguageElementConverter.ConvertElement(element);
        }

	    /// <summary>
	    /// Orders elements by the start of their logical range, with null before non-null; equal
	    /// starts compare as 0.
	    /// </summary>
	    private class ElementRange {
		    public static readonly Comparison<IElement> Comparison = delegate(IElement first, IElement second) {
			    if (first == null && second == null) 
				    return 0;
			    if (first == null)
				    return -1;
			    if (second == null)
				    return 1;
			    SourceRange rangeOne = GetLogicalRange(first);
			    SourceRange rangeTwo = GetLogicalRange(second);
			    if (rangeOne.Start > rangeTwo.Start)
				    return 1;
			    if (rangeOne.Start == rangeTwo.Start)
				    return 0;
			    return -1;
		    };
	    }
	    /// <summary>
	    /// The first range is used, falling back to the name range when it is empty; a null element
	    /// gives SourceRange.Empty.
	    /// </summary>
	    public static SourceRange GetLogicalRange(this IElement element) {
		    if (element == null) 
			    return SourceRange.Empty;
		    TextRange range = element.FirstRange;
            if (range.IsEmpty)
                range = element.FirstNameRange;
		    SourceRange sourceRange = range;
		    return sourceRange.LogicalRange;
	    }

        /// <summary>
        /// Copies location information from element onto the newly built language element through
        /// the converter.
        /// </summary>
        public static void SetRanges(LanguageElement newLanguageElement, IElement element) {
            LanguageElementConverter.ConvertLocation(newLanguageElement, element);
        }
    }
}
