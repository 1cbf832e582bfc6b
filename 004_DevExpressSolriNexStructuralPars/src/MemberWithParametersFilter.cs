/*
 * Narrows a set of candidate members with parameters to those a call with the given argument
 * expressions can bind to, and then tries to settle on one overload. Apply runs a fixed pipeline:
 * a parameter count and direction check, a type check through a MembersByArgumentTypesFilter built
 * per call, ordering and pruning by the nested comparer and MemberIsCovered, a search for exact
 * type matches, and a pass keeping the less generic members. CreateMemberArgumentTypeFilter must
 * run before the type filter and FullMatch, because it sets _Filter, _ArgumentTypes and
 * _HasUnresolvedArguments. MemberSignatureFilter, at the end, matches elements against one given
 * member's signature or name.
 */
using System;
using System.Collections;
using EnvDTE;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
namespace DevExpress.SolriNex.StructuralParser {
	public class MemberWithParametersFilter : ElementFilterBase {
		/// <summary>
		/// Orders members for FilterCoveredMembers: null members and shorter parameter lists sort
		/// first, parameters are compared position by position through
		/// ArgumentsHelper.CompareTypes, and on a type tie a plain parameter sorts before a params
		/// array.
		/// </summary>
		class MemberWithParametersComparer : IComparer {
			/// <summary>
			/// Handed to every CompareTypes call, so type lookups are shared across all the
			/// comparisons of one sort.
			/// </summary>
			Hashtable _TypesCache;
			ISourceTreeResolver _Resolver;
			IExpressionCollection _Arguments;
			public MemberWithParametersComparer(ISourceTreeResolver resolver, IExpressionCollection arguments) {
				if (resolver == null)
					throw new ArgumentNullException("resolver");
				this._Resolver = resolver;
				this._TypesCache = new Hashtable();
				this._Arguments = arguments;
			}
			public int Compare(object x, object y) {
				IWithParameters firstMember = x as IWithParameters;
				IWithParameters secondMember = y as IWithParameters;
				if (firstMember == null && secondMember == null)
					return 0;
				if (firstMember == null)
					return -1;
				if (secondMember == null)
					return 1;
				IParameterElementCollection firstParameters = firstMember.Parameters;
				IParameterElementCollection secondParameters = secondMember.Parameters;
				if (SignatureHelper.IsParameterListEmpty(firstParameters) && SignatureHelper.IsParameterListEmpty(secondParameters))
					return 0;
				if (firstParameters == null)
					return -1;
				if (secondParameters == null)
					return 1;
				IParameterElement firstParam = null; IParameterElement secondParam = null;
				int cnt = Math.Max(firstParameters.Count, secondParameters.Count);
				for (int i = 0; i < cnt; i++) {
					// A list that has run out yields null here, so at the first position only one
					// member has, the member lacking it sorts first: (int) before (int, string)
					// gives -1 at position 1.
					firstParam = (i <= firstParameters.Count - 1) ? firstParameters[i] : null;
					secondParam = (i <= secondParameters.Count - 1) ? secondParameters[i] : null;
					if (firstParam == null && secondParam == null)
						continue;
					if (firstParam == null)
						return -1;
					if (secondParam == null)
						return 1;
					// The argument is looked up by position or by the first member's parameter
					// name, so the comparison takes into account what is actually passed in that
					// slot.
					IElement argument = ArgumentsHelper.GetArgument(_Arguments, i, firstParam.Name);
					int result = ArgumentsHelper.CompareTypes(_Resolver, _TypesCache, firstParam, secondParam, argument);
					if (result == 0) {
						if (!firstParam.IsParamArray && secondParam.IsParamArray)
							return -1;
						if (firstParam.IsParamArray && !secondParam.IsParamArray)
							return 1;
					}
					else
						return result;
				}
				// Every position tied, so the two members are treated as equal.
				return 0;
			}
		};
		#region Fields
		ISourceTreeResolver _Resolver;
		IExpressionCollection _Arguments;
		/// <summary>
		/// Maps each argument expression to its resolved type; filled by
		/// CreateMemberArgumentTypeFilter and null until Apply reaches the type check.
		/// </summary>
		Hashtable _ArgumentTypes;
		ITypeReferenceExpressionCollection _TypeArguments;
		IElementFilter _ParamsCountAndDirectionsFilter;
		bool _CheckTypes;
		bool _SkipOverloadResolution;
		TypeConversionMode _Mode;
		bool _ArgumentCanBeUnresolved;
		/// <summary>
		/// Set while argument types are resolved; when true, Apply returns the type-filtered set
		/// without overload resolution.
		/// </summary>
		bool _HasUnresolvedArguments;
		bool _CheckExtensionMethod;
		/// <summary>
		/// Rebuilt on every Apply with type checking on; FullMatch uses it for lambda conversions,
		/// so it must exist before FullMatch runs.
		/// </summary>
		MembersByArgumentTypesFilter _Filter;
		#endregion
		/// <summary>
		/// Defaults to conversion mode ImplicitAndExplicitConversion with type checking on.
		/// </summary>
		public MemberWithParametersFilter(ISourceTreeResolver resolver, IExpressionCollection arguments)
			: this(resolver, arguments, TypeConversionMode.ImplicitAndExplicitConversion) {
		}
		public MemberWithParametersFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, bool checkTypes)
			: this(resolver, arguments, TypeConversionMode.ImplicitAndExplicitConversion, checkTypes) {
		}
		public MemberWithParametersFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, TypeConversionMode mode)
			: this(resolver, arguments, mode, true) {
		}
		public MemberWithParametersFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, TypeConversionMode mode, bool checkTypes)
			: this(resolver, arguments, null, mode, checkTypes) {
		}
		public MemberWithParametersFilter(ISourceTreeResolver resolver, IExpressionCollection arguments, ITypeReferenceExpressionCollection typeArguments, TypeConversionMode mode, bool checkTypes) {
			if (resolver == null)
				throw new ArgumentNullException("resolver");
			this._Resolver = resolver;
			this._Arguments = arguments;
			this._TypeArguments = typeArguments;
			// Built once here and reused by every Apply as the first pass.
			this._ParamsCountAndDirectionsFilter = new ParamsCountAndDirectionFilter(arguments);
			this._CheckTypes = checkTypes;
			this._Mode = mode;
		}
		/// <summary>
		/// True when each argument matches its parameter exactly: anonymous methods must convert
		/// under mode, and other arguments must resolve to a type with the same full name as the
		/// parameter type. An empty argument list never matches here. The loop runs to the larger
		/// of the two counts; past the last parameter, parameter keeps its previous value, so extra
		/// arguments are compared against the last parameter, while a missing argument ends the
		/// match with false.
		/// </summary>
		bool FullMatch(IWithParameters member, IExpressionCollection arguments, TypeConversionMode mode) {
			if (member == null || arguments == null || arguments.Count == 0)
				return false;
			IParameterElementCollection parameters = member.Parameters;
			if (SignatureHelper.IsParameterListEmpty(parameters))
				return arguments.Count == 0;
			IParameterElement parameter = null;
			for (int i = Math.Max(parameters.Count, arguments.Count), j = 0; j < i; j++) {
				if (j <= parameters.Count - 1)
					parameter = parameters[j];
				string parameterName = LiteModelUtils.GetSignaturePart(parameter);
				IExpression argument = ArgumentsHelper.GetArgument(arguments, j, parameterName, false);
				if (parameter == null || argument == null)
					return false;
				IAnonymousMethodExpression anonymousMethod = argument as IAnonymousMethodExpression;
				if (anonymousMethod != null) {
					bool error;
					if (!_Filter.HasLambdaConversion(parameter, anonymousMethod, mode, out error))
						return false;
					if (error)
						return false;
					continue;
				}
				IElement parameterType = ArgumentsHelper.ResolveElementType(_Resolver, parameter);
				if (parameterType == null)
					return false;
				IElement argumentType = _Resolver.ResolveExpression(argument);
				// An argument whose type can't be resolved fails the match unless
				// ArgumentCanBeUnresolved is set, in which case that position is skipped and does
				// not count against the member.
				if (argumentType == null) {
					if (!_ArgumentCanBeUnresolved)
						return false;
					continue;
				}
				if (parameterType.FullName != argumentType.FullName)
					return false;
			}
			return true;
		}
		/// <summary>
		/// Returns an empty collection, not null, when there are no members or no arguments.
		/// </summary>
		IElementCollection FindFullMatchMembers(IElementCollection members, IExpressionCollection arguments, TypeConversionMode mode) {
			IElementCollection elements = new IElementCollection();
			if (members == null || members.Count == 0 || arguments == null || arguments.Count == 0)
				return elements;
			for (int i = 0; i < members.Count; i++) {
				IElement element = members[i];
				IWithParameters member = element as IWithParameters;
				if (member == null)
					continue;
				if (!FullMatch(member, arguments, mode))
					continue;
				if (element != null)
					elements.Add(element);
			}
			return elements;
		}
		/// <summary>
		/// Walks both lists in step and returns true when the first member runs out of parameters
		/// first, wins a type tie by not being a params array, or compared lower at least once
		/// before the second list ended, provided no position compared higher. Example: (int)
		/// against (int, string) with equal first types gives true at position 1.
		/// </summary>
		bool MemberIsCovered(IWithParameters firstMember, IWithParameters secondMember) {
			if (firstMember == null || secondMember == null)
				return false;
			IParameterElementCollection firstParameters = firstMember.Parameters;
			IParameterElementCollection secondParameters = secondMember.Parameters;
			if (firstParameters == null || secondParameters == null)
				return false;
			// Records that some position compared lower; the second list running out only gives
			// true when this is set.
			bool compareCompleted = false;
			IParameterElement firstParam = null; IParameterElement secondParam = null;
			int count = Math.Max(firstParameters.Count, secondParameters.Count);
			for (int i = 0; i < count; i++) {
				firstParam = (i <= firstParameters.Count - 1) ? firstParameters[i] : null;
				secondParam = (i <= secondParameters.Count - 1) ? secondParameters[i] : null;
				if (firstParam == null)
					return true;
				if (secondParam == null)
					return compareCompleted;
				IElement argument = ArgumentsHelper.GetArgument(_Arguments, i, firstParam.Name);
				int result = ArgumentsHelper.CompareTypes(_Resolver, firstParam, secondParam, argument);
				if (result == 0) {
					if (!firstParam.IsParamArray && secondParam.IsParamArray)
						return true;
					if (firstParam.IsParamArray && !secondParam.IsParamArray)
						return false;
				}
				else if (result > 0)
					return false;
				else
					compareCompleted = true;
			}
			return compareCompleted;
		}
		/// <summary>
		/// Sorts with the comparer, then walks adjacent pairs, keeping each member up to and
		/// including the first one that covers its successor and dropping the rest. Example with
		/// sorted A, B, C: if A covers B the result is A; if only B covers C it is A, B; if no
		/// member covers the next, all three stay, with the last added after the loop. Apply calls
		/// this only with more than one element.
		/// </summary>
		IElementCollection FilterCoveredMembers(IElementCollection elements) {
			IElementCollection resultElements = new IElementCollection();
			if (elements == null)
				return resultElements;
			IComparer comparer = new MemberWithParametersComparer(_Resolver, _Arguments);
			elements.Sort(comparer);
			bool last = true;
			int last1 = elements.Count - 1;
			for (int i = 0; i < last1; i++) {
				IWithParameters firstMember = elements[i] as IWithParameters;
				IWithParameters secondMember = elements[i + 1] as IWithParameters;
				resultElements.Add(elements[i]);
				if (MemberIsCovered(firstMember, secondMember)) {
					last = false;
					break;
				}
			}
			if (last)
				resultElements.Add(elements[last1]);
			return resultElements;
		}
		IElementCollection RemoveChangeableParamsIfNeeded(IElementCollection elements) {
			IElementCollection result = new IElementCollection();
			if (elements == null)
				return result;
			return result;
		}
		bool GetTypeFilterNecessity(IElementCollection elements) {
			return elements != null;
		}
		ITypeParameterCollection GetTypeParameters(IMemberElement element) {
			if (element == null)
				return null;
			if (!(element is IGenericElement))
				return null;
			IGenericElement generic = (IGenericElement)element;
			return generic.TypeParameters;
		}
		/// <summary>
		/// Follows the GenericTemplate chain to its root, so constructed members are compared
		/// through their template declaration; null gives null.
		/// </summary>
		IGenericElement GetGenericTemplate(IGenericElement element) {
			IGenericElement generic = element;
			while (generic != null && generic.GenericTemplate != null) {
				generic = generic.GenericTemplate;
			}
			return generic;
		}
		/// <summary>
		/// Ranks by HasElementType alone: -1 when only the first has an element type, 1 when only
		/// the second does, and 0 when both agree.
		/// </summary>
		int ComapreModifiers(ITypeReferenceExpression first, ITypeReferenceExpression second) {
			bool firstHasElementType = first.HasElementType;
			bool secondHasElementType = second.HasElementType;
			if (firstHasElementType == secondHasElementType)
				return 0;
			if (firstHasElementType && !secondHasElementType)
				return -1;
			if (!firstHasElementType) {
				if (secondHasElementType)
					return 1;
			}
			return 0;
		}
		/// <summary>
		/// Compares type arguments pairwise through CompareTypes and returns the first nonzero
		/// result; lists of different lengths count as equal.
		/// </summary>
		int ComapreGenerics(IGenericElement firstGeneric, IGenericElement secondGeneric, ITypeReferenceExpression first, ITypeReferenceExpression second, Hashtable firstTypeParameterCount, Hashtable secondTypeParameterCount) {
			int firstTypeArgCnt = first.TypeArguments.Count;
			int secondTypeArgCnt = second.TypeArguments.Count;
			if (firstTypeArgCnt == secondTypeArgCnt) {
				if (firstTypeArgCnt == 0)
					return 0;
				for (int i = 0; i < firstTypeArgCnt; i++) {
					int compareResult = CompareTypes(firstGeneric, secondGeneric, first.TypeArguments[i], second.TypeArguments[i], firstTypeParameterCount, secondTypeParameterCount);
					if (compareResult != 0)
						return compareResult;
				}
				return 0;
			}
			return 0;
		}
		/// <summary>
		/// Records each type parameter name the first time it appears, so
		/// CompareTypeParametersCount can later count the distinct type parameters on each side. A
		/// concrete type against a type parameter gives -1, and the reverse gives 1.
		/// </summary>
		int CompareTypeParameters(IGenericElement firstGeneric, IGenericElement secondGeneric, ITypeReferenceExpression first, ITypeReferenceExpression second, Hashtable firstTypeParameterCount, Hashtable secondTypeParameterCount) {
			bool firstIsTypeParameter = first.IsTypeParameter(firstGeneric);
			bool secondIsTypeParameter = second.IsTypeParameter(secondGeneric);
			if (firstIsTypeParameter && !firstTypeParameterCount.ContainsKey(first.Name))
				firstTypeParameterCount.Add(first.Name, first);
			if (secondIsTypeParameter && !secondTypeParameterCount.ContainsKey(second.Name))
				secondTypeParameterCount.Add(second.Name, second);
			if (firstIsTypeParameter == secondIsTypeParameter)
				return 0;
			if (!firstIsTypeParameter) {
				if (secondIsTypeParameter)
					return -1;
			}
			if (firstIsTypeParameter && !secondIsTypeParameter)
				return 1;
			return 0;
		}
		/// <summary>
		/// Criteria in order: type parameter or not, element type, type arguments, then recursion
		/// into BaseType; the recursion ends when either side's BaseType is null, which compares as
		/// equal.
		/// </summary>
		int CompareTypes(IGenericElement firstGeneric, IGenericElement secondGeneric, ITypeReferenceExpression first, ITypeReferenceExpression second, Hashtable firstTypeParameterCount, Hashtable secondTypeParameterCount) {
			if (first == null || second == null)
				return 0;
			int result = CompareTypeParameters(firstGeneric, secondGeneric, first, second, firstTypeParameterCount, secondTypeParameterCount);
			if (result != 0)
				return result;
			result = ComapreModifiers(first, second);
			if (result != 0)
				return result;
			result = ComapreGenerics(firstGeneric, secondGeneric, first, second, firstTypeParameterCount, secondTypeParameterCount);
			if (result != 0)
				return result;
			result = CompareTypes(firstGeneric, secondGeneric, first.BaseType, second.BaseType, firstTypeParameterCount, secondTypeParameterCount);
			return result;
		}
		/// <summary>
		/// Equal counts of distinct type parameters give 0, fewer on the first side give 1, and
		/// more give -1.
		/// </summary>
		int CompareTypeParametersCount(Hashtable firstTypeParameterCount, Hashtable secondTypeParameterCount) {
			int firstCnt = firstTypeParameterCount.Count;
			int secondCnt = secondTypeParameterCount.Count;
			if (firstCnt == secondCnt)
				return 0;
			else if (firstCnt < secondCnt)
				return 1;
			return -1;
		}
		int CompareGenericParam(IGenericElement firstGeneric, IGenericElement secondGeneric, IParameterElement firstParam, IParameterElement secondParam) {
			ITypeReferenceExpression firstParamTypeRef = firstParam.Type;
			ITypeReferenceExpression secondParamTypeRef = secondParam.Type;
			// Fresh tables for each parameter pair, so the counts reflect only this parameter's
			// type.
			Hashtable firstTypeParameterCount = new Hashtable();
			Hashtable secondTypeParameterCount = new Hashtable();
			int compareResult = CompareTypes(firstGeneric, secondGeneric, firstParamTypeRef, secondParamTypeRef, firstTypeParameterCount, secondTypeParameterCount);
			if (compareResult != 0)
				return compareResult;
			return CompareTypeParametersCount(firstTypeParameterCount, secondTypeParameterCount);
		}
		/// <summary>
		/// Compares the parameter lists of the root templates, reading type parameters in the
		/// context of the given parent generics. A non-generic member ranks before a generic one.
		/// The walk stops with 0 at the first params array or optional parameter; otherwise the
		/// first nonzero parameter comparison decides.
		/// </summary>
		int CompareMemberGenericParameters(IGenericElement firstGenericParent, IGenericElement secondGenericParent, IMemberElement first, IMemberElement second) {
			IGenericElement firstGeneric = GetGenericTemplate(first as IGenericElement);
			IGenericElement secondGeneric = GetGenericTemplate(second as IGenericElement);
			IWithParameters firstParams = firstGeneric as IWithParameters;
			IWithParameters secondParams = secondGeneric as IWithParameters;
			if (firstGeneric == null && secondGeneric != null)
				return -1;
			if (firstGeneric != null && secondGeneric == null)
				return 1;
			if (firstParams == null && secondParams == null)
				return 0;
			if (firstGenericParent == null || secondGenericParent == null)
				return 0;
			int firstParamsCnt = firstParams.Parameters.Count;
			int secondParamsCnt = secondParams.Parameters.Count;
			IParameterElement firstParam = null; IParameterElement secondParam = null;
			for (int i = Math.Max(firstParamsCnt, secondParamsCnt), j = 0; j < i; j++) {
				if (j <= firstParamsCnt - 1)
					firstParam = firstParams.Parameters[j];
				if (j <= secondParamsCnt - 1)
					secondParam = secondParams.Parameters[j];
				if (firstParam == null || secondParam == null)
					return 0;
				if (firstParam.IsParamArray || secondParam.IsParamArray)
					return 0;
				if (firstParam.IsOptional || secondParam.IsOptional)
					return 0;
				int result = CompareGenericParam(firstGenericParent, secondGenericParent, firstParam, secondParam);
				if (result != 0)
					return result;
			}
			return 0;
		}
		/// <summary>
		/// Starts with the members themselves as generic context and moves both outward through
		/// ParentType in step, returning the first nonzero result; the walk ends when either chain
		/// runs out.
		/// </summary>
		int CompareMemberGenericParameters(IMemberElement first, IMemberElement second) {
			IGenericElement firstGenericParent = first as IGenericElement;
			IGenericElement secondGenericParent = second as IGenericElement;
			while (firstGenericParent != null && secondGenericParent != null) {
				int result = CompareMemberGenericParameters(firstGenericParent, secondGenericParent, first, second);
				if (result != 0)
					return result;
				firstGenericParent = firstGenericParent.ParentType;
				secondGenericParent = secondGenericParent.ParentType;
			}
			return 0;
		}
		/// <summary>
		/// Null sorts first; otherwise the member with fewer own type parameters gives -1 (0
		/// against 1 gives -1), and equal counts fall through to the parameter comparison.
		/// </summary>
		int CompareGenericMembers(IMemberElement first, IMemberElement second) {
			if (first == null && second == null)
				return 0;
			if (first == null)
				return -1;
			if (second == null)
				return 1;
			ITypeParameterCollection firstParams = GetTypeParameters(first);
			ITypeParameterCollection secondParams = GetTypeParameters(second);
			int firstCnt = firstParams == null ? 0 : firstParams.Count;
			int secondCnt = secondParams == null ? 0 : secondParams.Count;
			if (firstCnt < secondCnt)
				return -1;
			if (firstCnt > secondCnt)
				return 1;
			int result = CompareMemberGenericParameters(first, second);
			if (result != 0)
				return result;
			return 0;
		}
		/// <summary>
		/// Pairwise elimination on a copy: the current member is compared with every later one; a
		/// negative result removes the later member, a positive result removes the current one, and
		/// ties keep both. Example: A, B, C with A against B giving -1 and A against C giving 0
		/// leaves A, C.
		/// </summary>
		IElementCollection LeaveLeassGenericMembers(IElementCollection elements) {
			IElementCollection resultColl = new IElementCollection();
			if (elements == null)
				return resultColl;
			resultColl.AddRange(elements);
			int currentIndex = 0;
			while (resultColl.Count > 0 && currentIndex < resultColl.Count) {
				int comparedIndex = currentIndex + 1;
				bool normalExit = true;
				IMemberElement currentMember = resultColl[currentIndex] as IMemberElement;
				while (resultColl.Count > 0 && comparedIndex < resultColl.Count) {
					IMemberElement comparedMember = resultColl[comparedIndex] as IMemberElement;
					int result = CompareGenericMembers(currentMember, comparedMember);
					if (result < 0) {
						resultColl.RemoveAt(comparedIndex);
					}
					else if (result > 0) {
						// currentIndex is not advanced, so the member that slides into this index
						// becomes current and is compared against what follows.
						resultColl.RemoveAt(currentIndex);
						normalExit = false;
						break;
					}
					else
						comparedIndex++;
				}
				if (normalExit)
					currentIndex++;
			}
			return resultColl;
		}
		#region MinMatchTable
		/// <summary>
		/// Builds one table across all members, mapping each argument expression to a flag that
		/// stays true only while no member has a parameter, at that argument's position or name,
		/// whose type equals the argument's resolved type.
		/// </summary>
		Hashtable GetMinMatchTable(IExpressionCollection arguments, Hashtable argumentTypes, IElementCollection members) {
			if (arguments == null || argumentTypes == null || members == null)
				return null;
			Hashtable result = new Hashtable();
			int count = members.Count;
			for (int startIndex = 0; startIndex < count; startIndex++) {
				IWithParameters member = members[startIndex] as IWithParameters;
				if (member != null) {
					IParameterElementCollection parameters = member.Parameters;
					GetMinMatchTable(result, arguments, argumentTypes, parameters);
				}
			}
			return result;
		}
		void GetMinMatchTable(Hashtable table, IExpressionCollection arguments, Hashtable argumentTypes, IParameterElementCollection parameters) {
			if (table == null || arguments == null || argumentTypes == null || parameters == null)
				return;
			if (SignatureHelper.IsParameterListEmpty(parameters))
				return;
			int count = parameters.Count;
			for (int i = 0; i < count; i++) {
				IParameterElement param = parameters[i];
				IExpression argument = ArgumentsHelper.GetArgument(arguments, i, param.Name);
				if (argument == null)
					continue;
				object valueObj = table[argument];
				// Once an entry is false it is never reset, so one exact match in any member is
				// enough.
				if (valueObj == null || (bool)valueObj == true) {
					table[argument] = true;
					IElement elementType = argumentTypes[argument] as IElement;
					if (TypeComparer.TypesAreEqual(_Resolver, elementType, param.Type))
						table[argument] = false;
				}
			}
		}
		#endregion
		/// <summary>
		/// Resolves argument types once per Apply and configures _Filter with them; the mode set
		/// here is replaced by ApplyTypeFilter for each pass. CheckExtensionMethod and
		/// ArgumentCanBeUnresolved are copied at this point, so changing them later affects only
		/// the next Apply.
		/// </summary>
		void CreateMemberArgumentTypeFilter(IElementCollection elements) {
			_ArgumentTypes = ArgumentsHelper.ResolveArgumentTypes(_Resolver, _Arguments, false, false, out _HasUnresolvedArguments);
			IExpression firstArgument = (_Arguments != null && _Arguments.Count > 0) ? _Arguments[0] : null;
			_Filter = new MembersByArgumentTypesFilter(this._Resolver, _Arguments, this._ArgumentTypes, TypeConversionMode.ImplicitAndExplicitConversion);
			// MinMatchTable gets an empty table except when the first argument is in Visual Basic
			// and there is more than one candidate.
			if (!ParserServices.IsInVisualBasic(firstArgument) || elements.Count <= 1)
				this._Filter.MinMatchTable = new Hashtable();
			_Filter.Members = elements;
			_Filter.CheckExtensionMethod = this.CheckExtensionMethod;
			_Filter.ArgumentCanBeUnresolved = ArgumentCanBeUnresolved;
		}
		/// <summary>
		/// Swaps the filter's mode for this pass only; finally restores it even if collecting
		/// throws.
		/// </summary>
		IElementCollection ApplyTypeFilter(IElementCollection elements, TypeConversionMode mode) {
			TypeConversionMode prevMode = _Filter.Mode;
			_Filter.Mode = mode;
			IElementCollection result;
			try {
				result = ElementCollector.CollectElements(elements, _Filter);
			}
			finally {
				_Filter.Mode = prevMode;
			}
			return result;
		}
		/// <summary>
		/// Tries ImplicitConversion first. Under strict semantics that result is final, even when
		/// empty; otherwise an empty result falls back to ImplicitOrExplicitConversion. Returns
		/// null for empty input or when neither pass finds anything.
		/// </summary>
		IElementCollection ApplyTypeFilter(IElementCollection elements, bool hasStrictSemantics) {
			if (elements == null || elements.Count == 0)
				return null;
			TypeConversionMode mode = TypeConversionMode.ImplicitConversion;
			IElementCollection result = ApplyTypeFilter(elements, mode);
			if (hasStrictSemantics || (result != null && result.Count > 0))
				return result;
			mode = TypeConversionMode.ImplicitOrExplicitConversion;
			IElementCollection resultN = ApplyTypeFilter(elements, mode);
			if (resultN != null && resultN.Count > 0)
				return resultN;
			return null;
		}
		/// <summary>
		/// Walks backwards so that removing a member does not shift the ones still to visit. A
		/// member is removed when, at any position, the parameter's resolved type and the
		/// argument's type are both known and differ in full name; an unresolved side is not a
		/// mismatch.
		/// </summary>
		void RemoveNotFullMatchedMember(ISourceTreeResolver resolver, IExpressionCollection arguments, Hashtable argumentTypes, IElementCollection resultN) {
			if (resolver == null || arguments == null || argumentTypes == null || resultN == null)
				return;
			for (int i = resultN.Count - 1; i >= 0; i--) {
				IWithParameters member = resultN[i] as IWithParameters;
				if (member == null)
					continue;
				if (member.Parameters == null)
					continue;
				for (int j = 0; j < member.Parameters.Count; j++) {
					IElement argType = argumentTypes[arguments[j]] as IElement;
					IElement paramType = resolver.ResolveElementType(member.Parameters[j]);
					if (argType != null && paramType != null && argType.FullName != paramType.FullName) {
						resultN.Remove(member);
						break;
					}
				}
			}
		}
		/// <summary>
		/// No arguments counts as strict; otherwise the result follows the strict option setting at
		/// the first argument's location.
		/// </summary>
		bool HasStrictSemantics() {
			if (_Arguments == null || _Arguments.Count == 0)
				return true;
			return !SourceModelUtils.IsStrictOptionOff(_Arguments[0]);
		}
		/// <summary>
		/// Depends on _ArgumentTypes from CreateMemberArgumentTypeFilter; before that has run it
		/// returns false.
		/// </summary>
		internal bool ArgumentsContainsDynamicExpression() {
			if (_Arguments == null || _Arguments.Count == 0 || _ArgumentTypes == null)
				return false;
			foreach (IExpression expr in _Arguments) {
				if (expr == null)
					continue;
				if (_ArgumentTypes[expr] is IDynamicTypeElement)
					return true;
			}
			return false;
		}
		/// <summary>
		/// Runs the collection pipeline on this one element and returns true when it survives.
		/// </summary>
		override public bool Apply(IElement element) {
			if (element == null)
				return false;
			IElementCollection elements = new IElementCollection();
			elements.Add(element);
			elements = Apply(elements);
			return elements != null && elements.Count > 0;
		}
		/// <summary>
		/// Pipeline: count and direction filter, then, if type checking is on, type filtering,
		/// pruning of covered members, exact matches and the less-generic pass. It returns as soon
		/// as one or no member remains; a result still ambiguous after all passes becomes null
		/// unless an argument has a dynamic type.
		/// </summary>
		override public IElementCollection Apply(IElementCollection elements) {
			if (elements == null || elements.Count == 0)
				return elements;
			IElementCollection result = ElementCollector.CollectElements(elements, _ParamsCountAndDirectionsFilter);
			if (!_CheckTypes)
				return result;
			CreateMemberArgumentTypeFilter(result);
			bool hasStrictSemantics = HasStrictSemantics();
			bool needsTypeFilter = GetTypeFilterNecessity(result);
			if (needsTypeFilter)
				result = ApplyTypeFilter(result, hasStrictSemantics);
			if (result == null || result.Count <= 1)
				return result;
			// When argument types are unresolved or resolution is switched off, the caller gets
			// every candidate that passed the type check.
			if (_SkipOverloadResolution || _HasUnresolvedArguments)
				return result;
			result = FilterCoveredMembers(result);
			if (result == null || result.Count <= 1)
				return result;
			// This mode only affects the lambda conversion check inside FullMatch.
			TypeConversionMode mode = TypeConversionMode.ImplicitConversion;
			if (!hasStrictSemantics)
				mode = TypeConversionMode.ImplicitAndExplicitConversion;
			IElementCollection fullMatchedMembers = FindFullMatchMembers(result, _Arguments, mode);
			// A single exact match wins outright; several exact matches go on to the less-generic
			// pass on their own, so members without an exact match drop out.
			if (fullMatchedMembers != null && fullMatchedMembers.Count > 0) {
				if (fullMatchedMembers.Count == 1)
					return fullMatchedMembers;
				else
					result = LeaveLeassGenericMembers(fullMatchedMembers);
			}
			else
				result = LeaveLeassGenericMembers(result);
			// Still not exactly one member: with a dynamic argument the candidates are returned as
			// they are, otherwise null.
			if (result == null || result.Count != 1) {
				if (ArgumentsContainsDynamicExpression())
					return result;
				return null;
			}
			return result;
		}
		/// <summary>
		/// When true, Apply stops after type filtering and returns every remaining candidate.
		/// </summary>
		public bool SkipOverloadResolution {
			get { return _SkipOverloadResolution; }
			set { _SkipOverloadResolution = value; }
		}
		public bool CheckExtensionMethod {
			get { return _CheckExtensionMethod; }
			set { _CheckExtensionMethod = value; }
		}
		/// <summary>
		/// Read by FullMatch directly and copied into _Filter when Apply builds it.
		/// </summary>
		public bool ArgumentCanBeUnresolved {
			get { return _ArgumentCanBeUnresolved; }
			set { _ArgumentCanBeUnresolved = value; }
		}
	}
	/// <summary>
	/// Accepts elements that match one given member: by parameter signature when that member has
	/// parameters, rejecting elements without parameters, and by name otherwise.
	/// </summary>
	public class MemberSignatureFilter : ElementFilterBase {
		ISourceTreeResolver _Resolver;
		IMemberElement _Member;
		public MemberSignatureFilter(ISourceTreeResolver resolver, IMemberElement member) {
			_Resolver = resolver;
			_Member = member;
		}
		#region IElementFilter Members
		override public bool Apply(IElement element) {
			if (_Member is IWithParameters) {
				if (!(element is IWithParameters))
					return false;
				return SignatureHelper.SignaturesMatch(_Resolver, (IWithParameters)_Member, (IWithParameters)element);
			}
			else
				return LiteModelUtils.NamesMatch(element, _Member);
		}
		#endregion
	}
}
