/*
 * Computes where one variable is declared, used, modified and assigned relative to a selected
 * source range: before it, inside it or after it. Calculate is the only way to build an instance.
 * It first fills the names, declaration position and assignment-analysis flags, then calls
 * SetUseOptions, which walks the variable's references and sets the used and modified flags. That
 * order matters, because each modified flag also turns true when the matching assignment flag is
 * set. The result is a snapshot: changing IsValueType afterwards recomputes nothing.
 */
using System.Collections;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
namespace DevExpress.SolriNex.StructuralParser {
    #region VariableUsageInfo
    public class VariableUsageInfo {
        #region Declare Fields
        string _Name,
               _FullTypeName,
               _TypeName;
        BaseVariable _Variable;
        SourceRange _Range;
        IElement _ResolvedType;

        /// <summary>
        /// All start false, and a flag is only ever switched on. When local or selection is null,
        /// Calculate returns an instance with every flag false and every name null.
        /// </summary>
        bool _IsInitialized,
             _IsDeclaredBeforeRange,
             _IsDeclaredInsideRange,
             _IsDeclaredAfterRange,
             _IsUsedBeforeRange,
             _IsUsedInsideRange,
             _IsUsedAfterRange,
             _IsModifiedBeforeRange,
             _IsModifiedInsideRange,
             _IsModifiedAfterRange,
             _FirstReferenceInsideIsReassignment,
             _FirstReferenceAfterIsReassignment,
             _FirstReferenceBeforeIsReassignment,
             _HasAssignmentBefore,
             _HasAssignmentInside,
             _HasAssignmentAfter,
             _IsRangeEnclosedInLoop,
             _HasReturnFlowBreaks,
             _IsValueType;
        #endregion

