/*
 * Removes chosen parameters from a method declaration and the matching arguments from calls that
 * refer to it, as a set of text deletions. GetChangesForTarget sends a method target to the
 * declaration path, which deletes parameters and their doc-comment tags, and any other target to
 * the reference path, which deletes arguments of the call found from that reference. Each deletion
 * range takes a separating comma with it. Ranges are merged when they overlap and become
 * FileChange entries with empty replacement text. Argument ranges are also recorded per file on
 * the instance, so a later call lying inside an earlier deletion produces no edits of its own.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.StructuralParser;


namespace DevExpress.SolriNex.Core {
    public partial class RemoveParameterInstruction : ElementProcessInstructionBase {
        
        /// <summary>
        /// Zero-based parameter positions to remove, as given to the constructor; the list passed
        /// in is stored, not copied.
        /// </summary>
        private List<int> _RemoveParameterIndexes;
        
        /// <summary>
        /// Argument deletion ranges already produced, keyed by file path; it keeps growing over the
        /// life of the instance, so results for one reference depend on the references handled
        /// before it.
        /// </summary>
        private Dictionary<string, List<SourceRange>> _DeletedRangesLists = new Dictionary<string, List<SourceRange>>();
        
        /// <summary>
        /// forPreview is only handed on to the base class.
        /// </summary>
        public RemoveParameterInstruction(List<int> removeParameterIndexes, bool forPreview) : 
                base(forPreview) {
            this._RemoveParameterIndexes = removeParameterIndexes;
        }
        
        /// <summary>
        /// Yields nothing when the target is itself a method, since the declaration path handles
        /// that case, and nothing when the target has no source file with a non-empty path.
        /// </summary>
        private FileChangeCollection GetChangesForReference(SourceTreeResolver resolver, IMethodElement declaration, IElement target) {
            FileChangeCollection changes = new FileChangeCollection();
            if ((target is IMethodElement)) {
                return changes;
            }
            SourceFile sourceFile = SourceModelUtils.GetSourceFileProxy(target);
            if (((sourceFile == null) 
                        || string.IsNullOrEmpty(sourceFile.FilePath))) {
                return changes;
            }
            return this.CorrectMethodCallCode(declaration, target);
        }
        
        /// <summary>
        /// Finds the call behind the reference and deletes the arguments that bind to removed
        /// parameters. The ranges are stored per file before the changes are built, so nested calls
        /// met later can be skipped.
        /// </summary>
        private FileChangeCollection CorrectMethodCallCode(IMethodElement declaration, IElement target) {
            FileChangeCollection changes = new FileChangeCollection();
            if ((target == null)) {
                return changes;
            }
            // Both the declaration and the reference must resolve to language elements, and the
            // declaration to a Method, or no change is made.
            Method originMethod = ((IElement)declaration).ToLanguageElement() as Method;
            LanguageElement referenceElement = target.ToLanguageElement();
            if (((originMethod == null) 
                        || (referenceElement == null))) {
                return changes;
            }
            LanguageElement changableMethodCall = this.GetMethodCallFromReference(referenceElement);
            if (((changableMethodCall == null) 
                        || (changableMethodCall.FileNode == null))) {
                return changes;
            }
            // A call whose text sits inside an argument already deleted (for example an inner call
            // passed as a removed argument) is skipped, because editing it would overlap the
            // larger deletion.
            if (this.IsDeleted(changableMethodCall)) {
                return changes;
            }
            List<SourceRange> deletedRanges = this.GetArgumentDeletionRanges(originMethod, changableMethodCall);
            this.AddToDeletedRangesLists(deletedRanges, changableMethodCall.FileNode.FilePath);
            this.GetChangesFromDeletions(changes, deletedRanges, changableMethodCall.FileNode.FilePath);
            return changes;
        }
        
        /// <summary>
        /// Reports whether the call's range lies wholly inside a range already recorded for its
        /// file. A null call counts as deleted, so callers return early; a file with no record or a
        /// call with an empty range counts as not deleted.
        /// </summary>
        private bool IsDeleted(LanguageElement methodCall) {
            if ((methodCall == null)) {
                return true;
            }
            string filePath = ((methodCall.FileNode != null) ? methodCall.FileNode.FilePath : null);
            List<SourceRange> ranges;
            if ((!this._DeletedRangesLists.TryGetValue(filePath, out ranges))) {
                return false;
            }
            SourceRange methodCallRange = methodCall.Range;
            if (methodCallRange.IsEmpty) {
                return false;
            }
            // Empty recorded ranges are ignored, so they never swallow a call.
            foreach (SourceRange range in ranges) {
                if ((!range.IsEmpty 
                            && range.Contains(methodCallRange))) {
                    return true;
                }
            }
            return false;
        }
        
        /// <summary>
        /// Walks the call's arguments by position, widens each removed one to include a
        /// neighbouring comma, and merges overlaps. For f(a, b) with both removed, a gives "a, "
        /// and b gives ", b", which merge into "a, b" and leave f().
        /// </summary>
        private List<SourceRange> GetArgumentDeletionRanges(Method method, LanguageElement methodCall) {
            List<SourceRange> removeRanges = new List<SourceRange>();
            ExpressionCollection arguments = this.GetMethodCallArguments(methodCall);
            for (int index = 0; (index < arguments.Count); index = (index + 1)) {
                Expression argument = arguments[index];
                // The decision uses the declaration's parameter mapping, not the argument's
                // position, so named or reordered arguments are matched to the right parameter.
                if (this.ShouldRemoveArgument(method, argument)) {
                    SourceRange range = this.ExtendArgumentRange(method, argument, index, arguments);
                    if ((!range.IsEmpty)) {
                        removeRanges.Add(range);
                    }
                }
            }
            // Merging is needed because neighbouring removed arguments produce overlapping ranges,
            // and overlapping FileChange edits could not all be applied.
            this.FilterDeletedRanges(removeRanges);
            return removeRanges;
        }
        
        /// <summary>
        /// Parameter-list version of ExtendArgumentRange: the comma taken depends on whether the
        /// earlier neighbours are also removed. For (a, b, c) with a and b removed, a takes "a, "
        /// and b takes from the end of a to the start of c, so only c remains.
        /// </summary>
        private SourceRange ExtendParameterRange(Param param, LanguageElementCollection parameters) {
            if ((param == null)) {
                return SourceRange.Empty;
            }
            // Neighbours are found through code siblings, while removal is checked by position in
            // the parameters collection.
            Param prevParam = this.GetPrevParameter(param);
            Param nextParam = this.GetNextParameter(param);
            if ((prevParam != null)) {
                int prevParamIndex = parameters.IndexOf(prevParam);
                // Only when the previous parameter is also removed and a next one exists is the
                // run of removed parameters walked back, to see whether it reaches the start of
                // the list.
                if (((nextParam != null) 
                            && this._RemoveParameterIndexes.Contains(prevParamIndex))) {
                    Param truePrevParam = prevParam;
                    while (this._RemoveParameterIndexes.Contains(prevParamIndex)) {
                        truePrevParam = this.GetPrevParameter(truePrevParam);
                        if ((truePrevParam == null)) {
                            // Every parameter before this one is removed, so the comma after this
                            // one is also taken by stretching to the next parameter's start;
                            // otherwise that comma would be left before the first kept parameter.
                            return new SourceRange(prevParam.Range.End, nextParam.Range.Start);
                        }
                        prevParamIndex = parameters.IndexOf(truePrevParam);
                    }
                    // A kept parameter exists earlier, so only the comma in front of this one is
                    // taken, as in the plain case below.
                    return new SourceRange(prevParam.Range.End, param.Range.End);
                }
                return new SourceRange(prevParam.Range.End, param.Range.End);
            }
            // First parameter with a follower: delete it and the comma after it, giving "a, " for
            // (a, b).
            if ((nextParam != null)) {
                return new SourceRange(param.Range.Start, nextParam.Range.Start);
            }
            // A lone parameter is deleted by its own range only.
            return param.Range;
        }
        
        /// <summary>
        /// Works out the text to delete for one argument. Normally that is the comma before it plus
        /// the argument; for the first argument it is the argument plus the comma after it.
        /// </summary>
        private SourceRange ExtendArgumentRange(Method method, Expression arg, int index, ExpressionCollection arguments) {
            if ((arg == null)) {
                return SourceRange.Empty;
            }
            Expression nextArg = this.GetNextArgument(arguments, index);
            Expression prevArg = this.GetPrevArgument(arguments, index);
            if ((prevArg != null)) {
                if (((nextArg != null) 
                            && this.ShouldRemoveArgument(method, prevArg))) {
                    Expression truePrevArg = prevArg;
                    int prevArgIndex = (index - 1);
                    // prevArgIndex always holds the position of truePrevArg, so the lookup below
                    // returns the argument before it.
                    while (this.ShouldRemoveArgument(method, truePrevArg)) {
                        truePrevArg = this.GetPrevArgument(arguments, prevArgIndex);
                        if ((truePrevArg == null)) {
                            // The run of removed arguments reaches the first position, so the
                            // comma after this argument is taken too, leaving the next argument
                            // first without a stray comma.
                            return new SourceRange(prevArg.Range.End, nextArg.Range.Start);
                        }
                        prevArgIndex = (prevArgIndex - 1);
                    }
                    return new SourceRange(prevArg.Range.End, arg.Range.End);
                }
                return new SourceRange(prevArg.Range.End, arg.Range.End);
            }
            // First of several arguments: take it and the following comma, so f(a, b) becomes
            // f(b).
            if ((nextArg != null)) {
                return new SourceRange(arg.Range.Start, nextArg.Range.Start);
            }
            // An only argument is deleted by its own range.
            return arg.Range;
        }
        
        /// <summary>
        /// Returns the argument one position earlier, or null at the first position, for a negative
        /// index or when there is no collection.
        /// </summary>
        private Expression GetPrevArgument(ExpressionCollection arguments, int index) {
            if (((arguments == null) 
                        || (index < 0))) {
                return null;
            }
            if (((index - 1) < 0)) {
                return null;
            }
            return arguments[(index - 1)];
        }
        
        /// <summary>
        /// Returns the argument one position later, or null at the last position, for a negative
        /// index or when there is no collection.
        /// </summary>
        private Expression GetNextArgument(ExpressionCollection arguments, int index) {
            if (((arguments == null) 
                        || (index < 0))) {
                return null;
            }
            if (((index + 1) >= arguments.Count)) {
                return null;
            }
            return arguments[(index + 1)];
        }
        
        /// <summary>
        /// Merges ranges in place so that none of the remaining ranges intersect or contain each
        /// other. The list is sorted first and scanned from the end, so RemoveAt(i) only shifts
        /// entries already visited.
        /// </summary>
        private void FilterDeletedRanges(List<SourceRange> deletedRanges) {
            deletedRanges.Sort(new SourceRangeComparer());
            for (int i = (deletedRanges.Count - 1); (i > 0); i = (i - 1)) {
                SourceRange range = deletedRanges[i];
                for (int j = (i - 1); (j >= 0); j = (j - 1)) {
                    SourceRange deletedRange = deletedRanges[j];
                    // Each later range is merged into the first earlier range it touches, after
                    // which the inner scan stops; the merged range is itself checked again when
                    // the outer loop reaches its index.
                    if ((deletedRange.IntersectsWith(range) 
                                || deletedRange.Contains(range))) {
                        deletedRanges[j] = SourceRange.Union(deletedRange, range);
                        deletedRanges.RemoveAt(i);
                        break;
                    }
                }
            }
        }
        
        /// <summary>
        /// Steps over following code siblings that are not expressions, returning null when the
        /// siblings run out.
        /// </summary>
        private Expression GetNextArgument(Expression param) {
            LanguageElement curElement = param;
            do {
                curElement = curElement.NextCodeSibling;
                if ((curElement == null)) {
                    return null;
                }
            }
            while ((!(curElement is Expression)));
            return ((Expression)(curElement));
        }
        
        /// <summary>
        /// Steps over preceding code siblings that are not expressions, returning null when the
        /// siblings run out.
        /// </summary>
        private Expression GetPrevArgument(Expression param) {
            LanguageElement curElement = param;
            do {
                curElement = curElement.PreviousCodeSibling;
                if ((curElement == null)) {
                    return null;
                }
            }
            while ((!(curElement is Expression)));
            return ((Expression)(curElement));
        }
        
        /// <summary>
        /// Nothing is stored for an empty list or an empty path. The first list for a path is
        /// stored as the same object, and later lists for that path are appended to it.
        /// </summary>
        private void AddToDeletedRangesLists(List<SourceRange> deletionRanges, string path) {
            if (((deletionRanges == null) 
                        || ((deletionRanges.Count == 0) 
                        || string.IsNullOrEmpty(path)))) {
                return;
            }
            List<SourceRange> ranges;
            if (this._DeletedRangesLists.TryGetValue(path, out ranges)) {
                ranges.AddRange(deletionRanges);
                return;
            }
            this._DeletedRangesLists[path] = deletionRanges;
        }
        
        /// <summary>
        /// Turns each non-empty range into a deletion, a FileChange whose replacement text is
        /// empty. A null or empty list is accepted, which covers the null that doc-comment lookup
        /// returns.
        /// </summary>
        private void GetChangesFromDeletions(FileChangeCollection changes, List<SourceRange> deletionRanges, string path) {
            if (((changes == null) 
                        || ((deletionRanges == null) 
                        || ((deletionRanges.Count == 0) 
                        || string.IsNullOrEmpty(path))))) {
                return;
            }
            foreach (SourceRange range in deletionRanges) {
                if ((!range.IsEmpty)) {
                    FileChange change = new FileChange(path, range, string.Empty);
                    changes.Add(change);
                }
            }
        }
        
        /// <summary>
        /// Clones the call and clears the clone's arguments when it has an argument list, leaving
        /// the original call unchanged.
        /// </summary>
        private LanguageElement BuildNewMethodCall(LanguageElement methodCall) {
            if ((methodCall == null)) {
                return null;
            }
            LanguageElement newMethodCall = ((LanguageElement)(methodCall.Clone()));
            if ((newMethodCall is IHasArguments)) {
                ((IHasArguments)(newMethodCall)).Arguments.Clear();
            }
            return newMethodCall;
        }
        
        /// <summary>
        /// Elements without an argument list give a new empty collection, so callers can loop
        /// without a null check.
        /// </summary>
        private ExpressionCollection GetMethodCallArguments(LanguageElement methodCall) {
            if ((methodCall is IHasArguments)) {
                return ((IHasArguments)(methodCall)).Arguments;
            }
            return new ExpressionCollection();
        }
        
        /// <summary>
        /// Maps the argument to the parameter it binds to. A negative index means no binding was
        /// found, and such an argument is always kept.
        /// </summary>
        private bool ShouldRemoveArgument(Method method, Expression arg) {
            int parameterIndex = -1;
            if ((method != null)) {
                parameterIndex = CascadeReplacementManager.GetParameterIndex(method, arg);
            }
            else {
                // Without a known method, the method is worked out from the argument itself; that
                // out value only replaces the local copy of the method parameter.
                parameterIndex = CascadeReplacementManager.GetParameterIndexForActiveArgument(arg, out method);
            }
            if ((parameterIndex < 0)) {
                return false;
            }
            // Removal also requires a non-null list of indexes to remove.
            return ((this._RemoveParameterIndexes != null) 
                        && this._RemoveParameterIndexes.Contains(parameterIndex));
        }
        
        /// <summary>
        /// Adds the argument only when both values are present and the call has an argument list;
        /// otherwise it does nothing.
        /// </summary>
        private void AddArgumentToMethodCall(LanguageElement newMethodCall, Expression newArgument) {
            if (((newMethodCall == null) 
                        || (newArgument == null))) {
                return;
            }
            if ((newMethodCall is IHasArguments)) {
                ((IHasArguments)(newMethodCall)).AddArgument(newArgument);
            }
        }
        
        /// <summary>
        /// For each removed parameter, finds the doc tags named in tagNames whose first attribute
        /// equals the parameter name, and deletes each one together with the text back to the
        /// previous node, except paramref tags, which are deleted alone. This removes the line
        /// break or comment prefix in front of the tag.
        /// </summary>
        private List<SourceRange> GetDocCommentDeletionRanges(List<Param> parameters, XmlDocComment xmlDoc, string[] tagNames) {
            if (((parameters == null) 
                        || ((xmlDoc == null) 
                        || (parameters.Count == 0)))) {
                return null;
            }
            // Tag names are compared after ToLower, so entries in tagNames must be lower case to
            // match.
            List<SourceRange> deletedRanges = new List<SourceRange>();
            string attrName;
            foreach (Param param in parameters) {
                attrName = param.Name;
                if (!string.IsNullOrEmpty(attrName)) {
                    LanguageElement prev = null;
                    SourceTreeEnumerator enumerator = new SourceTreeEnumerator(xmlDoc);
                    while (enumerator.MoveNext()) {
                        LanguageElement curNode = (enumerator.Current as LanguageElement);
                        XmlElement curElement = (curNode as XmlElement);
                        if ((curElement == null)) {
                            if ((curNode is XmlDocComment)) {
                                prev = curNode;
                            }
                        }
                        else if ((Array.IndexOf<string>(tagNames, curElement.Name.ToLower()) < 0)) {
                            prev = curNode;
                        }
                        else {
                            XmlAttribute attr = (curElement.DetailNodes[0] as XmlAttribute);
                            if (((attr != null) 
                                        && (attr.Value == attrName))) {
                                // A matching tag with no preceding node, or an inline paramref,
                                // is deleted by its own range only.
                                if (((prev == null) 
                                            || (curElement.Name.ToLower() == "paramref"))) {
                                    deletedRanges.Add(curElement.Range);
                                }
                                else if ((prev is XmlDocComment)) {
                                    deletedRanges.Add(new SourceRange(((XmlDocComment)(prev)).Range.Start, curElement.Range.End));
                                }
                                else if ((prev is XmlElement)) {
                                    deletedRanges.Add(new SourceRange(((XmlElement)(prev)).Range.End, curElement.Range.End));
                                }
                            }
                            // Matched tags also become prev, so two tags in a row for one
                            // parameter each take the text between them. An inline paramref
                            // does not, so a later tag is not measured from inside the prose.
                            if ((curElement.Name.ToLower() != "paramref")) {
                                prev = curNode;
                            }
                        }
                    }
                }
            }
            // Merged here because two parameters can produce ranges that reach back over the same
            // text.
            this.FilterDeletedRanges(deletedRanges);
            return deletedRanges;
        }
        
        /// <summary>
        /// Each removed parameter is widened to take its comma with it, using the method's full
        /// parameter list for neighbours, and the results are then merged.
        /// </summary>
        private List<SourceRange> GetParametersDeletionRanges(Method method, List<Param> parameters) {
            List<SourceRange> deletedRanges = new List<SourceRange>();
            if (((parameters == null) 
                        || (parameters.Count == 0))) {
                return deletedRanges;
            }
            foreach (Param param in parameters) {
                SourceRange paramRange = this.ExtendParameterRange(param, method.Parameters);
                if ((!paramRange.IsEmpty)) {
                    deletedRanges.Add(paramRange);
                }
            }
            this.FilterDeletedRanges(deletedRanges);
            return deletedRanges;
        }
        
        /// <summary>
        /// i indexes the removal list, not the parameter list; its entry is the physical position.
        /// A position past the last parameter gives null instead of failing.
        /// </summary>
        private Param GetParameter(IMethodElement method, int i) {
            if (((method == null) 
                        || (method.Parameters == null))) {
                return null;
            }
            int physicalParamIndex = this._RemoveParameterIndexes[i];
            if ((method.Parameters.Count <= physicalParamIndex)) {
                return null;
            }
            IParameterElement paramElement = method.Parameters[physicalParamIndex];
            if ((paramElement == null)) {
                return null;
            }
            return ((paramElement).ToLanguageElement() as Param);
        }
        
        /// <summary>
        /// Resolves every removal index to its Param, in removal-list order, and skips unresolved
        /// indexes and duplicates, so a repeated index yields one deletion.
        /// </summary>
        private List<Param> GetDeletedParameters(Method method) {
            List<Param> deletedParameters = new List<Param>();
            if (((method == null) 
                        || (method.Parameters == null))) {
                return deletedParameters;
            }
            for (int i = 0; (i < this._RemoveParameterIndexes.Count); i = (i + 1)) {
                Param param = this.GetParameter(method, i);
                if (((param != null) 
                            && !deletedParameters.Contains(param))) {
                    deletedParameters.Add(param);
                }
            }
            return deletedParameters;
        }
        
        /// <summary>
        /// Used when the target is the method declaration itself. It deletes the removed
        /// parameters, then their param and paramref doc tags, in that file.
        /// </summary>
        private FileChangeCollection GetChangesForDeclaration(SourceTreeResolver resolver, IMethodElement declaration, IElement target) {
            FileChangeCollection changes = new FileChangeCollection();
            Method method = null;
            if ((target is IMethodElement)) {
                method = (target.ToLanguageElement() as Method);
            }
            if ((method == null)) {
                return changes;
            }
            SourceFile sourceFile = SourceModelUtils.GetSourceFileProxy(target);
            if (((sourceFile == null) 
                        || string.IsNullOrEmpty(sourceFile.FilePath))) {
                return changes;
            }
            // Both deletion passes use the same resolved parameters, so list entries and doc tags
            // refer to the same names.
            List<Param> deletedParameters = this.GetDeletedParameters(method);
            List<SourceRange> paramDeletionRanges = this.GetParametersDeletionRanges(method, deletedParameters);
            this.GetChangesFromDeletions(changes, paramDeletionRanges, sourceFile.FilePath);
            // Doc-comment ranges are neither merged with the parameter ranges nor recorded in
            // _DeletedRangesLists; they cover separate text.
            List<SourceRange> docCommentDeletionRanges = this.GetDocCommentDeletionRanges(deletedParameters, method.DocComment, new string[] {
                        "param",
                        "paramref"});
            this.GetChangesFromDeletions(changes, docCommentDeletionRanges, sourceFile.FilePath);
            return changes;
        }
        
        /// <summary>
        /// Skips code siblings that are not Param nodes, returning null after the last parameter.
        /// </summary>
        private Param GetNextParameter(Param param) {
            LanguageElement curElement = param;
            do {
                curElement = curElement.NextCodeSibling;
                if ((curElement == null)) {
                    return null;
                }
            }
            while ((!(curElement is Param)));
            return ((Param)(curElement));
        }
        
        /// <summary>
        /// Skips code siblings that are not Param nodes, returning null before the first parameter.
        /// </summary>
        private Param GetPrevParameter(Param param) {
            LanguageElement curElement = param;
            do {
                curElement = curElement.PreviousCodeSibling;
                if ((curElement == null)) {
                    return null;
                }
            }
            while ((!(curElement is Param)));
            return ((Param)(curElement));
        }
        
        /// <summary>
        /// An empty collection is returned when any input is null or the declaration is not a
        /// method.
        /// </summary>
        public override FileChangeCollection GetChangesForTarget(SourceTreeResolver resolver, IElement declaration, IElement target) {
            FileChangeCollection changes = new FileChangeCollection();
            if (((resolver == null) 
                        || ((target == null) 
                        || (declaration == null)))) {
                return changes;
            }
            IMethodElement method = (declaration as IMethodElement);
            if ((method == null)) {
                return changes;
            }
            // The two paths exclude each other by the target's kind, so at most one of them adds
            // changes for a given target.
            changes.AddRange(this.GetChangesForReference(resolver, method, target));
            changes.AddRange(this.GetChangesForDeclaration(resolver, method, target));
            return changes;
        }
    }
}
