/*
 * Infers generic type arguments by matching a formal type that may name type parameters against an
 * actual type, recording each type parameter name with its bound type in a Hashtable. The
 * per-member MakeInferring resolves each call argument's type and passes it with the parameter's
 * type to the single-type MakeInferring. That overload converts the actual element to a type
 * reference and starts the recursive CollectInferredTypes. The recursion peels pointers, reshapes
 * and strips array levels, and binds type parameters. Otherwise it finds the formal's declaration
 * among the actual type's base types and pairs their type arguments. Any mismatch fails the whole
 * inference and clears the table.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {
	public class TypeInferringHelper {
		/// <summary>
		/// Interfaces an array may match. IsArrayInterface compares them ignoring case, so the
		/// lowercase namespace still matches.
		/// </summary>
		private const string STR_ListPath = "system.collections.generic.IList`1";
		private const string STR_CollectionPath = "system.collections.generic.ICollection`1";
		private const string STR_EnumerablePath = "system.collections.generic.IEnumerable`1";
		/// <summary>
		/// Pairs type parameters of two generic declarations by position and matches their
		/// activated types; for example, formal IEnumerable&lt;T&gt; against a found
		/// IEnumerable&lt;string&gt; matches T with string. Differing counts or a non-generic side
		/// fail. The first failing pair stops the loop, leaving earlier bindings for the caller to
		/// clear.
		/// </summary>
		private static bool CollectInferredTypes(ISourceTreeResolver resolver, IGenericElement source, IGenericElement type, Hashtable inferredTypes) {
			if(source == null || type == null)
				return false;
			if(!source.IsGeneric || !type.IsGeneric)
				return false;
			if(source.TypeParameters.Count != type.TypeParameters.Count)
				return false;
			int count = source.TypeParameters.Count;
			for(int index = 0; index < count; index++) {
				ITypeParameter sourceTypeParameter = source.TypeParameters[index];
				ITypeParameter typeTypeParameter = type.TypeParameters[index];
				ITypeReferenceExpression sourceTypeReference = sourceTypeParameter.ActivatedType;
				ITypeReferenceExpression typeTypeReference = typeTypeParameter.ActivatedType;
				if(!CollectInferredTypes(resolver, sourceTypeReference, typeTypeReference, inferredTypes)) return false;
			}
			return true;
		}
		/// <summary>
		/// True when the declaration is IList&lt;&gt;, ICollection&lt;&gt; or IEnumerable&lt;&gt;,
		/// the interfaces ReduceArrays lets an array match; an unresolved reference gives false.
		/// </summary>
		private static bool IsArrayInterface(ISourceTreeResolver resolver, ITypeReferenceExpression reference) {
			IElement declaration = reference.GetDeclaration();
			if(declaration == null)
				return false;
			string fullName = declaration.FullName;
			return string.Compare(fullName, STR_ListPath, true) == 0
				|| string.Compare(fullName, STR_CollectionPath, true) == 0
				|| string.Compare(fullName, STR_EnumerablePath, true) == 0;
		}
		/// <summary>
		/// Both must be arrays of equal rank, such as int[,] and string[,]; element types are not
		/// compared here.
		/// </summary>
		private static bool IsEqualArrays(ITypeReferenceExpression first, ITypeReferenceExpression second) {
			if(first == null || second == null)
				return false;
			if(!first.IsArrayType || !second.IsArrayType)
				return false;
			return first.Rank == second.Rank;
		}
		private static bool IsDifferentArrays(ITypeReferenceExpression first, ITypeReferenceExpression second) {
			if(first == null || second == null)
				return false;
			if(!first.IsArrayType && !second.IsArrayType) return false;
			if(first.IsArrayType != second.IsArrayType) return true;
			return first.Rank != second.Rank;
		}
		/// <summary>
		/// Shared pointers count as pointers, so a shared and a plain pointer pair up and are
		/// matched on their pointee types.
		/// </summary>
		private static bool IsPointer(ITypeReferenceExpression reference) {
			return (reference.TypeReferenceType == TypeReferenceType.Pointer) || 
				(reference.TypeReferenceType == TypeReferenceType.SharedPointer);
		}
		private static bool IsPointers(ITypeReferenceExpression first, ITypeReferenceExpression second) {
			if(first == null || second == null)
				return false;
			return IsPointer(first) && IsPointer(second);
		}
		/// <summary>
		/// True only when exactly one side is a pointer, which CollectInferredTypes treats as a
		/// mismatch.
		/// </summary>
		private static bool UnEqualPointers(ITypeReferenceExpression first, ITypeReferenceExpression second) {
			if(first == null || second == null)
				return false;
			bool isFirstPointer = IsPointer(first);
			bool isSecondPointer = IsPointer(second);
			if(!isFirstPointer && !isSecondPointer) return false;
			return isFirstPointer != isSecondPointer;
		}
		/// <summary>
		/// Finds the generic member or type whose type parameters a reference may name, starting
		/// from the resolve point when there is one. It returns null when the enclosing element is
		/// not generic.
		/// </summary>
		private static IGenericElement GetParentGeneric(IElement element) {
			if(element == null) return null;
			if(element is IHasResolvePoint) {
				IElement resolvePoint = ((IHasResolvePoint)element).ResolvePoint;
				if(resolvePoint != null)
					element = resolvePoint;
			}
			IElement parentElement = element.ParentMember;
			if(parentElement == null)
				parentElement = element.ParentType;
			if(parentElement == null) 
				return null;
			return parentElement as IGenericElement;
		}
		private static bool IsTypeParameter(ITypeReferenceExpression reference) {
			return reference.IsTypeParameter(GetParentGeneric(reference));
		}
		private static bool ContainsTypeParameters(ITypeReferenceExpression reference) {
			return ContainsTypeParameters(GetParentGeneric(reference), reference);
		}
		private static bool ContainsTypeParameters(IGenericElement generic, ITypeReferenceExpression reference) {
			return reference.UsesTypeParameters(generic);
		}
		/// <summary>
		/// Depth-first search through the type and its bases for a full name equal to typeToFind's,
		/// compared case-sensitively. It returns the element found in the hierarchy, so that
		/// element's type parameters carry that hierarchy's activated types.
		/// </summary>
		private static ITypeElement FindInBaseTypes(ISourceTreeResolver resolver, ITypeElement type, ITypeElement typeToFind) {
			if(type == null || typeToFind == null)
				return null;
			if(((IElement)type).FullName == ((IElement)typeToFind).FullName)
				return type;
			ITypeElement []baseTypes = type.GetBaseTypes(resolver);
			if(baseTypes == null)
				return null;
			int count = baseTypes.Length;
			for(int index = 0; index < count; index++) {
				ITypeElement result = FindInBaseTypes(resolver, baseTypes[index], typeToFind);
				if(result != null)
					return result;
			}
			return null;
		}
		private static ITypeElement GetDeclaration(ISourceTreeResolver resolver, ITypeReferenceExpression reference) {
			return resolver.ResolveType(reference) as ITypeElement;
		}
		/// <summary>
		/// Wraps a clone of the source once per rank in list order, so ranks[0] becomes the
		/// innermost level; the result takes the source's parent.
		/// </summary>
		private static ITypeReferenceExpression CreateArrayReference(ITypeReferenceExpression source, ArrayList ranks) {
			if(source == null || ranks == null || ranks.Count == 0)
				return source;
			ITypeReferenceExpression result = ((IElement)source).Clone() as ITypeReferenceExpression;
			int count = ranks.Count;
			for(int i = 0; i < count; i++) {
				result = result.CreateArrayReference((int)ranks[i]);
			}
			((IElementModifier)result).SetParent(((IElement)source).Parent);
			return result;
		}
		/// <summary>
		/// Reverses the nesting of a jagged array; non-arrays and single-level arrays come back
		/// unchanged. Trace: rank 1 over rank 2 over int collects [1, 2] and rebuilds int, then
		/// rank 1, with rank 2 outermost.
		/// </summary>
		private static ITypeReferenceExpression InvertArray(ITypeReferenceExpression reference) { 
			if(reference == null || reference.BaseType == null || !reference.BaseType.IsArrayType)
				return reference;
			ArrayList ranks = new ArrayList();
			ITypeReferenceExpression intermediateReference = reference;
			while(intermediateReference != null && intermediateReference.IsArrayType) {
				ranks.Add(intermediateReference.Rank);
				intermediateReference = intermediateReference.BaseType;
			}
			return CreateArrayReference(intermediateReference, ranks);
		}
		/// <summary>
		/// Strips shared array levels and lets an array actual match an IList, ICollection or
		/// IEnumerable formal through its first type argument: IEnumerable&lt;T&gt; against int[]
		/// leaves T and int. It succeeds when the formal ends as a non-array. An actual left as an
		/// array is allowed, so T against int[] later binds T to int[]. A formal array against a
		/// non-array breaks out still an array and fails.
		/// </summary>
		private static bool ReduceArrays(ISourceTreeResolver resolver, ref ITypeReferenceExpression source, ref ITypeReferenceExpression type) {
			if(source == null || type == null)
				return false;
			if(!source.IsArrayType && !type.IsArrayType)
				return true;
			source = InvertArray(source);
			type = InvertArray(type);
			if(source == null || type == null)
				return false;
			while (type != null && source != null && (source.IsArrayType || type.IsArrayType)) {
				if(IsEqualArrays(source, type)) {
					source = source.BaseType;
					type = type.BaseType;
				}
				else {
					if(type.IsArrayType && IsArrayInterface(resolver, source)) {
						type = type.BaseType;
						// An interface reference without type arguments has nothing to step into,
						// so matching fails.
						if(source.TypeArguments == null || source.TypeArguments.Count == 0)
							return false;
						source = source.TypeArguments[0];
					}
					else break;
				}
			}
			return source != null && !source.IsArrayType;
		}
		private static bool CollectInferredTypes(ISourceTreeResolver resolver, ITypeReferenceExpression source, ITypeReferenceExpression type, Hashtable inferredTypes) {
			if(source == null || type == null)
				return false;
			// Pointers are matched on their pointee types; if only one side is a pointer, matching
			// fails.
			if(IsPointers(source, type))
				return CollectInferredTypes(resolver, source.BaseType, type.BaseType, inferredTypes);
			if(UnEqualPointers(source, type)) return false;
			if(!ReduceArrays(resolver, ref source, ref type))
				return false;
			// Binds on first sight; a repeat must agree by full name, so Dictionary<T,T> against
			// Dictionary<int,string> fails.
			if(IsTypeParameter(source)) {
				string name = source.Name;
				if(inferredTypes.Contains(name)) {
					ITypeReferenceExpression defaultType = inferredTypes[name] as ITypeReferenceExpression;
					return defaultType != null && defaultType.FullName == type.FullName;
				}
				inferredTypes.Add(name, type);
				return true;
			}
			// Both sides are resolved to declarations. If the formal uses no type parameters, the
			// two only need to be equal types; otherwise matching recurses into their type
			// arguments.
			ITypeElement sourceTypeElement = GetDeclaration(resolver, source);
			ITypeElement typeTypeElement = GetDeclaration(resolver, type);
			if(sourceTypeElement == null || typeTypeElement == null)
				return false;
			typeTypeElement = FindInBaseTypes(resolver, typeTypeElement, sourceTypeElement);
			if(typeTypeElement == null)
				return false;
			if(!ContainsTypeParameters(source))
				return TypeComparer.TypesAreEqual(resolver, sourceTypeElement, typeTypeElement);
			return CollectInferredTypes(resolver, (IGenericElement)sourceTypeElement, (IGenericElement)typeTypeElement, inferredTypes);			
		}
		/// <summary>
		/// A type reference is returned as is. A type declaration becomes a full type reference
		/// placed under its source file, converted to the lite model and given the declaration's
		/// parent. Anything else gives null, which fails inference.
		/// </summary>
		private static ITypeReferenceExpression ConvertToTypeReference(IElement element) {
			if(element is ITypeReferenceExpression)
				return (ITypeReferenceExpression)element;
			if(element is ITypeElement) {
				TypeReferenceExpression reference = SourceModelUtils.CreateTypeReference((ITypeElement)element);
				SourceFile sourceFile = element.GetParent(LanguageElementType.SourceFile) as SourceFile;
				if(sourceFile != null) reference.SetParent(sourceFile);
				LiteConverter converter = new LiteConverter();
				LiteTypeReferenceExpression result = converter.ConvertElement(reference) as LiteTypeReferenceExpression;
				if(result == null) return result;
				((IElementModifier)result).SetParent(element.Parent);
				return result;
			}
			return null;
		}
		/// <summary>
		/// Reads the type parameters of the generic member that owns the first parameter; null for
		/// an empty list or a non-generic owner.
		/// </summary>
		private ITypeParameterCollection GetTypeParameters(IParameterElementCollection parameters) {
			if(parameters == null || parameters.Count == 0)
				return null;
			IParameterElement parameter = parameters[0];
			IGenericElement generic = parameter.ParentMember as IGenericElement;
			if(generic == null || !generic.IsGeneric)
				return null;
			return generic.TypeParameters;
		}
		/// <summary>
		/// Maps each type parameter name to the explicit type argument at its position; differing
		/// counts or a missing side give an empty map, never a partial one.
		/// </summary>
		private Hashtable GetDefaultTypeParametersTypes(IParameterElementCollection parameters, IExpressionCollection typeArguments) {
			Hashtable result = new Hashtable();			
			ITypeParameterCollection parameterCollection = GetTypeParameters(parameters);
			if(parameterCollection == null || typeArguments == null || parameterCollection.Count != typeArguments.Count)
				return result;
			int count = parameterCollection.Count;
			for(int index = 0; index < count; ++index)
				result.Add(parameterCollection[index].Name, typeArguments[index]);
			return result;
		}
		#region Public methods
		/// <summary>
		/// Clears the table on failure, so callers never see bindings from a partial match.
		/// </summary>
		public static bool MakeInferring(ISourceTreeResolver resolver, ITypeReferenceExpression source, IElement type, out Hashtable inferredTypes) {
			inferredTypes = new Hashtable();
			ITypeReferenceExpression typeReference = ConvertToTypeReference(type);
			bool result = CollectInferredTypes(resolver, source, typeReference, inferredTypes);
			if(!result)
				inferredTypes.Clear();
			return result;
		}
		/// <summary>
		/// Walks parameters in order and stops with success at the first params array, optional
		/// parameter or missing argument; every parameter before that point must infer.
		/// </summary>
		public static bool MakeInferring(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments, Hashtable argumentTypes, out Hashtable inferredTypes) {
			inferredTypes = new Hashtable();
			if(resolver == null || member == null)
				return false;
			IWithParameters withParameters = member as IWithParameters;
			if(withParameters == null)
				return false;
			int count = withParameters.Parameters.Count;
			for(int index = 0; index < count; index++) {
				IParameterElement parameter = withParameters.Parameters[index];				
				if(parameter.IsParamArray || parameter.IsOptional)
					return true;
				String signaturePart = LiteModelUtils.GetSignaturePart(parameter);
				IExpression argument = ArgumentsHelper.GetArgument(arguments, index, signaturePart, false);
				if(argument == null)
					return true;
				IElement argumentType = null;
				// With a caller table, argument types are looked up by argument expression, and a
				// missing entry fails instead of falling back to resolving.
				if(argumentTypes != null)
					argumentType = argumentTypes[argument] as IElement;
				else
					argumentType = ArgumentsHelper.ResolveExpression(resolver, argument);
				if(argumentType == null)
					return false;
				Hashtable parameterInferredTypes;
				if(MakeInferring(resolver, parameter.Type, argumentType, out parameterInferredTypes)) {
					// First binding wins: a type parameter bound by an earlier parameter keeps
					// that type, and a later one is dropped without a conflict check.
					foreach(DictionaryEntry item in parameterInferredTypes) {
						string parameterName = (string)item.Key;
						if(!inferredTypes.Contains(parameterName))
							inferredTypes.Add(item.Key, item.Value);
					}
				}
				else {
					// One failing parameter discards every binding, including those from earlier
					// parameters.
					inferredTypes.Clear();
					return false;
				}
			}
			return true;
		}
		#endregion
	}
}
