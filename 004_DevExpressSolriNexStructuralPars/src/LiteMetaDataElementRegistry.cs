/*
 * Keeps two separate mappings between metadata element classes and LiteMetaDataElementType values.
 * RegisterLiteMetaDataElements fills a static dictionary from each element class to its enum
 * value, and GetMetaDataElementType reads it back using the runtime type of a given element.
 * CreateInstance goes the other way through a switch, building a new, empty element for an enum
 * value. A kind obtained from GetMetaDataElementType can therefore be turned back into a fresh
 * instance of the same class for the values the switch lists. Lookups need
 * RegisterLiteMetaDataElements to have run once; the static constructor only creates the empty
 * dictionary.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteMetaDataElementRegistry {
		#region delegates
		private delegate object CreateInstanceHandler();
		#endregion //delegates

		#region fields
		/// <summary>
		/// Maps each registered element class, keyed by its exact Type, to its enum value. It is
		/// filled only through Register and read only by GetMetaDataElementType, and being static
		/// it is shared by every caller.
		/// </summary>
		private static Dictionary<Type, LiteMetaDataElementType> _TypeToEnum;
		#endregion //fields

		#region ctors
		/// <summary>
		/// Runs once before the first use of the class, so _TypeToEnum is never null when Register
		/// or GetMetaDataElementType runs, though it stays empty until RegisterLiteMetaDataElements
		/// is called.
		/// </summary>
		static LiteMetaDataElementRegistry() {
			_TypeToEnum = new Dictionary<Type, LiteMetaDataElementType>();
		}
		#endregion //ctors

		#region methods
		/// <summary>
		/// Adds one entry per element class. The order of the calls does not matter to the
		/// dictionary, but each class may appear only once. Because Register uses Dictionary.Add, a
		/// second call of this method throws ArgumentException at the first class already present,
		/// so it must run only once, and before any GetMetaDataElementType call.
		/// </summary>
		internal static void RegisterLiteMetaDataElements() {
            Register<LiteMetaDataAttributeElement>(LiteMetaDataElementType.AttributeElement);
			Register<LiteMetaDataClassElement>(LiteMetaDataElementType.ClassElement);
			Register<LiteMetaDataDelegateElement>(LiteMetaDataElementType.DelegateElement);
			Register<LiteMetaDataEnumerationElement>(LiteMetaDataElementType.EnumerationElement);
			Register<LiteMetaDataInterfaceElement>(LiteMetaDataElementType.InterfaceElement);
			Register<LiteMetaDataModuleElement>(LiteMetaDataElementType.ModuleElement);
			Register<LiteMetaDataStructElement>(LiteMetaDataElementType.StructElement);
			Register<LiteMetaDataFieldElement>(LiteMetaDataElementType.FieldElement);
			Register<LiteMetaDataNamespaceElement>(LiteMetaDataElementType.NamespaceElement);
			Register<LiteMetaDataDestructorElement>(LiteMetaDataElementType.DestructorElement);
			Register<LiteMetaDataDestructorPrototype>(LiteMetaDataElementType.DestructorPrototype);
			Register<LiteMetaDataFinalizerElement>(LiteMetaDataElementType.FinalizerElement);
			Register<LiteMetaDataFinalizerPrototype>(LiteMetaDataElementType.FinalizerPrototype);
			Register<LiteMetaDataQualifiedTypeReferenceExpression>(LiteMetaDataElementType.QualifiedTypeReferenceExpression);
			Register<LiteMetaDataConstructorElement>(LiteMetaDataElementType.ConstructorElement);
			Register<LiteMetaDataConstructorPrototype>(LiteMetaDataElementType.ConstructorPrototype);
			Register<LiteMetaDataArrayTypeReferenceExpression>(LiteMetaDataElementType.ArrayTypeReferenceExpression);
			Register<LiteMetaDataEventElement>(LiteMetaDataElementType.EventElement);
			Register<LiteMetaDataFunctionElement>(LiteMetaDataElementType.FunctionElement);
			Register<LiteMetaDataQualifiedGenericTypeReferenceExpression>(LiteMetaDataElementType.QualifiedGenericTypeReferenceExpression);
			Register<LiteMetaDataSimpleGenericTypeReferenceExpression>(LiteMetaDataElementType.SimpleGenericTypeReferenceExpression);
			Register<LiteMetaDataSimpleTypeReferenceExpression>(LiteMetaDataElementType.SimpleTypeReferenceExpression);
			Register<LiteMetaDataEnumElement>(LiteMetaDataElementType.EnumElement);
			Register<LiteMetaDataFunctionPrototype>(LiteMetaDataElementType.FunctionPrototype);
			Register<LiteMetaDataIndexerPropertyElement>(LiteMetaDataElementType.IndexerPropertyElement);
			Register<LiteMetaDataParameterElement>(LiteMetaDataElementType.ParameterElement);
			Register<LiteMetaDataOptionalParameterElement>(LiteMetaDataElementType.OptionalParameterElement);
			Register<LiteMetaDataProcedureElement>(LiteMetaDataElementType.ProcedureElement);
			Register<LiteMetaDataProcedurePrototype>(LiteMetaDataElementType.ProcedurePrototype);
			Register<LiteMetaDataPropertyElement>(LiteMetaDataElementType.PropertyElement);
			Register<LiteMetaDataTypeParameterElement>(LiteMetaDataElementType.TypeParameterElement);
			// The const field class is registered under ConstElement rather than FieldElement, so
			// GetMetaDataElementType returns ConstElement for it, and CreateInstance maps
			// ConstElement back to this same class.
			Register<LiteMetaDataFieldConstElement>(LiteMetaDataElementType.ConstElement);
			Register<LiteMetaDataPointerTypeReferenceExpression>(LiteMetaDataElementType.PointerTypeReferenceExpression);
			Register<LiteMetaDataDynamicTypeReferenceExpression>(LiteMetaDataElementType.DynamicTypeReferenceExpression);
			Register<LiteMetaDataPrimitiveExpression>(LiteMetaDataElementType.PrimitiveExpression);
			Register<LiteMetaDataTruePrimitiveExpression>(LiteMetaDataElementType.TruePrimitiveExpression);
			Register<LiteMetaDataFalsePrimitiveExpression>(LiteMetaDataElementType.FalsePrimitiveExpression);
			Register<LiteMetaDataTypeParameterConstraintElement>(LiteMetaDataElementType.TypeParameterConstraintElement);
			Register<LiteMetaDataNamedTypeParameterConstraintElement>(LiteMetaDataElementType.NamedTypeParameterConstraintElement);
        }
		/// <summary>
		/// Records typeof(T) as the key, so the entry matches only objects whose runtime type is
		/// exactly T, and subclasses of T need their own registration. A duplicate T throws
		/// ArgumentException and leaves the existing entry unchanged.
		/// </summary>
		public static void Register<T>(LiteMetaDataElementType elementType) {
			Type type = typeof(T);
			_TypeToEnum.Add(type, elementType);
		}
		/// <summary>
		/// Returns a new object built with the parameterless constructor of the class that matches
		/// elementType, holding no data until a caller fills it. This switch is kept apart from
		/// _TypeToEnum, so adding a new element kind means adding both a Register call and a case
		/// here.
		/// </summary>
		public static LiteMetaDataElement CreateInstance(LiteMetaDataElementType elementType) {
			switch(elementType) {
                case LiteMetaDataElementType.NamespaceElement:
					return new LiteMetaDataNamespaceElement();
				case LiteMetaDataElementType.ClassElement:
					return new LiteMetaDataClassElement();
				case LiteMetaDataElementType.TypeParameterElement:
					return new LiteMetaDataTypeParameterElement();
				case LiteMetaDataElementType.ModuleElement:
					return new LiteMetaDataModuleElement();
				case LiteMetaDataElementType.StructElement:
					return new LiteMetaDataStructElement();
				case LiteMetaDataElementType.InterfaceElement:
					return new LiteMetaDataInterfaceElement();
				case LiteMetaDataElementType.AttributeElement:
					return new LiteMetaDataAttributeElement();
				case LiteMetaDataElementType.ProcedureElement:
					return new LiteMetaDataProcedureElement();
				case LiteMetaDataElementType.ProcedurePrototype:
					return new LiteMetaDataProcedurePrototype();
				case LiteMetaDataElementType.DelegateElement:
					return new LiteMetaDataDelegateElement();
				case LiteMetaDataElementType.PropertyElement:
					return new LiteMetaDataPropertyElement();
				case LiteMetaDataElementType.EnumerationElement:
					return new LiteMetaDataEnumerationElement();
				case LiteMetaDataElementType.ConstructorElement:
					return new LiteMetaDataConstructorElement();
				case LiteMetaDataElementType.ConstructorPrototype:
					return new LiteMetaDataConstructorPrototype();
				case LiteMetaDataElementType.DestructorElement:
					return new LiteMetaDataDestructorElement();
				case LiteMetaDataElementType.DestructorPrototype:
					return new LiteMetaDataDestructorPrototype();
				case LiteMetaDataElementType.FinalizerElement:
					return new LiteMetaDataFinalizerElement();
				case LiteMetaDataElementType.FinalizerPrototype:
					return new LiteMetaDataFinalizerPrototype();
				case LiteMetaDataElementType.EnumElement:
					return new LiteMetaDataEnumElement();
				case LiteMetaDataElementType.EventElement:
					return new LiteMetaDataEventElement();
				case LiteMetaDataElementType.FieldElement:
					return new LiteMetaDataFieldElement();
				case LiteMetaDataElementType.FunctionElement:
					return new LiteMetaDataFunctionElement();
				case LiteMetaDataElementType.FunctionPrototype:
					return new LiteMetaDataFunctionPrototype();
				case LiteMetaDataElementType.IndexerPropertyElement:
					return new LiteMetaDataIndexerPropertyElement();
				case LiteMetaDataElementType.ParameterElement:
					return new LiteMetaDataParameterElement();
				case LiteMetaDataElementType.OptionalParameterElement:
					return new LiteMetaDataOptionalParameterElement();
				case LiteMetaDataElementType.ArrayTypeReferenceExpression:
					return new LiteMetaDataArrayTypeReferenceExpression();
				case LiteMetaDataElementType.QualifiedGenericTypeReferenceExpression:
					return new LiteMetaDataQualifiedGenericTypeReferenceExpression();
				case LiteMetaDataElementType.QualifiedTypeReferenceExpression:
					return new LiteMetaDataQualifiedTypeReferenceExpression();
				case LiteMetaDataElementType.SimpleGenericTypeReferenceExpression:
					return new LiteMetaDataSimpleGenericTypeReferenceExpression();
				case LiteMetaDataElementType.SimpleTypeReferenceExpression:
					return new LiteMetaDataSimpleTypeReferenceExpression();
				case LiteMetaDataElementType.ConstElement:
					return new LiteMetaDataFieldConstElement();
				case LiteMetaDataElementType.PointerTypeReferenceExpression:
					return new LiteMetaDataPointerTypeReferenceExpression();
				case LiteMetaDataElementType.DynamicTypeReferenceExpression:
					return new LiteMetaDataDynamicTypeReferenceExpression();
				case LiteMetaDataElementType.PrimitiveExpression:
					return new LiteMetaDataPrimitiveExpression();
				case LiteMetaDataElementType.FalsePrimitiveExpression:
					return new LiteMetaDataFalsePrimitiveExpression();
				case LiteMetaDataElementType.TruePrimitiveExpression:
					return new LiteMetaDataTruePrimitiveExpression();
				case LiteMetaDataElementType.NamedTypeParameterConstraintElement:
					return new LiteMetaDataNamedTypeParameterConstraintElement();
			}
			// Any enum value without a case above ends here and yields null, so callers must check
			// the result before using it.
			return null;
		}
		/// <summary>
		/// Looks up element.GetType() in _TypeToEnum. An element whose exact class was never
		/// registered, or any call made before RegisterLiteMetaDataElements, throws
		/// KeyNotFoundException, and a null element throws NullReferenceException. For example, a
		/// LiteMetaDataFieldConstElement yields ConstElement, while an instance of an unregistered
		/// subclass of LiteMetaDataFieldElement throws instead of yielding FieldElement.
		/// </summary>
		public static LiteMetaDataElementType GetMetaDataElementType(LiteElement element) {
			return _TypeToEnum[element.GetType()];
		}
		#endregion //methods
	}
}