        #region Static methods
        /// <summary>
        /// A Param reports its ParamType. Any other non-null variable is cast to Member, so it must
        /// be one or an InvalidCastException follows. A null variable gives an empty string.
        /// </summary>
        private static string GetTypeName(BaseVariable local) {
            if (local == null)
                return string.Empty;
            if (local is Param)
                return ((Param)local).ParamType;
            return ((Member)local).MemberType;
        }
        /// <summary>
        /// Runs the selection's assignment analysis and accepts three outcomes: the first use is an
        /// assignment, it is assigned before being referenced, or it is only assigned.
        /// ReferencedBeforeAssigned and every other result give false.
        /// </summary>
        private static bool IsFirstAssignmentInside(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            AssignmentAnalysisResult analysisResult =  selection.AnalyseAssignments(local, false, resolver);
            switch (analysisResult) {
                case AssignmentAnalysisResult.FirstUseIsAssignment:
                case AssignmentAnalysisResult.AssignedBeforeReferenced:
                case AssignmentAnalysisResult.AssignedOnly:
                    return true;
                default:
                    return false;
            }
        }
        /// <summary>
        /// Applies the same check to the code after the selection; a null SelectionAfter makes the
        /// inner call return false.
        /// </summary>
        private static bool IsFirstAssignmentAfter(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            return IsFirstAssignmentInside(local, selection.SelectionAfter, resolver);
        }
        private static bool IsFirstAssignmentBefore(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            return IsFirstAssignmentInside(local, selection.SelectionBefore, resolver);
        }
        /// <summary>
        /// Broader than IsFirstAssignmentInside: ReferencedBeforeAssigned also counts, so any
        /// assignment in the selection gives true even after earlier reads.
        /// </summary>
        private static bool HasAssignmentInside(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            AssignmentAnalysisResult analysisResult =  selection.AnalyseAssignments(local, false, resolver);
            switch (analysisResult) {
                case AssignmentAnalysisResult.FirstUseIsAssignment:
                case AssignmentAnalysisResult.AssignedBeforeReferenced:
                case AssignmentAnalysisResult.AssignedOnly:
                case AssignmentAnalysisResult.ReferencedBeforeAssigned:
                    return true;
                default:
                    return false;
            }
        }
        private static bool HasAssignmentAfter(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            return HasAssignmentInside(local, selection.SelectionAfter, resolver);
        }
        private static bool HasAssignmentBefore(BaseVariable local, NodesSelection selection, ISourceTreeResolver resolver) {
            if (local == null || selection == null)
                return false;
            return HasAssignmentInside(local, selection.SelectionBefore, resolver);
        }
        #endregion
        #region Utility methods
        /// <summary>
        /// True only for a reference that meets four conditions. It is the right operand of a
        /// binary expression, that expression's parent is a statement, and its left operand is a
        /// reference named exactly cin. The operator itself isn't checked. Example: x in the
        /// statement cin &gt;&gt; x qualifies, but x in cout &lt;&lt; x does not, because the left
        /// name differs.
        /// </summary>
        private bool IsCinInput(ElementReferenceExpression expression) {
            if (expression == null)
                return false;
            LanguageElement parent = expression.Parent;
            if (parent == null)
                return false;
            BinaryOperatorExpression parentExpression = parent as BinaryOperatorExpression;
            if (parentExpression == null)
                return false;
            if (!(parentExpression.Parent is Statement))
                return false;
            ElementReferenceExpression leftSide = parentExpression.LeftSide as ElementReferenceExpression;
            if (leftSide == null)
                return false;
            if (parentExpression.RightSide != expression)
                return false;
            if (leftSide.Name != "cin")
                return false;
            return true;
        }
        /// <summary>
        /// Only the InOut and Out directions count. Any other direction, or a parent that isn't an
        /// argument direction, gives false.
        /// </summary>
        private bool IsInModifiedArgumentDirection(ElementReferenceExpression expression) {
            if (expression == null)
                return false;
            ArgumentDirectionExpression argumentDirection = expression.Parent as ArgumentDirectionExpression;
            if (argumentDirection == null)
                return false;
            return (argumentDirection.Direction == ArgumentDirection.InOut) || (argumentDirection.Direction == ArgumentDirection.Out);
        }
        /// <summary>
        /// Checks in order: direct modification, passing as InOut or Out, the cin case above, then
        /// indirect modification. Indirect modification counts only when isValueType is true. A
        /// null reference, such as a reference-list entry that isn't an ElementReferenceExpression,
        /// is never modified.
        /// </summary>
        private bool IsModified(ElementReferenceExpression expression, bool isValueType) {
            if (expression == null)
                return false;
            if (expression.IsModified)
                return true;
            if (IsInModifiedArgumentDirection(expression))
                return true;
            if (IsCinInput(expression))
                return true;
            return isValueType && expression.IsIndirectlyModified;
        }
        /// <summary>
        /// Sorts each reference into before, inside or after the range and sets the matching used
        /// flag. A zone's modified flag turns on when a reference there is modified or the matching
        /// HasAssignment flag is already true. The !flag guard keeps a later unmodified reference
        /// from turning it back off.
        /// </summary>
        void SetUseOptions(BaseVariable local, LanguageElementCollection references, SourceRange range, bool isValueType) {
            // A null variable or an empty range leaves every used and modified flag false.
            if ((local == null) || (range == SourceRange.Empty))
                return;
            // Without a caller-supplied list, the variable's own References are copied into a new
            // collection. If those are null too, nothing is counted.
            if (references == null) {
                ArrayList localReferences = local.References;
                if (localReferences != null) {
                    references = new LanguageElementCollection();
                    references.AddRange(localReferences);
                }
            }
            if (references != null) {
                for (int i = 0; i < references.Count; i++) {
                    // Entries that aren't Expressions are skipped.
                    Expression referenceExpression = references[i] as Expression;
                    if (referenceExpression != null) {
                        ElementReferenceExpression elementReference = referenceExpression as ElementReferenceExpression;
                        SourceRange elementRange = referenceExpression.Range;
                        bool isModified = IsModified(elementReference, isValueType);
                        // Containment is tested before the after test. A reference starting
                        // exactly at range.End counts as after only when the range doesn't contain
                        // it. A reference that straddles a range boundary fits none of the three
                        // branches and is ignored.
                        if (elementRange.EndsBefore(range)) {
                            _IsUsedBeforeRange = true;
                            if (!_IsModifiedBeforeRange)
                                _IsModifiedBeforeRange = isModified || _HasAssignmentBefore;
                        } else if (range.Contains(elementRange)) {
                            _IsUsedInsideRange = true;
                            if (!_IsModifiedInsideRange)
                                _IsModifiedInsideRange = isModified || _HasAssignmentInside;
                        } else if (elementRange.StartsAfter(range) || elementRange.Start == range.End) {
                            _IsUsedAfterRange = true;
                            if (!_IsModifiedAfterRange)
                                _IsModifiedAfterRange = isModified || _HasAssignmentAfter;
                        }
                    }
                }
            }
        }
        #endregion
        /// <summary>
        /// Passes null references, so SetUseOptions falls back to the variable's own References. No
        /// resolver is passed and isValueType defaults to false.
        /// </summary>
        public static VariableUsageInfo Calculate(BaseVariable local, NodesSelection selection) {
            return (VariableUsageInfo.Calculate(local, null, selection));
        }
        public static VariableUsageInfo Calculate(BaseVariable local, LanguageElementCollection references, NodesSelection selection) {
            return (VariableUsageInfo.Calculate(null, local, references, selection, false));
        }
        public static VariableUsageInfo Calculate(BaseVariable local, LanguageElementCollection references, NodesSelection selection, bool isValueType) {
            return (VariableUsageInfo.Calculate(null, local, references, selection, isValueType));
        }
        /// <summary>
        /// Returns an all-default instance when local or selection is null.
        /// </summary>
        public static VariableUsageInfo Calculate(ISourceTreeResolver resolver, BaseVariable local, LanguageElementCollection references, NodesSelection selection, bool isValueType) {
            VariableUsageInfo usageInfo = new VariableUsageInfo();
            if ((local == null) || (selection == null))
                return usageInfo;
            LanguageElement localParentElement = local.GetParentMethodOrPropertyAccessor();
            if (localParentElement == null)
                localParentElement = local.GetParentMethodOrEventAccessor();
            SourceRange range = selection.Range;
            usageInfo._Name = local.Name;
            usageInfo._TypeName = GetTypeName(local);
            usageInfo._FullTypeName = local.FullTypeName;
            usageInfo._Variable = local;
            usageInfo._Range = range;
            usageInfo._IsInitialized = local is InitializedVariable;
            // Each declaration test uses the whole declaration range, so a declaration straddling
            // a range boundary leaves all three false.
            usageInfo._IsDeclaredBeforeRange = local.EndsBefore(range.Start);
            usageInfo._IsDeclaredInsideRange = range.Contains(local.Range);
            usageInfo._IsDeclaredAfterRange = local.StartsAfter(range.End);
            usageInfo._IsValueType = isValueType;
            usageInfo._FirstReferenceInsideIsReassignment = IsFirstAssignmentInside(local, selection, resolver);
            usageInfo._FirstReferenceAfterIsReassignment = IsFirstAssignmentAfter(local, selection, resolver);
            usageInfo._FirstReferenceBeforeIsReassignment = IsFirstAssignmentBefore(local, selection, resolver);
            // These three must be set before SetUseOptions runs, because it reads them to set the
            // modified flags.
            usageInfo._HasAssignmentBefore = HasAssignmentBefore(local, selection, resolver);
            usageInfo._HasAssignmentInside = HasAssignmentInside(local, selection, resolver);
            usageInfo._HasAssignmentAfter = HasAssignmentAfter(local, selection, resolver);
            usageInfo.SetUseOptions(local, references, range, isValueType);
            usageInfo._IsRangeEnclosedInLoop = selection.IsRangeEnclosedInLoop;
            usageInfo._HasReturnFlowBreaks = selection.HasReturnFlowBreaks;
            return usageInfo;
        }
        #region Ctors
        /// <summary>
        /// Private, so instances come only from Calculate.
        /// </summary>
        VariableUsageInfo() {
        }
        #endregion
        #region Public Properties
        public string Name { get { return _Name; } }
        public string FullTypeName { get { return _FullTypeName; } }
        public string TypeName { get { return _TypeName; } }
        public BaseVariable Variable { get { return _Variable; } }
        public SourceRange Range { get { return _Range; } }
        public bool IsInitialized { get { return _IsInitialized; } }
        public bool IsDeclaredBeforeRange { get { return _IsDeclaredBeforeRange; } }
        public bool IsDeclaredInsideRange { get { return _IsDeclaredInsideRange; } }
        public bool IsDeclaredAfterRange { get { return _IsDeclaredAfterRange; } }
        public bool IsUsedBeforeRange { get { return _IsUsedBeforeRange; } }
        public bool IsUsedInsideRange { get { return _IsUsedInsideRange; } }
        public bool IsUsedAfterRange { get { return _IsUsedAfterRange; } }
        public bool IsRangeEnclosedInLoop { get { return _IsRangeEnclosedInLoop; } }
        public bool HasReturnFlowBreaks { get { return _HasReturnFlowBreaks; } }
        public bool IsModifiedBeforeRange { get { return _IsModifiedBeforeRange; } }
        public bool IsModifiedInsideRange { get { return _IsModifiedInsideRange; } }
        public bool IsModifiedAfterRange { get { return _IsModifiedAfterRange; } }
        public bool FirstReferenceInsideIsReassignment { get { return _FirstReferenceInsideIsReassignment; } }
        public bool FirstReferenceAfterIsReassignment { get { return _FirstReferenceAfterIsReassignment; } }
        public bool FirstReferenceBeforeIsReassignment { get { return _FirstReferenceBeforeIsReassignment; } }
        /// <summary>
        /// Calculate leaves this null; it changes only through this setter.
        /// </summary>
        public IElement ResolvedType { get { return _ResolvedType; } set { _ResolvedType = value; } }
        /// <summary>
        /// Setting this doesn't recompute the modified flags that Calculate derived from the
        /// original value.
        /// </summary>
        public bool IsValueType { get { return _IsValueType; } set { _IsValueType = value; } }
        #endregion
    }
    #endregion
}
