/*
 * Decides, for elements of a parsed source tree, whether two types are equal and whether a value
 * of one type converts to another implicitly (widening) or explicitly (narrowing). The public
 * entry points first reduce each element to a type reference or type declaration, resolve
 * references through the ISourceTreeResolver, and then run an ordered chain of rules: equality,
 * the language service's built-in conversion tables, inheritance, arrays, enums, nullables,
 * user-defined conversion operators and generic variance. TypesAreEqual passes one Hashtable of
 * already-visited type parameter names through its whole recursion, so constraints that refer back
 * to their own parameter still end. The only shared state is a static table of numeric type names,
 * filled once by the static constructor before any method runs.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	/// <summary>
	/// Every member is static and the parameterless constructor is private, so the class is used
	/// only through its static methods and is never instantiated.
	/// </summary>
	public class TypeComparer
	{
		/// <summary>
		/// These names are compared case-insensitively in IsArrayInterface, so the lowercase
		/// "system" prefix still matches the normal casing; the `1 suffix marks the generic form
		/// with exactly one type parameter.
		/// </summary>
		const string STR_ListPath = "system.collections.generic.IList`1";
		const string STR_CollectionPath = "system.collections.generic.ICollection`1";
		const string STR_EnumerablePath = "system.collections.generic.IEnumerable`1";

		/// <summary>
		/// Keys are exact full CLR names of the integral and floating-point types plus Decimal; the
		/// values are empty strings, because TypeIsNumeric only tests key membership. Char, Boolean
		/// and IntPtr are not keys, so they never count as numeric.
		/// </summary>
		static Hashtable _NumericTypesTable;

		/// <summary>
		/// The static constructor runs before the first use of the class, so the numeric table is
		/// populated before TypeIsNumeric can read it.
		/// </summary>
		static TypeComparer()
		{
			DefineNumericTypesTable();
		}

		TypeComparer()
		{
		}


		#region Type checking methods

		static void DefineNumericTypesTable()
		{
			_NumericTypesTable = new Hashtable();
			_NumericTypesTable.Add("System.Byte", string.Empty);
			_NumericTypesTable.Add("System.SByte", string.Empty);
			_NumericTypesTable.Add("System.Int16", string.Empty);
			_NumericTypesTable.Add("System.UInt16", string.Empty);
			_NumericTypesTable.Add("System.Int32", string.Empty);
			_NumericTypesTable.Add("System.UInt32", string.Empty);
			_NumericTypesTable.Add("System.Int64", string.Empty);
			_NumericTypesTable.Add("System.UInt64", string.Empty);
			_NumericTypesTable.Add("System.Single", string.Empty);
			_NumericTypesTable.Add("System.Double" , string.Empty);
			_NumericTypesTable.Add("System.Decimal", string.Empty);
		}

		/// <summary>
		/// A null type is never built-in; otherwise the decision is made on the element's full name
		/// by the string overload.
		/// </summary>
		static bool TypeIsBuiltIn(IElement start, IElement aType)
		{
			if(aType == null)
				return false;

			return TypeIsBuiltIn(start, aType.FullName);
		}

		/// <summary>
		/// Asks the language service three questions in turn: the language of the start element,
		/// the simple name that language uses for the full name, and whether that simple name is
		/// built-in. Any step that yields null or an empty string ends the check with false, so an
		/// element whose language cannot be determined is never treated as built-in.
		/// </summary>
		static bool TypeIsBuiltIn(IElement start, String aType)
		{
			if (string.IsNullOrEmpty(aType))
				return false;

			string languageID = ParserServices.LanguageService.GetLanguageID(start);
			if (string.IsNullOrEmpty(languageID))
				return false;

			string simpleTypeName = ParserServices.LanguageService.GetSimpleTypeName(aType, languageID, true);
			if (string.IsNullOrEmpty(simpleTypeName))
				return false;

			return ParserServices.LanguageService.IsBuiltInType(simpleTypeName, languageID);
		}

		/// <summary>
		/// Only a type reference expression can carry the reference flag; declarations and other
		/// elements always give false.
		/// </summary>
		static bool IsReference(IElement first)
		{
			if (first == null)
				return false;

			ITypeReferenceExpression r = first as ITypeReferenceExpression;
			return r != null && r.IsReferenceType;
		}

		/// <summary>
		/// As with IsReference, only a type reference expression can report a pointer; any other
		/// element gives false.
		/// </summary>
		static bool IsPointer(IElement first)
		{
			if (first == null)
				return false;

			ITypeReferenceExpression r = first as ITypeReferenceExpression;
			return r != null && r.IsPointerType;
		}

		/// <summary>
		/// Unlike IsPointer and IsReference, an array declaration (IArrayTypeElement) also counts
		/// here, while any other non-reference element gives false.
		/// </summary>
		static bool IsArray(IElement first)
		{
			if (first == null)
				return false;

			ITypeReferenceExpression r = first as ITypeReferenceExpression;
			if (r != null)
				return r.IsArrayType;
			return first is IArrayTypeElement;
		}

		/// <summary>
		/// Converts the enum's underlying type name to a PrimitiveType and resolves it from the
		/// start element, so the result is a declaration seen from the expression's own context.
		/// Null is returned if any input is null or no name is available.
		/// </summary>
		static IElement GetUnderlyingType(ISourceTreeResolver resolver, IElement start, IEnumerationElement enumElement)
		{
			if (resolver == null || start == null || enumElement == null)
				return null;
			string underlyingTypeName = GetUnderlyingTypeName(enumElement);
			if (string.IsNullOrEmpty(underlyingTypeName))
				return null;
			PrimitiveType primitiveType = PrimitiveTypeUtils.ToPrimitiveType(underlyingTypeName);
			return resolver.Resolve(start, primitiveType);
		}

		/// <summary>
		/// An enum that declares no underlying type is taken as System.Int32; a declared one is
		/// expanded to a full type name by DefaultValueGenerator. The empty string is returned only
		/// when the enum itself is null.
		/// </summary>
		static string GetUnderlyingTypeName(IEnumerationElement type)
		{
			if (type == null)
				return string.Empty;

			string result = "System.Int32";
			if (type.UnderlyingType != null && type.UnderlyingType != string.Empty)
			{
				result = DefaultValueGenerator.GetFullTypeName(type.UnderlyingType);
			}
			return result;
		}

		/// <summary>
		/// The underlying type name is resolved from the enum's own declaration before it is
		/// compared with first, so first must resolve to that same declaration for the result to be
		/// true.
		/// </summary>
		static bool IsUnderlyingType(ISourceTreeResolver resolver, IElement first, IEnumerationElement second)
		{
			if (first == null || second == null)
				return false;
			string underlyingTypeName = GetUnderlyingTypeName(second);
			IElement underlyingType = resolver.ResolveType(second, underlyingTypeName);
			if (underlyingType == null)
				return false;
			return TypesAreEqual(resolver, first, underlyingType);
		}

		/// <summary>
		/// Both names are checked against the language of the start element; one non-built-in name
		/// makes the pair fail.
		/// </summary>
		static bool TypesAreBuiltIn(IElement start, string first, string second)
		{
			return TypeIsBuiltIn(start, first) && TypeIsBuiltIn(start, second);
		}

		static bool TypesAreBuiltIn(IElement start, IElement srcType, IElement destType)
		{
			if (srcType == null || destType == null)
				return false;
			return TypesAreBuiltIn(start, srcType.FullName, destType.FullName);
		}

		static bool TypeIsEnum(IElement aType)
		{
			return aType != null && aType is IEnumerationElement;
		}

		/// <summary>
		/// The lookup is by exact, case-sensitive full name, so a type is numeric only when its
		/// FullName is one of the eleven keys in the table.
		/// </summary>
		static bool TypeIsNumeric(IElement aType)
		{
			if (aType == null || aType.FullName == null || aType.FullName == String.Empty)
				return false;
			string typeName = aType.FullName;

			return _NumericTypesTable.ContainsKey(typeName);
		}

		/// <summary>
		/// Matches only the exact full name System.IntPtr; a null or empty name gives false.
		/// </summary>
		static bool TypeIsIntPtr(IElement type)
		{
			if (type == null || type.FullName == null || type.FullName == String.Empty)
				return false;
			return type.FullName == "System.IntPtr";
		}

		/// <summary>
		/// Matches only the exact full names System.Int32 and System.Int64; these pair with IntPtr
		/// in the narrowing rules below.
		/// </summary>
		static bool TypeIsInt32OrInt64(IElement type)
		{
			if (type == null || type.FullName == null || type.FullName == String.Empty)
				return false;
			string name = type.FullName;
			return name == "System.Int32" || name == "System.Int64";
		}

		/// <summary>
		/// True for an array declaration whose base type is System.Array, or for a type declaration
		/// that is System.Array itself. A type reference expression is neither, so it always gives
		/// false here even when it names an array.
		/// </summary>
		static bool IsSystemArrayType(IElement element)
		{
			if (element is IArrayTypeElement)
			{
				IArrayTypeElement arrayElement = (IArrayTypeElement)element;
				return arrayElement.BaseType != null && ((IElement)arrayElement.BaseType).FullName == "System.Array";
			}
			return element is ITypeElement && element.FullName == "System.Array";
		}

		/// <summary>
		/// Checked in this order: array declarations, type references flagged as arrays, and then
		/// System.Array or arrays deriving from it. A null element gives false.
		/// </summary>
		static bool IsArrayType(IElement element)
		{
			if (element == null)
				return false;
			if (element is IArrayTypeElement)
				return true;
			if (element is ITypeReferenceExpression)
				return ((ITypeReferenceExpression)element).IsArrayType;
			return IsSystemArrayType(element);
		}

		static bool IsArrayTypeReference(IElement element)
		{
			return element is ITypeReferenceExpression && ((ITypeReferenceExpression)element).IsArrayType;
		}

		/// <summary>
		/// Only a type declaration whose full name is exactly System.Object qualifies; a type
		/// reference naming object gives false, so callers pass resolved types.
		/// </summary>
		static bool IsObjectType(IElement element)
		{
			if (element == null)
				return false;
			if (element is ITypeElement)
			{
				if (element.FullName == "System.Object")
					return true;
			}
			return false;
		}

		/// <summary>
		/// System.Void is treated as the type of a null (Nothing) literal; the null-assignment
		/// rules in the conversion checks depend on this.
		/// </summary>
		static bool IsNullType(IElement element)
		{
			return element != null && element.FullName == "System.Void";
		}

		/// <summary>
		/// An array type reference is not an ITypeElement, so the cast below would give null for
		/// it; it is therefore accepted as a reference type before DefaultValueGenerator is asked.
		/// </summary>
		static bool IsReferenceType(IElement element)
		{
			if (IsArrayTypeReference(element))
				return true;
			return DefaultValueGenerator.IsReferenceType(element as ITypeElement);
		}

		static bool IsValueType(IElement element)
		{
			return DefaultValueGenerator.IsValueType(element as ITypeElement);
		}

		/// <summary>
		/// Any element that is neither a struct nor an interface counts as a class here, including
		/// a null element.
		/// </summary>
		static bool IsClassType(IElement element)
		{
			return !(element is IStructElement) && !(element is IInterfaceElement);
		}

		/// <summary>
		/// Peels every array layer through BaseType before resolving, so a reference to int[][]
		/// resolves to the declaration of int; null is returned if the chain ends before a
		/// non-array layer.
		/// </summary>
		static IElement ResolveBaseType(ISourceTreeResolver resolver, ITypeReferenceExpression type)
		{
			while (type != null && type.IsArrayType)
				type = type.BaseType;
			if (type == null)
				return null;

			return resolver.ResolveType(type);
		}

		/// <summary>
		/// Walks nested array layers in step and fails on the first differing rank. Example: [,][]
		/// against [,][] compares rank 2 with 2, then 1 with 1, then both reach a non-array layer,
		/// so the final test gives true; [] against [][] ends with one side still an array and
		/// gives false.
		/// </summary>
		static bool HasEqualRanks(ITypeReferenceExpression first, ITypeReferenceExpression second)
		{
			while (first != null && first.IsArrayType && second != null && second.IsArrayType)
			{
				if (first.Rank != second.Rank)
					return false;
				first = first.BaseType;
				second = second.BaseType;
			}
			return first.IsArrayType == second.IsArrayType;
		}
		#endregion

		#region Modifier Relations

		/// <summary>
		/// An array declaration always has an element type; for a type reference the reference's
		/// own HasElementType flag decides; any other element gives false.
		/// </summary>
		static bool HasElementType(IElement element)
		{
			if (element == null)
				return false;
			if (element is IArrayTypeElement)
				return true;
			if (!(element is ITypeReferenceExpression))
				return false;
			ITypeReferenceExpression reference = (ITypeReferenceExpression)element;
			return reference.HasElementType;
		}

		/// <summary>
		/// For a type reference this is the type the modifier wraps (the element of an array or the
		/// target of a pointer); for an array declaration it is its element type; anything else
		/// gives null.
		/// </summary>
		static IElement GetElementBaseType(IElement element)
		{
			ITypeReferenceExpression reference = element as ITypeReferenceExpression;
			if (reference != null)
				return reference.BaseType;
			IArrayTypeElement arrayTypeElement = element as IArrayTypeElement;
			if (arrayTypeElement != null)
				return arrayTypeElement.BaseType;
			return null;
		}

		/// <summary>
		/// Gives -1 for anything that is not an array, so two non-array elements compare as equal
		/// ranks in CompareArrayTypeElementRanks.
		/// </summary>
		static int GetArrayTypeElementRank(IElement element)
		{
			ITypeReferenceExpression reference = element as ITypeReferenceExpression;
			if (reference != null && reference.IsArrayType)
				return reference.Rank;
			IArrayTypeElement arrayTypeElement = element as IArrayTypeElement;
			if (arrayTypeElement != null)
				return arrayTypeElement.Rank;
			return -1;
		}

		/// <summary>
		/// This is looser than CompareModifiers: a by-reference modifier on either side is always
		/// accepted, a pointer is accepted against an array and an array against a pointer, and
		/// only the remaining cases need an exact modifier match.
		/// </summary>
		static bool HasImplicitModifiersConversion(IElement first, IElement second)
		{
			bool firstPointer = IsPointer(first);
			bool firstReference = IsReference(first);
			bool firstArray = IsArray(first);
			bool secondPointer = IsPointer(second);
			bool secondReference = IsReference(second);
			bool secondArray = IsArray(second);

			if (firstReference || secondReference)
				return true;

			if (firstPointer)
			{
				if (secondArray)
					return true;
			}
			if (firstArray)
			{
				if (secondPointer)
					return true;
			}
			return CompareModifiers(first, second);
		}

		/// <summary>
		/// Two nulls are equal and one null is not. Elements without an element type have no
		/// modifiers to compare, so they match. Declaration arrays are compared by rank only.
		/// </summary>
		static bool CompareModifiers(IElement first, IElement second)
		{
			if (first == null && second == null)
				return true;
			if (first == null || second == null)
				return false;

			bool firstHasElementType = HasElementType(first);
			bool secondHasElementType = HasElementType(second);

			if (firstHasElementType != secondHasElementType)
				return false;
			if (!firstHasElementType)
				return true;

			if (first is IArrayTypeElement || second is IArrayTypeElement)
				return CompareArrayTypeElementRanks(first, second);

			// Both sides have an element type and neither is an array declaration, and
			// HasElementType is true only for those two kinds, so both casts here give type
			// references.
			ITypeReferenceExpression firstReference = first as ITypeReferenceExpression;
			ITypeReferenceExpression secondReference = second as ITypeReferenceExpression;

			// Arrays need the same rank; other modifiers need the same reference kind and the same
			// volatile and managed flags.
			if (firstReference.IsArrayType)
				return secondReference.IsArrayType && firstReference.Rank == secondReference.Rank;
			
			return firstReference.TypeReferenceType == secondReference.TypeReferenceType &&
				firstReference.IsVolatile == secondReference.IsVolatile &&
				firstReference.IsManaged == secondReference.IsManaged;
		}

		static bool CompareArrayTypeElementRanks(IElement first, IElement second)
		{
			if (first == null || second == null)
				return false;

			int firstElementRank = GetArrayTypeElementRank(first);
			int secondElementRank = GetArrayTypeElementRank(second);

			return firstElementRank == secondElementRank;
		}
		#endregion

		#region Resolving Methods

		/// <summary>
		/// Type references and type declarations pass through unchanged; any other element, such as
		/// a variable or an expression, is replaced by what resolver.ResolveElementType returns for
		/// it.
		/// </summary>
		static IElement ReduceType(ISourceTreeResolver resolver, IElement type)
		{
			if(type == null || type is ITypeReferenceExpression || type is ITypeElement)
				return type;
			return resolver.ResolveElementType(type);
		}

		static void ReduceTypes(ISourceTreeResolver resolver, ref IElement first, ref IElement second)
		{
			first = ReduceType(resolver, first);
			second = ReduceType(resolver, second);
		}


		/// <summary>
		/// A type reference is resolved to its declaration, a declaration is kept, and any other
		/// element yields null.
		/// </summary>
		static void ResolveTypes(ISourceTreeResolver resolver, IElement element, out IElement type)
		{
			type = null;
			if(element is ITypeReferenceExpression)
			{
				type = resolver.ResolveType((ITypeReferenceExpression)element);
				return;
			}
			type = element as ITypeElement;
		}

		/// <summary>
		/// Both outputs are always assigned, to null when an element cannot be resolved; callers
		/// check for null before using them.
		/// </summary>
		public static void ResolveTypes(ISourceTreeResolver resolver, IElement first, IElement second, 
			out IElement firstType, out IElement secondType)
		{
			ResolveTypes(resolver, first, out firstType);
			ResolveTypes(resolver, second, out secondType);
		}

		/// <summary>
		/// Peels consecutive by-reference layers only and returns the first layer that is not a
		/// reference, or null if the chain runs out; non-reference elements are returned unchanged.
		/// </summary>
		static IElement StripFromReferenceModifiers(IElement type)
		{
			if(!(type is ITypeReferenceExpression))
				return type;

			ITypeReferenceExpression reference = (ITypeReferenceExpression)type;
			while(reference != null)
			{
				if(!IsReference(reference))
					break;
				reference = reference.BaseType;
			}
			return reference;
		}
		#endregion

		/// <summary>
		/// True only for the one-parameter generic IList, ICollection and IEnumerable; these are
		/// the interfaces a single-dimensional array converts to.
		/// </summary>
		static bool IsArrayInterface(ITypeElement type)
		{
			if(type == null)
				return false;
			string name = type.FullName;
			return string.Compare(name, STR_ListPath, true) == 0 || 
				string.Compare(name, STR_CollectionPath, true) == 0 || 
				string.Compare(name, STR_EnumerablePath, true) == 0;
		}

		/// <summary>
		/// The destination must be nullable. A null literal converts to any nullable type, and
		/// otherwise the underlying types must convert. Example: int to int? has no source element
		/// type, so int itself is used, and int converts to int; int? to long? compares int with
		/// long.
		/// </summary>
		static bool HasImplicitNullableConvertion(ISourceTreeResolver resolver, IElement srcTypeDec,
			IElement srcExpr, IElement dstTypeDec)
		{
			if(resolver == null || srcTypeDec == null || dstTypeDec == null)
				return false;

			IElement srcElementType = LiteModelUtils.GetNullableElementType(resolver, srcTypeDec);
			IElement destElementType = LiteModelUtils.GetNullableElementType(resolver, dstTypeDec);
			bool srcNullable = srcElementType !=  null;
			bool destNullable = destElementType !=  null;

			if(!destNullable)
				return false;

			if(srcElementType == null)
				srcElementType = srcTypeDec;

			if(!srcNullable && IsNullType(srcTypeDec))
				return true;

			return HasImplicitConversion(resolver, srcElementType, srcExpr, destElementType);
		}

		/// <summary>
		/// At least one side must be nullable, and each side is unwrapped when it is. A null
		/// literal converts to a nullable destination, and otherwise the unwrapped types must have
		/// an explicit conversion. Example: long? to int compares long with int.
		/// </summary>
		static bool HasExplicitNullableConvertion(ISourceTreeResolver resolver, IElement srcTypeDec, IElement dstTypeDec)
		{
			if(resolver == null || srcTypeDec == null || dstTypeDec == null)
				return false;

			IElement srcElementType = LiteModelUtils.GetNullableElementType(resolver, srcTypeDec);
			IElement dstElementType = LiteModelUtils.GetNullableElementType(resolver, dstTypeDec);
			bool srcNullable = srcElementType !=  null;
			bool destNullable = dstElementType !=  null;

			if(!srcNullable && !destNullable)
				return false;

			if(srcElementType == null)
				srcElementType = srcTypeDec;
			if(dstElementType == null)
				dstElementType = dstTypeDec;

			if(destNullable)
			{
				if(!srcNullable && IsNullType(srcTypeDec))
					return true;
				return HasExplicitConversion(resolver, srcElementType, dstElementType);
			}
			
			return HasExplicitConversion(resolver, srcElementType, dstElementType);
		}

		/// <summary>
		/// The comparison is case-sensitive, which is why both "String" and "string" are listed;
		/// only these five exact spellings count as string names.
		/// </summary>
		static bool IsStringType(string typeName)
		{
			if (string.IsNullOrEmpty(typeName))
				return false;
			return 
				string.Compare(typeName, "String", false) == 0 ||
				string.Compare(typeName, "string", false) == 0 ||
				string.Compare(typeName, "wstring", false) == 0 ||
				string.Compare(typeName, "basic_string", false) == 0 ||
				string.Compare(typeName, "basic_string`3", false) == 0;
		}

		/// <summary>
		/// Only a declaration whose full name is exactly std.string qualifies.
		/// </summary>
		static bool IsStdStringTypeElement(IElement element)
		{
			ITypeElement type = element as ITypeElement;
			if (type == null)
				return false;
			string typeName = type.FullName;
			if (string.IsNullOrEmpty(typeName))
				return false;
			return string.Compare(typeName, "std.string", false) == 0;
		}

		/// <summary>
		/// Applies only inside C++ code. A pointer to char converts to std.string. Otherwise, after
		/// stripping one pointer layer, both the source reference name and the destination
		/// declaration name must be string names. Example: char* to std.string is accepted at the
		/// first check.
		/// </summary>
		static bool HasCppStringsConvertion(IElement start, IElement srcType, IElement destType)
		{
			if (srcType == null || destType == null)
				return false;
			if (!ParserServices.IsInCPlusPlus(start))
				return false;
			ITypeReferenceExpression reference = srcType as ITypeReferenceExpression;
			ITypeReferenceExpression baseReference;
			if (reference != null && reference.IsPointerType)
			{
				baseReference = reference.BaseType;
				if (string.Compare(baseReference.Name, "char", false) == 0 && IsStdStringTypeElement(destType))
					return true;
				reference = reference.BaseType;
			}
			if (reference == null || !IsStringType(reference.Name))
				return false;
			ITypeElement type = destType as ITypeElement;
			if (type == null || !IsStringType(type.Name))
				return false;

			return true;
		}

		/// <summary>
		/// A convenience overload that passes no source expression, so the expression-based rules
		/// (VB enum values, zero literals) cannot apply.
		/// </summary>
		public static bool HasTopLevelImplicitConvertion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			return HasTopLevelImplicitConvertion(resolver, srcType, (IElement)null, destType);
		}

		/// <summary>
		/// Accepts a direct element reference, or the target of a cast expression when that target
		/// is an element reference; anything else gives null.
		/// </summary>
		static IElementReferenceExpression GetElementReferenceExpression(IElement srcExpr)
		{
			IElementReferenceExpression reference = srcExpr as IElementReferenceExpression;
			if (reference != null)
				return reference;
			ITypeCastExpression exp = srcExpr as ITypeCastExpression;
			if (exp == null)
				return reference;
			reference = exp.Target as IElementReferenceExpression;
			return reference;
		}

		/// <summary>
		/// Only the numeric primitive types can receive an enum member value; Bool, Void and every
		/// other primitive type are rejected.
		/// </summary>
		static bool IsValidTypeForEnumCasting(PrimitiveType destPrimitiveType)
		{
			switch (destPrimitiveType)
			{
				case PrimitiveType.Sbyte:
				case PrimitiveType.Byte:
				case PrimitiveType.Int16:
				case PrimitiveType.Uint16:
				case PrimitiveType.Int32:
				case PrimitiveType.Uint32:
				case PrimitiveType.Int64:
				case PrimitiveType.Uint64:
				case PrimitiveType.Float:
				case PrimitiveType.Double:
				case PrimitiveType.Decimal:
					return true;
				case PrimitiveType.Void:
				case PrimitiveType.Bool:
				default:
					return false;
			}
		}

		/// <summary>
		/// In Visual Basic, a reference to an enum member whose value is a primitive literal
		/// converts to a numeric type when that value lies within the target's range. Example: a
		/// member whose value literal is 300, checked against Int16, is accepted if 300 lies
		/// between the minimum and maximum reported for Int16.
		/// </summary>
		static bool HasVBEnumConversion(ISourceTreeResolver resolver, IElement srcExpr, IElement destType)
		{
			ITypeElement dest = destType as ITypeElement;
			if (dest == null)
				return false;
			PrimitiveType destPrimitiveType = PrimitiveTypeUtils.ToPrimitiveType(dest.FullName);
			if (destPrimitiveType == PrimitiveType.Unknown || !IsValidTypeForEnumCasting(destPrimitiveType))
				return false;
			IElementReferenceExpression reference = GetElementReferenceExpression(srcExpr);
			if (reference == null)
				return false;
			IEnumElement firstDeclaration = resolver.FindFirstDeclaration(reference) as IEnumElement;
			if (firstDeclaration == null)
				return false;
			IPrimitiveExpression expr = ArgumentsHelper.GetEnumElementValueExpression(firstDeclaration) as IPrimitiveExpression;

			if (expr == null || expr.Value == null)
				return false;
			// These initial zeros are replaced by the out arguments of GetMinAndMaxValues before
			// they are read.
			decimal maxValue = 0;
			decimal minValue = 0;
			PrimitiveTypeUtils.GetMinAndMaxValues(destPrimitiveType, out minValue, out maxValue);

			decimal destValue = Convert.ToDecimal(expr.Value);
			return destValue >= minValue && destValue <= maxValue;
		}

		/// <summary>
		/// The core ordered rule chain for implicit conversion, without user-defined operators on
		/// the outer types. Its order matters: several branches return at once, so a rule placed
		/// later is never reached for those sources.
		/// </summary>
		static bool HasTopLevelImplicitConvertion(ISourceTreeResolver resolver, IElement srcType,
			IElement srcExpr, IElement destType)
		{
			if(resolver == null || srcType == null || destType == null)
				return false;
			IElement first = null;
			IElement second = null;
			// Two elements that both fail to resolve count as convertible, while exactly one
			// unresolved side does not.
			ResolveTypes(resolver, srcType, destType, out first, out second);
			if(first == null && second == null)
				return true;
			if(first == null || second == null)
				return false;

			// A dynamic type on either side accepts any conversion before any other rule is tried.
			if(first is IDynamicTypeElement || second is IDynamicTypeElement)
				return true;

			if(TypesAreEqual(resolver, first, second))
				return true;

			if (ParserServices.IsInVisualBasic(srcExpr) && HasVBEnumConversion(resolver, srcExpr, second))
				return true;

			// The unresolved srcType is tested here, because an array type reference resolves to
			// its element type and would no longer look like an array.
			if(IsArrayType(srcType))
			{
				// Any array converts to object and to System.Array.
				if(IsObjectType(second) || IsSystemArrayType(second))
					return true;
				if(!IsSystemArrayType(srcType))
				{
					// An array also converts to whatever the System.Array declaration converts to,
					// so the interfaces System.Array implements are accepted.
					ITypeElement system = resolver.ResolveSystemArray(srcExpr);
					if (system != null && HasImplicitConversion(resolver, system, srcExpr, second))
						return true;
				}
				// In Visual Basic, a System.Array value is accepted where any array type is
				// expected.
				if (ParserServices.IsInVisualBasic(srcType) && IsSystemArrayType(srcType) && IsArrayType(destType))
					return true;
				// A single-dimensional array converts to IList<T>, ICollection<T> or
				// IEnumerable<T> when its elements convert to T. Example: string[] to
				// IEnumerable<object> tests string against object. When that interface has one
				// type parameter, this result is returned and no later rule runs.
				int rank = GetArrayTypeElementRank(srcType);
				ITypeElement secondTypeDec = second as ITypeElement;
				if(rank == 1 && IsArrayInterface(secondTypeDec))
				{
					IElement elemType = GetElementBaseType(srcType);
					if(destType != null && secondTypeDec.TypeParameters != null && secondTypeDec.TypeParameters.Count == 1)
						return HasImplicitConversion(resolver, elemType, srcExpr, secondTypeDec.TypeParameters[0].ActivatedType);
				}
			}

			// For a built-in source, the only conversion to an enum is a zero literal, as in
			// assigning 0 to an enum variable; otherwise the widening table of the expression's
			// language is asked, skipping language mapping, with full type names.
			if(TypeIsBuiltIn(srcExpr, first))
			{
				if(TypeIsEnum(second))
					return IsZeroExpression(srcExpr);
				if(BuildInTypeHasWideningConversion(first.FullName, second.FullName, ParserServices.LanguageService.GetLanguageID(srcExpr), true))
					return true;
			}

			if(TypeIsDerivedFrom(resolver, first, second))
				return true;

			// Any type that reaches this point, arrays included, converts to object.
			if(IsObjectType(second))
				return true;

			// An enum source returns here: only VB widening to its underlying type, a nullable
			// wrapping, or a user-defined operator can succeed, and the remaining rules are not
			// tried.
			if(TypeIsEnum(first))
			{
				return EnumTypeHasWideningConversion(srcExpr, first as IEnumerationElement, second) ||
					HasImplicitNullableConvertion(resolver, first, srcExpr, second) ||
					HasImplicitOperatorConvertion(resolver, first, srcExpr, second);
			}

			// A null literal converts to any destination in Visual Basic, and elsewhere to
			// reference types and pointers.
			if(IsNullType(first))
			{
				if(ParserServices.IsInVisualBasic(destType)) // Because Colorval=Nothing is allowed in VB
					return true;
				if (IsReferenceType(second) || IsPointer(second))
					return true;
			}

			if (HasCppStringsConvertion(srcExpr, first, second))
				return true;

			if(HasImplicitNullableConvertion(resolver, first, srcExpr, second))
				return true;

			if(HasImplicitGenericConversion(resolver, first, second))
				return true;

			return false;
		}

		/// <summary>
		/// Looks first for an operator declared on the destination type and then on the source
		/// type. Each candidate must return the destination type (or a type derived from it) and
		/// take one parameter that the source converts to by the top-level rules.
		/// </summary>
		static bool HasImplicitOperatorConvertion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType)
		{
			if(resolver == null || srcType == null || destType == null)
				return false;

			IElement first = null;
			IElement second = null;
			ResolveTypes(resolver, srcType, destType, out first, out second);
			
			// Arguments are: the type whose members are searched, the required result type, and
			// the source type the parameter must accept.
			if (HasImplicitConversionOperator(resolver, srcExpr, second, second, first))
				return true;
			if (HasImplicitConversionOperator(resolver, srcExpr, first, second, first))
				return true;

			return false;
		}

		/// <summary>
		/// Non-declarations have no members to search, so they give false; the first matching
		/// member found ends the search.
		/// </summary>
		static bool HasImplicitConversionOperator(ISourceTreeResolver resolver, IElement expr, IElement type, IElement destType, IElement paramType)
		{
			ITypeElement typeElement = type as ITypeElement;
			if (typeElement == null)
				return false;
			foreach(IMemberElement member in typeElement.Members)
			{
				if (IsImplicitConversionOperator(resolver, expr, member, destType, paramType))
					return true;
			}
			return false;
		}

		/// <summary>
		/// Unlike the implicit version, the types are not resolved here; callers pass already
		/// resolved declarations. The destination type is searched first, then the source type.
		/// </summary>
		static bool HasExplicitOperatorConvertion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			if(resolver == null || srcType == null || destType == null)
				return false;

			if (HasExplicitOperatorConvertion(resolver, destType, destType, srcType))
				return true;
			if (HasExplicitOperatorConvertion(resolver, srcType, destType, srcType))
				return true;

			return false;
		}

		/// <summary>
		/// Scans every member of the declaration; the first explicit operator that matches ends the
		/// scan with true.
		/// </summary>
		static bool HasExplicitOperatorConvertion(ISourceTreeResolver resolver, IElement type, IElement destType, IElement paramType)
		{
			ITypeElement typeElement = type as ITypeElement;
			if (typeElement == null)
				return false;
			foreach(IMemberElement member in typeElement.Members)
			{
				if (IsExplicitConversionOperator(resolver, member, destType, paramType))
					return true;
			}
			return false;
		}

		/// <summary>
		/// A match must be a class operator marked as an implicit cast, return destType or a type
		/// derived from it, and have exactly one parameter.
		/// </summary>
		static bool IsImplicitConversionOperator(ISourceTreeResolver resolver, IElement expr, IMemberElement member, IElement destType, IElement paramType)
		{
			IMethodElement method = member as IMethodElement;
			if (method == null)
				return false;
			if (!method.IsClassOperator)
				return false;
			if (!method.IsImplicitCast)
				return false;
			if (!TypesAreEqual(resolver, method.Type, destType) && !TypeIsDerivedFrom(resolver, method.Type, destType))
				return false;
			if (method.Parameters == null || method.Parameters.Count != 1)
				return false;
			IParameterElement param = method.Parameters[0];

			// The parameter only needs to accept paramType through a top-level implicit
			// conversion, so a source that widens to the parameter type is also accepted.
			if (!HasTopLevelImplicitConvertion(resolver, paramType, expr, param.Type))
				return false;

			return true;
		}

		/// <summary>
		/// Same shape as the implicit check, but the parameter's declaration must equal paramType
		/// exactly; a source that would only widen to the parameter does not match.
		/// </summary>
		static bool IsExplicitConversionOperator(ISourceTreeResolver resolver, IMemberElement member, IElement destType, IElement paramType)
		{
			IMethodElement method = member as IMethodElement;
			if (method == null)
				return false;
			if (!method.IsClassOperator)
				return false;
			if (!method.IsExplicitCast)
				return false;
			if (!TypesAreEqual(resolver, method.Type, destType) && !TypeIsDerivedFrom(resolver, method.Type, destType))
				return false;
			if (method.Parameters == null || method.Parameters.Count != 1)
				return false;
			IParameterElement param = method.Parameters[0];
			IElement paramTypeDeclaration = resolver.GetDeclaration(param.Type);
			if (!TypesAreEqual(resolver, paramType, paramTypeDeclaration))
				return false;
			return true;
		}

		/// <summary>
		/// True for a pointer type reference whose pointee is named exactly "void", compared
		/// case-sensitively.
		/// </summary>
		static bool IsVoidPointerTypeReference(IElement element)
		{
			ITypeReferenceExpression typeReference = element as ITypeReferenceExpression;
			if (typeReference == null)
				return false;
			if (!IsPointer(typeReference))
				return false;
			return IsVoidTypeReference(typeReference.BaseType);
		}

		static bool IsVoidTypeReference(ITypeReferenceExpression typeRef)
		{
			if (typeRef == null)
				return false;
			return string.Compare(typeRef.Name, "void", false) == 0;
		}

		/// <summary>
		/// String and Boolean literals never count as zero. Other values are converted to decimal;
		/// if that throws, an int cast is tried, and if that also throws the result is false.
		/// Example: 0.0 gives 0m and true, while 5 gives false.
		/// </summary>
		static bool IsZeroPrimitiveExpression(IExpression expr)
		{
			IPrimitiveExpression exp = expr as IPrimitiveExpression;
			if (exp == null)
				return false;
			if (exp.PrimitiveType == PrimitiveType.String || exp.PrimitiveType == PrimitiveType.Bool)
				return false;
			bool result = false;
			try
			{
				decimal tmp = Convert.ToDecimal(exp.Value);
				result = tmp == 0;
			}
			catch
			{
				try
				{
					int tmp = (int)exp.Value;
					result = tmp == 0;
				}
				catch
				{
					result = false;
				}
			}
			return result;
		}

		static bool IsZeroExpression(IElement element)
		{
			return IsZeroPrimitiveExpression(element as IExpression);
		}

		/// <summary>
		/// The table maps a source type name to a string that lists its widening targets; callers
		/// test a target by searching that string.
		/// </summary>
		static Hashtable GetBuidInTypeImplicitConversionTable(string languageID, bool skipLanguageMapping)
		{
			return ParserServices.LanguageService.GetBuiltInTypeWideningConversionTable(languageID, skipLanguageMapping);
		}

		/// <summary>
		/// Same form as the widening table, holding narrowing targets for the given language.
		/// </summary>
		static Hashtable GetBuidInTypeExplicitConversionTable(string languageID)
		{
			return ParserServices.LanguageService.GetBuiltInTypeNarrowingConversionTable(languageID);
		}

		#region Types relations
		/// <summary>
		/// A null on either side counts as different kinds. Built-in types and enums form one kind
		/// and every other type the other, so int and an enum are the same kind, while int and a
		/// class are not.
		/// </summary>
		public static bool TypesHaveDifferentKinds(IElement first, IElement second)
		{
			if(first == null || second == null)
				return true;
			bool firstIsBuildIn = TypeIsBuiltIn(null, first.FullName) || TypeIsEnum(first);
			bool secondIsBuildIn = TypeIsBuiltIn(null, second.FullName) || TypeIsEnum(second);
			return firstIsBuildIn != secondIsBuildIn;
		}

		/// <summary>
		/// When both are already declarations, DescendsFrom answers directly; otherwise both are
		/// resolved first, and an element that does not resolve to a declaration gives false.
		/// </summary>
		public static bool TypeIsDerivedFrom(ISourceTreeResolver resolver, IElement first, IElement second)
		{
			if(resolver == null || first == null || second == null)
				return false;

			ITypeElement firstType;
			ITypeElement secondType;

			if(first is ITypeElement && second is ITypeElement)
			{
				firstType = (ITypeElement)first;
				secondType = (ITypeElement)second;
				return firstType.DescendsFrom(resolver, secondType);
			}

			IElement firstElement;
			IElement secondElement;
			ResolveTypes(resolver, first, second, out firstElement, out secondElement);

			firstType = firstElement as ITypeElement;
			secondType = secondElement as ITypeElement;
			if(firstType == null || secondType == null)
				return false;
			return firstType.DescendsFrom(resolver, secondType);
		}

		/// <summary>
		/// Interface implementation is answered by the same DescendsFrom walk used for base
		/// classes.
		/// </summary>
		public static bool TypeHasInterface(ISourceTreeResolver resolver, IElement first, IElement second)
		{
			return TypeIsDerivedFrom(resolver, first, second);
		}

		/// <summary>
		/// These obsolete forwards keep older signatures working; this one passes a null start
		/// element to the newer overload.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use EnumTypeHasWideningConversion instead.")]
		public static bool EnumTypeHasImplicitConversion(IEnumerationElement enumType, IElement destType)
		{
			return EnumTypeHasWideningConversion(null, enumType, destType);
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use BuildInTypeHasWideningConversion instead.")]
		public static bool BuildInTypeHasImplicitConversion(IElement srcType, IElement destType)
		{
			return BuildInTypeHasWideningConversion(srcType, destType);
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use BuildInTypeHasWideningConversion instead.")]
		public static bool BuildInTypeHasImplicitConversion(string srcType, string destType)
		{
			return BuildInTypeHasWideningConversion(srcType, destType);
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use BuildInTypesHasNarrowingConversion instead.")]
		public static bool BuildInTypesHasExplicitConversion(IElement srcType, IElement destType)
		{
			return BuildInTypesHasNarrowingConversion(srcType, destType);
		}
		
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use BuildInTypesHasNarrowingConversion instead.")]
		public static bool BuildInTypesHasExplicitConversion(string srcType, string destType)
		{
			return BuildInTypesHasNarrowingConversion(srcType, destType);
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use BuildInTypeHasNarrowingConversion instead.")]
		public static bool BuildInTypeHasExplicitConversion(IElement srcType, IElement destType)
		{
			return BuildInTypeHasNarrowingConversion(srcType, destType);
		}

		#region Implicit conversion
		public static bool EnumTypeHasWideningConversion(IEnumerationElement enumType, IElement destType)
		{
			return EnumTypeHasWideningConversion(null, enumType, destType);
		}

		/// <summary>
		/// Only Visual Basic enums widen here: both the enum's underlying type and the destination
		/// must be built-in, and the VB widening table must list the destination under the
		/// underlying name. In other languages this always gives false.
		/// </summary>
		public static bool EnumTypeHasWideningConversion(IElement start, IEnumerationElement enumType, IElement destType)
		{
			if(enumType == null)
				return false;
			string enumBase = GetUnderlyingTypeName(enumType);
			string destTypeName = destType.FullName;
			if(!TypesAreBuiltIn(start, enumBase, destTypeName))
				return false;

			if(!ParserServices.IsInVisualBasic(start))
				return false;

			if(!BuildInTypeHasWideningConversion(enumBase, destTypeName, ParserServices.LanguageService.GetLanguageID(DotNetLanguageType.VB)))
				return false;
			return true;
		}

		public static bool BuildInTypeHasWideningConversion(IElement srcType, IElement destType)
		{
			if(srcType == null || destType == null)
				return false;
			// The language is taken from the source element before the string overload is called.
			string languageId = ParserServices.LanguageService.GetLanguageID(srcType);
			return BuildInTypeHasWideningConversion(srcType.FullName, destType.FullName, languageId);
		}

		public static bool BuildInTypeHasWideningConversion(string srcType, string destType)
		{
			// Uses the language service's active language when no element gives the context.
			return BuildInTypeHasWideningConversion(srcType, destType, ParserServices.LanguageService.Active);
		}

		public static bool BuildInTypeHasWideningConversion(string srcType, string destType, string languageID)
		{
			return BuildInTypeHasWideningConversion(srcType, destType, languageID, false);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool BuildInTypeHasWideningConversion(string srcType, string destType, string languageID, bool skipLanguageMapping)
		{
			if(string.IsNullOrEmpty(srcType) || string.IsNullOrEmpty(destType))
				return false;
			if(srcType == destType)
				return true;

			Hashtable ht = GetBuidInTypeImplicitConversionTable(languageID, skipLanguageMapping);
			if(ht == null || !ht.ContainsKey(srcType))
				return false;
			string resultStr = (string)ht[srcType];
			if(resultStr == null || resultStr.Length == 0)
				return false;
			return resultStr.IndexOf(destType) >= 0;
		}

		#endregion

		#region Explicit conversion
		/// <summary>
		/// Determines whether exists an explicit conversion from the srcType to the destType.
		/// </summary>
		public static bool BuildInTypesHasNarrowingConversion(IElement srcType, IElement destType)
		{
			if(srcType == null || destType == null)
				return false;
			string languageId = ParserServices.LanguageService.GetLanguageID(srcType);
			return BuildInTypesHasNarrowingConversion(srcType.FullName, destType.FullName, languageId);
		}

		/// <summary>
		/// Determines whether exists an explicit conversion from the srcType to the destType.
		/// </summary>
		public static bool BuildInTypesHasNarrowingConversion(string srcType, string destType)
		{
			return BuildInTypesHasNarrowingConversion(srcType, destType, ParserServices.LanguageService.Active);
		}

		/// <summary>
		/// Determines whether exists an explicit conversion from the srcType to the destType.
		/// </summary>
		public static bool BuildInTypesHasNarrowingConversion(string srcType, string destType, string languageID)
		{
			if(string.IsNullOrEmpty(srcType) || string.IsNullOrEmpty(destType))
				return false;
			if(srcType == destType)
				return true;

			Hashtable ht = GetBuidInTypeExplicitConversionTable(languageID);
			if(ht == null || !ht.ContainsKey(srcType))
				return false;
			string resultStr = (string)ht[srcType];
			if(resultStr == null || resultStr.Length == 0)
				return false;
			return resultStr.IndexOf(destType) >= 0;
		}


		/// <summary>
		/// Determines whether exists an explicit conversion from the srcType to the destType.
		/// </summary>
		public static bool BuildInTypeHasNarrowingConversion(IElement srcType, IElement destType)
		{
			if(srcType == null || destType == null || !TypeIsBuiltIn(null, srcType))
				return false;

			if(TypeIsBuiltIn(null, destType) && !BuildInTypesHasNarrowingConversion(srcType, destType))
				return false;

			if(!TypeIsNumeric(srcType) && TypeIsEnum(destType))
				return false;
			return true;
		}
		#endregion

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use SignatureHelper.FindMatchingMethod instead.")]
		public static IMethodElement FindMatchingMethod(ISourceTreeResolver resolver,
			IElementCollection methods, IDelegateElement delegateType, bool extension)
		{
			// Passes null as the second argument of SignatureHelper.FindMatchingMethod and
			// forwards the rest unchanged.
			return SignatureHelper.FindMatchingMethod(resolver, null, methods, delegateType, extension);
		}

		#region Conversions

		public static bool HasWideningConversion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			return HasWideningConversion(resolver, srcType, (IElement)null, destType);
		}

		/// <summary>
		/// Two null types count as convertible and one null does not. Elements are reduced to types
		/// and by-reference layers are stripped. When both sides have element types, the modifiers
		/// must be compatible and the element types must convert. Example: string[] to object[]
		/// passes the rank check, then tests string against object.
		/// </summary>
		public static bool HasWideningConversion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType)
		{
			if (resolver == null)
				return false;
			if (srcType == null && destType == null)
				return true;
			if (srcType == null || destType == null)
				return false;

			ReduceTypes(resolver, ref srcType, ref destType);

			srcType = StripFromReferenceModifiers(srcType);
			destType = StripFromReferenceModifiers(destType);

			bool firstHasElementType = HasElementType(srcType);
			bool secondHasElementType = HasElementType(destType);
			// A source with an element type but a destination without one falls through to the
			// top-level rules, which is how an array reaches object or IEnumerable<T>.
			if (firstHasElementType)
			{
				if (secondHasElementType)
				{
					if (!HasImplicitModifiersConversion(srcType, destType))
						return false;
					IElement baseType1 = GetElementBaseType(srcType);
					IElement baseType2 = GetElementBaseType(destType);
					return HasImplicitConversion(resolver, baseType1, srcExpr, baseType2);
				}
			}

			if (HasTopLevelImplicitConvertion(resolver, srcType, srcExpr, destType))
				return true;
			if(HasImplicitOperatorConvertion(resolver, srcType, srcExpr, destType))
				return true;

			return false;
		}

		public static bool HasNarrowingConversion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			return HasNarrowingConversion(resolver, srcType, (IElement)null, destType);
		}

		/// <summary>
		/// Resolves both types, then accepts the first explicit rule that matches, in order: same
		/// type, downcast, built-in narrowing, to or from enums, IntPtr cases, interface casts,
		/// arrays, nullables and explicit operators.
		/// </summary>
		public static bool HasNarrowingConversion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType)
		{
			if(resolver == null || srcType == null || destType == null)
				return false;

			IElement first = null;
			IElement second = null;
			ResolveTypes(resolver, srcType, destType, out first, out second);
			if(first == null && second == null)
				return true;
			if(first == null || second == null)
				return false;

			IGenericElement firstGenericElement = srcType as IGenericElement;
			IGenericElement secondGenericElement = destType as IGenericElement;
			// When neither original element is generic, equal full names are enough; generic ones
			// must also have equal type arguments, so List<int> and List<string> are not taken as
			// the same type here.
			bool equalRepresentationReady = ((firstGenericElement == null || !firstGenericElement.IsGeneric) && (secondGenericElement == null || !secondGenericElement.IsGeneric));

			string firstFullName = first.FullName;
			string secondFullName = second.FullName;
			if (firstFullName == secondFullName)
			{
				if (equalRepresentationReady || TypesAreEqual(resolver, first, second))
					return true;
			}
			// The reversed argument order makes a downcast explicit: object to string is accepted
			// because string derives from object.
			if (TypeIsDerivedFrom(resolver, second, first))
				return true;

			if(TypeIsBuiltIn(srcExpr, first) && BuildInTypesHasNarrowingConversion(first, second))
				return true;

			// Numeric, Boolean and String sources convert explicitly to any enum.
			if(TypeIsNumeric(first) || firstFullName == "System.Boolean" || firstFullName == "System.String")
				if(TypeIsEnum(second))
					return true;

			if(TypeIsEnum(first))
			{
				// An enum narrows wherever its underlying type narrows in the enum's own language.
				// Example: an enum based on Int64 goes to Int32 if the narrowing table lists Int32
				// under Int64.
				IEnumerationElement enumElement = (IEnumerationElement)first;
				string underlyingType = GetUnderlyingTypeName(enumElement);
				string language = ParserServices.LanguageService.GetLanguageID(enumElement);
				if (BuildInTypesHasNarrowingConversion(underlyingType, second.FullName, language))
					return true;
			}

			// IntPtr converts explicitly to and from Int32, Int64, the null type and void
			// pointers.
			if(TypeIsIntPtr(first) || TypeIsIntPtr(second))
			{
				if(TypeIsInt32OrInt64(first) || TypeIsInt32OrInt64(second))
					return true;
				if(IsNullType(first) || IsNullType(second))
					return true;
				if (IsVoidPointerTypeReference(first) || IsVoidPointerTypeReference(second))
					return true;
			}

			if(TypeIsEnum(first) && TypeIsEnum(second))
				return true;

			// A class may be cast to an interface it does not implement, since an object of a
			// derived class may implement it; IsClassType also admits elements that are neither
			// structs nor interfaces.
			if(IsClassType(first) && second is IInterfaceElement && !TypeHasInterface(resolver, first, second))
				return true;

			// An interface casts to any class type, to a value type that implements it, and to
			// another interface when neither one derives from the other.
			if(first is IInterfaceElement)
			{
				if(IsClassType(second))
					return true;

				if(IsValueType(second) && TypeHasInterface(resolver, second, first))
					return true;

				if(second is IInterfaceElement && !TypeHasInterface(resolver, first, second) && !TypeHasInterface(resolver, second, first))
					return true;
			}

			// Element types are resolved first. Arrays of equal rank narrow when both element
			// types are reference types that narrow; example: object[] to string[] tests object
			// against string, which narrows as a downcast.
			if(IsArrayType(first) && IsArrayType(second))
			{
				IElement tmpFirst = GetElementBaseType(first);
				IElement tmpSecond = GetElementBaseType(second);
				IElement dec1 = null;
				IElement dec2 = null;
				ResolveTypes(resolver, tmpFirst, tmpSecond, out dec1, out dec2);

				if(GetArrayTypeElementRank(first) == GetArrayTypeElementRank(second) && 
					IsReferenceType(dec1) && 
					IsReferenceType(dec2) && HasNarrowingConversion(resolver, dec1, srcExpr, dec2))
					return true;
				// An array also narrows to an array of the same rank whose element enum has the
				// source element type as its underlying type, such as int[] to an array of an
				// Int32-based enum.
				if(GetArrayTypeElementRank(first) == GetArrayTypeElementRank(second) && 
					TypeIsEnum(dec2) && IsUnderlyingType(resolver, dec1, dec2 as IEnumerationElement))
					return true;
			}

			if(HasExplicitNullableConvertion(resolver, first, second))
				return true;

			if(HasExplicitOperatorConvertion(resolver, first, second))
				return true;

			return false;
		}

		/// <summary>
		/// Wraps the widening check in HasConversion, so the alternative source types of the
		/// expression are also tried.
		/// </summary>
		internal static bool HasImplicitConversion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType)
		{
			return HasConversion(resolver, srcType, srcExpr, destType, new HasConversionPredicate(TypeComparer.HasWideningConversion));
		}

		/// <summary>
		/// The given source type is tried first; if it fails, each type that
		/// ArgumentsHelper.GetMinimumArgumentTypes returns for the source expression is tried with
		/// the same predicate, and the first success wins. No alternatives gives false.
		/// </summary>
		static bool HasConversion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType, HasConversionPredicate predicate)
		{
			if (predicate(resolver, srcType, srcExpr, destType))
				return true;

			IElementCollection types = ArgumentsHelper.GetMinimumArgumentTypes(resolver, srcExpr, srcType);
			if (types == null || types.Count == 0)
				return false;

			foreach (IElement expType in types)
			{
				if (predicate(resolver, expType, srcExpr, destType))
					return true;
			}
			return false;
		}

		/// <summary>
		/// Passes no source expression, so only the given source type is tried.
		/// </summary>
		public static bool HasImplicitConversion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			return HasImplicitConversion(resolver, srcType, (IElement)null, destType);
		}

		/// <summary>
		/// Unlike the four-argument overload, this calls the narrowing check directly and does not
		/// retry with the expression's alternative types.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public static bool HasExplicitConversion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			return HasNarrowingConversion(resolver, srcType, (IElement)null, destType);
		}

		/// <summary>
		/// Explicit counterpart of HasImplicitConversion: narrowing is tried for the source type
		/// and then for the expression's alternative types.
		/// </summary>
		public static bool HasExplicitConversion(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType)
		{
			return HasConversion(resolver, srcType, srcExpr, destType, new HasConversionPredicate(TypeComparer.HasNarrowingConversion));
		}

		/// <summary>
		/// Determines whether ther is a conversion from the
		/// first type to the second type, by the given conversion mode.
		/// </summary>
		public static bool HasConversion(ISourceTreeResolver resolver, IElement first, IElement second, IElement argument, TypeConversionMode mode)
		{
			if (resolver == null)
				return false;

			//Need this for casting to void pointers, void*.
			if (argument != null && IsVoidPointerTypeReference(second))
			{
				return IsZeroExpression(argument) || IsPointer(first);
			}


			// The implicit check is skipped for Unknown and the explicit check for
			// ImplicitConversion. Since result starts true, any mode without a case in the switch,
			// Unknown included, returns true.
			bool result = true;
			bool implicitConversion = mode == TypeConversionMode.Unknown ? false : HasImplicitConversion(resolver, first, argument, second);
			bool explicitConversion = mode == TypeConversionMode.ImplicitConversion ? false : HasExplicitConversion(resolver, first, argument, second);
			switch (mode)
			{
				case TypeConversionMode.ExplicitConversion:
					result = explicitConversion;
					break;
				case TypeConversionMode.ImplicitConversion:
					result = implicitConversion;
					break;
				case TypeConversionMode.ImplicitAndExplicitConversion:
					// ImplicitAndExplicitConversion needs both checks to pass, while
					// ImplicitOrExplicitConversion needs only one.
					result = explicitConversion && implicitConversion;
					break;
				case TypeConversionMode.ImplicitOrExplicitConversion:
					result = explicitConversion || implicitConversion;
					break;
			}
			return result;
		}


		/// <summary>
		/// Determines whether ther is a conversion from the
		/// first type to the second type, by the given conversion mode.
		/// </summary>
		public static bool HasConversion(ISourceTreeResolver resolver, IElement first, IElement second, TypeConversionMode mode)
		{
			return HasConversion(resolver, first, second, (IElement)null, mode);
		}
		#endregion

		#region Equal types

		/// <summary>
		/// Each public call starts a fresh table, so type parameter names seen in an earlier
		/// comparison cannot make a later one succeed.
		/// </summary>
		public static bool TypesAreEqual(ISourceTreeResolver resolver, ITypeReferenceExpressionCollection firstTypeRefs, ITypeReferenceExpressionCollection secondTypeRefs)
		{
			Hashtable typesChecked = new Hashtable();
			return TypesAreEqual(resolver, firstTypeRefs, secondTypeRefs, typesChecked);
		}

		public static bool TypesAreEqual(ISourceTreeResolver resolver, IElement first, IElement second)
		{
			Hashtable typesChecked = new Hashtable();
			return TypesAreEqual(resolver, first, second, typesChecked);
		}

		/// <summary>
		/// Lists must have equal length and be equal position by position, all sharing one visited
		/// table; two empty lists are equal.
		/// </summary>
		static bool TypesAreEqual(ISourceTreeResolver resolver, ITypeReferenceExpressionCollection firstTypeRefs, ITypeReferenceExpressionCollection secondTypeRefs, Hashtable typesChecked)
		{
			if (resolver == null)
				return false;
			if (firstTypeRefs == null || secondTypeRefs == null)
				return false;
			if (firstTypeRefs.Count != secondTypeRefs.Count)
				return false;
			for (int i = 0, count = firstTypeRefs.Count; i < count; i++)
			{
				ITypeReferenceExpression firstTypeRef = firstTypeRefs[i];
				ITypeReferenceExpression secondTypeRef = secondTypeRefs[i];
				if (!TypesAreEqual(resolver, firstTypeRef, secondTypeRef, typesChecked))
					return false;
			}
			return true;
		}

		/// <summary>
		/// A null type counts as having no base types; otherwise both the primary ancestor and
		/// every secondary ancestor must be absent.
		/// </summary>
		static bool HasNoBaseTypes(ITypeElement type)
		{
			if (type == null)
				return true;
			if (type.PrimaryAncestor != null)
				return false;
			ITypeReferenceExpressionCollection secondaryTypes = type.SecondaryAncestors;
			return secondaryTypes == null || secondaryTypes.Count == 0;
		}

		/// <summary>
		/// Checked in order: the element-type structure must match, then type parameters are
		/// compared by their constraints, then the types are compared as anonymous types, as
		/// generic or plain types, and finally as nullable types.
		/// </summary>
		static bool TypesAreEqual(ISourceTreeResolver resolver, IElement first, IElement second, Hashtable typesChecked)
		{
			if (resolver == null)
				return false;
			if (first == null || second == null)
				return false;

			ReduceTypes(resolver, ref first, ref second);

			bool firstHasElementType = HasElementType(first);
			bool secondHasElementType = HasElementType(second);

			if (firstHasElementType != secondHasElementType)
				return false;
			// Equal modifiers let the comparison recurse on the element types; for example, int[,]
			// against int[,] compares rank 2 with 2, then int with int.
			if (firstHasElementType)
			{
				if (secondHasElementType)
				{
					if (!CompareModifiers(first, second))
						return false;
					IElement baseType1 = GetElementBaseType(first);
					IElement baseType2 = GetElementBaseType(second);
					return TypesAreEqual(resolver, baseType1, baseType2, typesChecked);
				}
			}
			IElement firstType;
			IElement secondType;
			ResolveTypes(resolver, first, second, out firstType, out secondType);

			ITypeElement firstTypeElement = firstType as ITypeElement;
			ITypeElement secondTypeElement = secondType as ITypeElement;

			if (firstTypeElement != null && secondTypeElement != null)
			{
				bool firstGenericType = firstTypeElement.IsTypeParameter;
				bool secondGenericType = secondTypeElement.IsTypeParameter;
				// A type parameter is never equal to a concrete type, whatever its constraints.
				if (firstGenericType != secondGenericType)
					return false;
				if (firstGenericType)
				{
					if (secondGenericType)
					{
						// A parameter name already in the table counts as equal, which stops the
						// recursion when a constraint refers back to its own parameter, as in T :
						// IComparable<T>.
						if (typesChecked.ContainsKey(firstTypeElement.Name))
							return true;
						if (typesChecked.ContainsKey(secondTypeElement.Name))
							return true;
						typesChecked.Add(firstTypeElement.Name, firstTypeElement);
						if (secondTypeElement.Name != firstTypeElement.Name)
							typesChecked.Add(secondTypeElement.Name, secondGenericType);

						return TypesHasEqualTypeContraints(resolver, firstTypeElement, secondTypeElement, typesChecked);
					}
				}
			}

			// Both sides must resolve here; the anonymous, generic and nullable comparisons that
			// follow need two non-null types.
			if (firstType == null || secondType == null)
				return false;

			// Anonymous types are equal when their members match pairwise by name and type, in the
			// same order.
			if (AnonymousTypesAreEqual(resolver, firstType, secondType, typesChecked))
				return true;

			if (GenericTypesAreEqual(resolver, typesChecked, firstType, secondType))
				return true;

			// Reached when the generic check failed; this gives true only when both types are
			// nullable with equal underlying types.
			return NullableTypesAreEqual(resolver, typesChecked, firstType, secondType);
		}

		/// <summary>
		/// Collects the primary ancestor and then the non-null secondary ancestors; for a type
		/// parameter these are the constraints compared below. The collection returned is never
		/// null, even for a null type.
		/// </summary>
		static IElementCollection GetAncestors(ITypeElement typeElement)
		{
			IElementCollection ancestors = new IElementCollection();
			if (typeElement == null)
				return ancestors;
			if (typeElement.PrimaryAncestor != null)
				ancestors.Add(typeElement.PrimaryAncestor);

			ITypeReferenceExpressionCollection secondaryAncestorsRefs = typeElement.SecondaryAncestors;
			if (secondaryAncestorsRefs == null || secondaryAncestorsRefs.Count == 0)
				return ancestors;
			foreach (IElement element in secondaryAncestorsRefs)
			{
				if (element != null)
					ancestors.Add(element);
			}
			return ancestors;
		}

		/// <summary>
		/// The name is lowercased and compared with a lowercase keyword, so "New", "Class" and
		/// "Structure" as written in VB also match.
		/// </summary>
		static bool IsContraint(IElement contraint, string contraintName)
		{
			return contraint != null && contraint.Name != null && contraint.Name.ToLower() == contraintName;
		}

		static bool IsNewContraint(IElement contraint)
		{
			return IsContraint(contraint, "new");

		}

		static bool IsClassContraint(IElement contraint)
		{
			return IsContraint(contraint, "class");
		}

		static bool IsStructureContraint(IElement contraint)
		{
			return IsContraint(contraint, "structure");
		}

		/// <summary>
		/// A new, class or structure constraint matches only the same kind of constraint; any other
		/// constraint is compared as a type.
		/// </summary>
		static bool IsEqualTypeContraints(ISourceTreeResolver resolver, IElement firstContraint, IElement secondContraint, Hashtable typesChecked)
		{
			if (firstContraint == null || secondContraint == null)
				return false;
			if (IsNewContraint(firstContraint))
				return IsNewContraint(secondContraint);
			if (IsClassContraint(firstContraint))
				return IsClassContraint(secondContraint);
			if (IsStructureContraint(firstContraint))
				return IsStructureContraint(secondContraint);

			return TypesAreEqual(resolver, firstContraint, secondContraint, typesChecked);
		}

		/// <summary>
		/// Constraints are compared pairwise in order, so where T : IA, IB and where T : IB, IA
		/// count as different.
		/// </summary>
		static bool IsEqualTypeContraints(ISourceTreeResolver resolver, IElementCollection firstContraints, IElementCollection secondContraints, Hashtable typesChecked)
		{
			if (resolver == null || firstContraints == null || secondContraints == null)
				return false;
			int count = firstContraints.Count;
			if (secondContraints.Count != count) //This is only fair if the base types are merged into one collection of contraints.
				return false;
			for (int i = 0; i < count; i++)
			{
				if (!IsEqualTypeContraints(resolver, firstContraints[i], secondContraints[i], typesChecked))
					return false;
			}
			return true;
		}

		static bool TypesHasEqualTypeContraints(ISourceTreeResolver resolver, ITypeElement firstType, ITypeElement secondType, Hashtable typesChecked)
		{
			if (resolver == null || firstType == null || secondType == null)
				return false;
			IElementCollection firstContraints = GetAncestors(firstType);
			IElementCollection secondContraints = GetAncestors(secondType);

			if (firstContraints == null || secondContraints == null)
				return true;
			
			return IsEqualTypeContraints(resolver, firstContraints, secondContraints, typesChecked);
		}

		/// <summary>
		/// Members must match by name through LiteModelUtils.NamesMatch and must both have types
		/// that are equal; a member without a type fails the match.
		/// </summary>
		static bool AreSameMembers(ISourceTreeResolver resolver, IMemberElement firstMember, IMemberElement secondMember, Hashtable typesChecked)
		{
			if (resolver == null || typesChecked == null || firstMember == null || secondMember == null)
				return false;
			if (!LiteModelUtils.NamesMatch(firstMember, secondMember))
				return false;
			IHasType firstHasType = firstMember as IHasType;
			IHasType secondHasType = secondMember as IHasType;
			if (firstHasType == null || secondHasType == null)
				return false;
			return TypesAreEqual(resolver, firstHasType.Type, secondHasType.Type, typesChecked);
		}

		/// <summary>
		/// Two null collections are equal; otherwise the counts must match and members are compared
		/// pairwise in order.
		/// </summary>
		static bool AreSameMembers(ISourceTreeResolver resolver, IMemberElementCollection firstMembers, IMemberElementCollection secondMembers, Hashtable typesChecked)
		{
			if (firstMembers == null && secondMembers == null)
				return true;
			if (firstMembers.Count != secondMembers.Count)
				return false;
			int count = firstMembers.Count;
			if (count == 0)
				return true;
			for (int i = 0; i < count; i++)
			{
				if (!AreSameMembers(resolver, firstMembers[i], secondMembers[i], typesChecked))
					return false;
			}
			return true;
		}

		/// <summary>
		/// Both types must be anonymous types; a single anonymous type never equals a named type
		/// here.
		/// </summary>
		static bool AnonymousTypesAreEqual(ISourceTreeResolver resolver, IElement firstType, IElement secondType, Hashtable typesChecked)
		{
			if (resolver == null || typesChecked == null || firstType == null || secondType == null)
				return false;

			IAnonymousTypeElement firstAnonymousType = firstType as IAnonymousTypeElement;
			IAnonymousTypeElement secondAnonymousType = secondType as IAnonymousTypeElement;
			if (firstAnonymousType == null || secondAnonymousType == null)
				return false;
			return AreSameMembers(resolver, firstAnonymousType.Members, secondAnonymousType.Members, typesChecked);
		}

		/// <summary>
		/// Applies generic variance argument by argument. Out arguments must widen from first to
		/// second, In arguments from second to first, and invariant ones must be equal. Example:
		/// IEnumerable&lt;string&gt; to IEnumerable&lt;object&gt; with an Out parameter tests
		/// string against object. If either side has no generic template, the result is true.
		/// </summary>
		internal static bool HasImplicitGenericTypeParametersConversion(ISourceTreeResolver resolver, IGenericElement firstGenericElement, IGenericElement secondGenericElement)
		{
			if (resolver == null || firstGenericElement == null || secondGenericElement == null)
				return false;

			if (firstGenericElement.GenericTemplate == null || secondGenericElement.GenericTemplate == null)
				return true;


			ITypeParameterCollection firstParameters = firstGenericElement.TypeParameters;
			ITypeParameterCollection secondParameters = secondGenericElement.TypeParameters;
			if (firstParameters == null || secondParameters == null || firstParameters.Count != secondParameters.Count)
				return false;
			for (int i = 0, count = firstParameters.Count; i < count; i++)
			{
				ITypeParameter firstParameter = firstParameters[i];
				ITypeParameter secondParameter = secondParameters[i];
				if (firstParameter == null || secondParameter == null)
					return false;
				ITypeReferenceExpression firstTypeRef = firstParameter.ActivatedType;
				ITypeReferenceExpression secondTypeRef = secondParameter.ActivatedType;
				if (firstTypeRef == null || secondTypeRef == null)
					return false;
				// Both arguments at a position must declare the same variance direction before the
				// switch applies its rule.
				if (firstParameter.Direction != secondParameter.Direction)
					return false;
				switch (firstParameter.Direction)
				{
					case TypeParameterDirection.In:
						if (!HasImplicitConversion(resolver, secondTypeRef, firstTypeRef))
							return false;
						break;
					case TypeParameterDirection.Out:
						if (!HasImplicitConversion(resolver, firstTypeRef, secondTypeRef))
							return false;
						break;
					default:
						if (!TypesAreEqual(resolver, firstTypeRef, secondTypeRef))
							return false;
						break;
				}
			}
			return true;
		}

		/// <summary>
		/// Same walk as the variance check, but each pair of arguments must be equal. An argument
		/// marked dynamic on either side matches anything, so List&lt;dynamic&gt; counts as equal
		/// to List&lt;int&gt;.
		/// </summary>
		internal static bool GenericTypeParametersAreEqual(ISourceTreeResolver resolver, IGenericElement firstGenericElement, IGenericElement secondGenericElement, Hashtable checkedTypes)
		{
			if (firstGenericElement == null || secondGenericElement == null)
				return false;

			if (firstGenericElement.GenericTemplate == null || secondGenericElement.GenericTemplate == null)
				return true;
			
			
			ITypeParameterCollection firstParameters = firstGenericElement.TypeParameters;
			ITypeParameterCollection secondParameters = secondGenericElement.TypeParameters;
			if (firstParameters == null || secondParameters == null || firstParameters.Count != secondParameters.Count)
				return false;
			for (int i = 0, count = firstParameters.Count; i < count; i++)
			{
				ITypeParameter firstParameter = firstParameters[i];
				ITypeParameter secondParameter = secondParameters[i];
				if (firstParameter == null || secondParameter == null)
					return false;
				ITypeReferenceExpression firstTypeRef = firstParameter.ActivatedType;
				ITypeReferenceExpression secondTypeRef = secondParameter.ActivatedType;
				if (firstTypeRef == null || secondTypeRef == null)
					return false;
				if (firstParameter.Direction != secondParameter.Direction)
					return false;
				if (!firstTypeRef.IsDynamic && !secondTypeRef.IsDynamic && !TypesAreEqual(resolver, firstTypeRef, secondTypeRef, checkedTypes))
					return false;
			}
			return true;
		}

		/// <summary>
		/// Both types must be generic with the same full name before their arguments are checked
		/// for variance; two unrelated generic types never convert here.
		/// </summary>
		static bool HasImplicitGenericConversion(ISourceTreeResolver resolver, IElement firstType, IElement secondType)
		{
			IGenericElement firstGenericElement = firstType as IGenericElement;
			IGenericElement secondGenericElement = secondType as IGenericElement;

			if (firstGenericElement == null || secondGenericElement == null)
				return false;

			bool firstGeneric = firstGenericElement != null && firstGenericElement.IsGeneric;
			bool secondGeneric = secondGenericElement != null && secondGenericElement.IsGeneric;
			if (!firstGeneric || !secondGeneric)
				return false;
			if (firstGenericElement.FullName != secondGenericElement.FullName)
				return false;
			return HasImplicitGenericTypeParametersConversion(resolver, firstGenericElement, secondGenericElement);
		}

		/// <summary>
		/// The two types must agree on being generic. Generic types need the same full name and
		/// equal arguments; non-generic types need only the same full name.
		/// </summary>
		static bool GenericTypesAreEqual(ISourceTreeResolver resolver, Hashtable typesChecked, IElement firstType, IElement secondType)
		{
			IGenericElement firstGenericElement = firstType as IGenericElement;
			IGenericElement secondGenericElement = secondType as IGenericElement;
			bool firstGeneric = firstGenericElement != null && firstGenericElement.IsGeneric;
			bool secondGeneric = secondGenericElement != null && secondGenericElement.IsGeneric;
			if (firstGeneric != secondGeneric)
				return false;
			if (firstGeneric)
			{
				if (secondGeneric)
				{
					if (firstType.FullName != secondType.FullName)
						return false;
					return GenericTypeParametersAreEqual(resolver, firstGenericElement, secondGenericElement, typesChecked);
				}
			}
			return firstType.FullName == secondType.FullName;
		}

		/// <summary>
		/// When both types are nullable, their underlying types are compared with the shared
		/// visited table; otherwise the result is false.
		/// </summary>
		static bool NullableTypesAreEqual(ISourceTreeResolver resolver, Hashtable typesChecked, IElement firstType, IElement secondType)
		{
			IElement firstElementType = LiteModelUtils.GetNullableElementType(resolver, firstType);
			IElement secondElementType = LiteModelUtils.GetNullableElementType(resolver, secondType);
			if (firstElementType != null && secondElementType != null)
				return TypesAreEqual(resolver, firstElementType, secondElementType, typesChecked);
			if (firstElementType == null || secondElementType == null)
				return false;
			return firstType.FullName == secondType.FullName;
		}

		#endregion

		/// <summary>
		/// Reference conversions only: dynamic targets, object or the null type from reference
		/// types, identity, inheritance, array-to-System.Array, array-to-collection-interface,
		/// array-to-array by element, and generic variance.
		/// </summary>
		public static bool HasImplicitReferenceConversion(ISourceTreeResolver resolver, IElement srcType, IElement destType)
		{
			if(resolver == null || srcType == null || destType == null)
				return false;

			ReduceTypes(resolver, ref srcType, ref destType);
			IElement srcReference = srcType;
			IElement destReference = destType;
			ResolveTypes(resolver, srcType, destType, out srcType, out destType);
			// An array type reference resolves to its element type, so the reference itself is
			// kept for the array rules below.
			if(IsArrayTypeReference(srcReference))
				srcType = srcReference;
			if(IsArrayTypeReference(destReference))
				destType = destReference;

			if(destType is IDynamicTypeElement)
				return true;

			// Object and the null type accept only reference-type sources, so for example string
			// gives true, while a source that DefaultValueGenerator treats as a value type gives
			// false.
			if(IsObjectType(destType) || IsNullType(destType))
				return IsReferenceType(srcType);

			if(TypesAreEqual(resolver, srcType, destType))
				return true;

			// Array references are kept out of the inheritance check, since they are type
			// references and not declarations that could be walked with DescendsFrom.
			if(!IsArrayTypeReference(srcType) && !IsArrayTypeReference(destType) && TypeIsDerivedFrom(resolver, srcType, destType))
				return true;

			if(IsArrayType(srcType))
			{
				// Any array converts by reference to System.Array.
				if(IsSystemArrayType(destType))
					return true;
				// An array reference also converts to what System.Array derives from or implements.
				ITypeElement systemArray = IsArrayTypeReference(srcType) ? resolver.ResolveSystemArray(srcType) : null;
				if(systemArray != null && TypeIsDerivedFrom(resolver, systemArray, destType))
					return true;

				ITypeElement destTypeDec = destType as ITypeElement;
				if(destTypeDec != null && IsArrayInterface(destTypeDec))
				{
					// Only single-dimensional arrays convert to the generic collection interfaces;
					// example: string[,] to IList<object> fails on rank, while string[] to
					// IEnumerable<object> recurses on string and object.
					int dimension = GetArrayTypeElementRank(srcType);
					if(dimension != 1)
						return false;
					IElement destElement = GetElementBaseType(srcType);
					IElement elementType = null;
					if(destTypeDec.TypeParameters != null && destTypeDec.TypeParameters.Count == 1)
						elementType = destTypeDec.TypeParameters[0].ActivatedType;

					if(destElement == null || elementType == null)
						return false;
					return HasImplicitReferenceConversion(resolver, destElement, elementType);
				}

				// Array to array converts when the element types have a reference conversion
				// between them.
				if(IsArrayType(destType))
				{
					IElement srcElement = GetElementBaseType(srcType);
					IElement destElement = GetElementBaseType(destType);
					if(srcElement == null || destElement == null)
						return false;
					return HasImplicitReferenceConversion(resolver, srcElement, destElement);
				}

			}

			if (HasImplicitGenericConversion(resolver, srcType, destType))
				return true;

			return false;
		}

		#endregion

		/// <summary>
		/// Gives the result type of enum addition or subtraction, or null when the operator is
		/// neither, when neither side is an enum, or when no rule fits.
		/// </summary>
		internal static IElement ResolveBinaryOperatorWithEnumsType(ISourceTreeResolver resolver,
			BinaryOperatorType binaryOperator, IExpression leftSide, IExpression rightSide)
		{
			if(resolver == null || leftSide == null || rightSide == null)
				return null;
			switch(binaryOperator)
			{
				case BinaryOperatorType.Add:
				case BinaryOperatorType.Subtract:
					IElement dec1 = leftSide.Resolve(resolver);
					IElement dec2 = rightSide.Resolve(resolver);
					if(dec1 == null || dec2 == null)
						return null;
					bool leftIsEnum = dec1 is IEnumerationElement;
					bool rightIsEnum = dec2 is IEnumerationElement;

					if(!leftIsEnum && !rightIsEnum)
						return null;
					
					IEnumerationElement enumTypeDeclaration = leftIsEnum ? (IEnumerationElement)dec1 : (IEnumerationElement)dec2;
					// The underlying type is resolved from whichever side is the enum, so it is
					// looked up in that operand's context.
					IElement underlyingType = GetUnderlyingType(resolver, leftIsEnum ? leftSide : rightSide, enumTypeDeclaration);
					if(underlyingType == null)
						return null;

					IElement other = leftIsEnum ? rightSide : leftSide;
					// Subtracting a value of the same enum type gives the underlying type;
					// example: Day.Friday - Day.Monday gives Int32 for an enum with no declared
					// base.
					if(leftIsEnum && binaryOperator == BinaryOperatorType.Subtract)
					{
						if(rightIsEnum && dec1.FullName == dec2.FullName)
							return underlyingType;
						// Subtracting a literal zero gives the underlying type only when it is not
						// Int32; with an Int32 base the code falls through and returns the enum
						// type, because zero converts to Int32.
						if(IsZeroPrimitiveExpression(rightSide) && underlyingType.FullName != "System.Int32")
							return underlyingType;
					}
					// Two enums that were not handled above, such as adding two enum values, have
					// no result type.
					if(rightIsEnum)
					{
						if(leftIsEnum)
							return null;
					}

					// For a literal, each of its minimum argument types is tried; example:
					// Color.Red + 1 returns the enum type if any type for the literal 1 converts
					// implicitly to the underlying type.
					if(other is IPrimitiveExpression)
					{
						IElementCollection types = ArgumentsHelper.GetMinimumArgumentTypesForPrimitive(resolver, (IPrimitiveExpression)other);
						if(types == null || types.Count == 0)
							return null;
						foreach(IElement element in types)
						{
							if(HasImplicitConversion(resolver, element, underlyingType))
								return enumTypeDeclaration;
						}
					}
					else
					{
						// For a non-literal operand, its resolved declaration must convert
						// implicitly to the underlying type.
						IElement expression = leftIsEnum ? dec2 : dec1;
						if(HasImplicitConversion(resolver, expression, underlyingType))
							return enumTypeDeclaration;
					}
					break;
			}
			return null;
		}

		/// <summary>
		/// Matches the four-argument HasWideningConversion and HasNarrowingConversion, so
		/// HasConversion can retry either check with alternative source types.
		/// </summary>
		delegate bool HasConversionPredicate(ISourceTreeResolver resolver, IElement srcType, IElement srcExpr, IElement destType);
	}

}
