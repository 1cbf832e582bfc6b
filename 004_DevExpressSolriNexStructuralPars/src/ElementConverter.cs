/*
 * Turns parser-side elements (namespaces, types, members, parameters and type references exposed
 * through IElement and related interfaces) into concrete LanguageElement nodes. Build is the entry
 * point. BuildElement tries namespace, then type, then member, then type reference, and keeps the
 * first non-null result. Build can then convert the element's direct member children and append
 * them. Each type or member builder creates its node from the element's name, then fills it
 * through the shared Set* helpers for ancestors, modifiers, type reference and parameters.
 * BuildTypeReference recurses through base types and generic arguments, so nested array, pointer
 * and generic types become chains of TypeReferenceExpression.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
    using System.ComponentModel;
	using DevExpress.SolriNex.StructuralParser;
    using DevExpress.SolriNex.Diagnostics;

	/// <summary>
	/// Provides helper methods used to translate language elements from the Parser's domain into the PL Compiler's domain.
	/// This class cannot be inherited.
	/// </summary>
	[ EditorBrowsableAttribute( EditorBrowsableState.Never ) ]
	public sealed class ElementConverter
	{
		/// <summary>
		/// Placeholder type name given to the Method, Property and Param constructors;
		/// SetTypeReference later replaces it with the real type reference when the source element
		/// has one.
		/// </summary>
		private const string STR_Void = "Void";
		/// <summary>
		/// Matched by ExcludeValueParameter with an exact, case-sensitive string comparison, so a
		/// parameter named "Value" is kept.
		/// </summary>
		private const string STR_Value = "value";


		private ElementConverter()
		{
			// Purely static class cannot be instantiated.
		}

		/// <summary>
		/// Used to set a type's base classes.
		/// </summary>
		/// <param name="type">Modern LanguageElement's being produced.</param>
		/// <param name="element">The converted DevExpress.SolriNex.StructuralParser element.</param>
		private static void SetBaseTypes(TypeDeclaration type, ITypeElement element)
		{
			// Leaves the type untouched when either side is missing; ancestors that are absent on
			// the element are simply not set.
			if (type == null || element == null)
				return;

			// Primary ancestor.
			if (element.PrimaryAncestor != null)
				type.PrimaryAncestorType = BuildTypeReference(element.PrimaryAncestor);

			// Secondary ancestors.
			if (element.SecondaryAncestors != null)
				for (int i = 0, n = element.SecondaryAncestors.Count; i < n; ++i)
				{
					// Secondary ancestors are converted and added in index order, so their
					// declaration order is kept on the produced type.
					ITypeReferenceExpression ancestor = element.SecondaryAncestors[i];
					type.AddSecondaryAncestorType(BuildTypeReference(ancestor));
				}
		}
		/// <summary>
		/// Used to set a member's access modifiers.
		/// </summary>
		/// <param name="access">Modern LanguageElement's being produced.</param>
		/// <param name="member">The converted DevExpress.SolriNex.StructuralParser element.</param>
		private static void SetAccessModifiers(AccessSpecifiedElement access, IMemberElement member)
		{
			if (access == null || member == null)
				return;

			// A fresh AccessSpecifiers object replaces whatever the element had, so every flag
			// below reflects only the source member, never earlier values.
			access.SetAccessSpecifiers(new AccessSpecifiers());
			access.SetVisibility(member.Visibility);
			access.IsAbstract = member.IsAbstract;
			access.IsNew = member.IsNew;
			access.IsOverride = member.IsOverride;
			access.IsSealed = member.IsSealed;
			access.IsStatic = member.IsStatic;
			access.IsVirtual = member.IsVirtual;
		}

		/// <summary>
		/// Used to set an accessor's access modifiers.
		/// </summary>
		/// <param name="access">Modern LanguageElement's being produced.</param>
		/// <param name="member">The converted DevExpress.SolriNex.StructuralParser element.</param>
		private static void SetAccessModifiers(Accessor access, IMemberElement member)
		{
			if (access == null || member == null)
				return;

			// Accessors take visibility through the Visibility property rather than
			// SetAccessSpecifiers; the remaining flags are copied one by one as for other members.
			access.Visibility = member.Visibility;
			access.IsAbstract = member.IsAbstract;
			access.IsNew = member.IsNew;
			access.IsOverride = member.IsOverride;
			access.IsSealed = member.IsSealed;
			access.IsStatic = member.IsStatic;
			access.IsVirtual = member.IsVirtual;
		}

		/// <summary>
		/// Used to set a member's type reference.
		/// </summary>
		/// <param name="member">Modern LanguageElement's being produced.</param>
		/// <param name="type">The converted DevExpress.SolriNex.StructuralParser element.</param>
		private static void SetTypeReference(Member member, ITypeReferenceExpression type)
		{
			if (type == null || member == null)
				return;

			// The converted reference is stored as the member's type and also attached as a detail
			// node, so it sits in the member's node tree as well as being reachable through
			// MemberTypeReference.
			TypeReferenceExpression typeReference = BuildTypeReference(type);
			if (type == null)
				return;

			member.MemberTypeReference = typeReference;
			member.AddDetailNode(typeReference);
		}

		/// <summary>
		/// Used to set a member's parameters.
		/// </summary>
		/// <param name="member">Modern LanguageElement's being produced.</param>
		/// <param name="parameters">The collection of converted DevExpress.SolriNex.StructuralParser element.</param>
		private static void SetParameters(MemberWithParameters member, LanguageElementCollection parameters)
		{
			if (member == null || parameters == null)
				return;

			// The same collection becomes both the member's parameter list and its detail nodes.
			member.SetParameters(parameters);
			member.AddDetailNodes(parameters);
		}

		/// <summary>
		/// Always returns a collection, empty when the source is null; entries are added without
		/// filtering, so a null source parameter becomes a null entry, unlike BuildParameters,
		/// which drops it.
		/// </summary>
		private static LanguageElementCollection GetParameters(IParameterElementCollection parameters)
		{
			LanguageElementCollection list = new LanguageElementCollection();
			if (parameters == null)
				return list;

			for (int i = 0; i < parameters.Count; ++i)
				list.Add(BuildParameter(parameters[i]));

			return list;
		}

		/// <summary>
		/// Used to get a short type name.
		/// </summary>
		private static string GetSimpleTypeName(string typeName)
		{
			// Null or empty input gives an empty string; without a language service the name comes
			// back unchanged, and only names the service reports as built-in are shortened.
			if (typeName == null || typeName == string.Empty)
				return string.Empty;

			if (!ParserServices.HasLanguageService)
				return typeName;

			ILanguageService language = ParserServices.LanguageService;
			if (language.IsBuiltInType(typeName))
				return language.GetSimpleTypeName(typeName);

			return typeName;
		}

		/// <summary>
		/// Used to remove the "Parameter value" parameter.
		/// </summary>
		/// <param name="parameters">Collection of converted parameters.</param>
		/// <returns>New collection of parameters without the "Parameter value".</returns>
		private static LanguageElementCollection ExcludeValueParameter(LanguageElementCollection parameters)
		{
			// Builds a new list instead of changing the input; entries that are not Param are
			// dropped as well. Example: (index, value) becomes (index).
			LanguageElementCollection newList = new LanguageElementCollection();
			for (int i = 0; i < parameters.Count; ++i)
			{
				Param parameter = parameters[i] as Param;
				if (parameter != null && parameter.Name != STR_Value)
					newList.Add(parameter);
			}

			return newList;
		}

		/// <summary>
		/// The order matters: an element is tested as a namespace, then a type, then a member, and
		/// only then as a type reference; anything else yields null.
		/// </summary>
		private static LanguageElement BuildElement(IElement element)
		{
			if (element == null)
				return null;

			LanguageElement result = BuildNamespace(element);
			if (result != null)
				return result;

			result = BuildType(element);
			if (result != null)
				return result;

			result = BuildMember(element);
			if (result != null)
				return result;

			ITypeReferenceExpression trElement = element as ITypeReferenceExpression;
			if (trElement != null)
				return BuildTypeReference(trElement);

			return null;
		}

		private static LanguageElement BuildNamespace(IElement element)
		{
			// Only the name is carried over; children are added by Build, not here.
			if (element == null || element.ElementType != LanguageElementType.Namespace)
				return null;

			Namespace ns = new Namespace(element.Name);

			return ns;
		}

		internal static LanguageElement BuildType(IElement element)
		{
			if (element == null)
				return null;

			// Each case casts to the interface matching ElementType, so an element whose
			// ElementType disagrees with the interfaces it implements throws InvalidCastException;
			// element types not listed give null.
			switch (element.ElementType)
			{
				case LanguageElementType.Class:
					return BuildClass((IClassElement)element);
				case LanguageElementType.Module:
					return BuildModule((IModuleElement)element);
				case LanguageElementType.Interface:
					return BuildInterface((IInterfaceElement)element);
				case LanguageElementType.Enumeration:
					return BuildEnumeration((IEnumerationElement)element);
				case LanguageElementType.Struct:
					return BuildStruct((IStructElement)element);
			}

			return null;
		}

		private static LanguageElement BuildClass(IClassElement element)
		{
			if (element == null)
				return null;

			Class c = new Class(element.Name);
			SetBaseTypes(c, element);
			SetAccessModifiers(c, element);

			return c;
		}

		private static LanguageElement BuildModule(IModuleElement element)
		{
			if (element == null)
				return null;

			// Unlike the other type builders, modules get access modifiers but no base types.
			Module c = new Module(element.Name);
			SetAccessModifiers(c, element);

			return c;
		}

		private static LanguageElement BuildInterface(IInterfaceElement element)
		{
			if (element == null)
				return null;

			Interface i = new Interface(element.Name);
			SetBaseTypes(i, element);
			SetAccessModifiers(i, element);

			return i;
		}

		private static LanguageElement BuildEnumeration(IEnumerationElement element)
		{
			if (element == null)
				return null;

			Enumeration e = new Enumeration(element.Name);
			SetBaseTypes(e, element);
			SetAccessModifiers(e, element);

			return e;
		}

		private static LanguageElement BuildStruct(IStructElement element)
		{
			if (element == null)
				return null;

			Struct s = new Struct(element.Name);
			SetBaseTypes(s, element);
			SetAccessModifiers(s, element);

			return s;
		}

		private static LanguageElement BuildMember(IElement element)
		{
			if (element == null)
				return null;

			// Const, Variable and InitializedVariable all cast to IFieldElement and differ only in
			// the node built.
			switch (element.ElementType)
			{
				case LanguageElementType.Const:
					return BuildConst((IFieldElement)element);
				case LanguageElementType.Method:
					return BuildMethod((IMethodElement)element);
				case LanguageElementType.Property:
					return BuildProperty((IPropertyElement)element);
				case LanguageElementType.Event:
					return BuildEvent((IEventElement)element);
				case LanguageElementType.Variable:
					return BuildVariable((IFieldElement)element);
				case LanguageElementType.InitializedVariable:
					return BuildInitializedVariable((IFieldElement)element);
				case LanguageElementType.EnumElement:
					return BuildEnumElement((IEnumElement)element);
			}

			return null;
		}

		/// <summary>
		/// Converts only direct children that implement IMemberElement and produce a node;
		/// grandchildren are not visited. The element must not be null, which Build ensures by
		/// checking the converted node first.
		/// </summary>
		private static LanguageElementCollection BuildMembers(IElement element)
		{
			IElementCollection children = element.Children;
			int memberCount = children.Count;
			LanguageElementCollection collection = new LanguageElementCollection();
			for (int i = 0; i < memberCount; ++i)
			{
				IElement child = children[i];
				if (child != null && child is IMemberElement)
				{
					LanguageElement newMember = BuildMember(child);
					if (newMember != null)
						collection.Add(newMember);
				}
			}

			return collection;
		}

		internal static LanguageElement BuildMethod(IMethodElement element)
		{
			if (element == null)
				return null;

			// Kind defaults to Other. Constructor wins over destructor, and destructor over a
			// typed method, so a method without a type that is neither constructor nor destructor
			// stays Other.
			string typeName = ElementConverter.STR_Void;
			Method m = new Method(typeName, element.Name);
			m.MethodType = MethodTypeEnum.Other;
			if (element.IsConstructor)
				m.MethodType = MethodTypeEnum.Constructor;
			else if (element.IsDestructor)
				m.MethodType = MethodTypeEnum.Destructor;
			else if (element.Type != null)
				m.MethodType = MethodTypeEnum.Method;

			// When the element has no type, SetTypeReference does nothing and the placeholder name
			// stays.
			SetTypeReference(m, element.Type);
			SetAccessModifiers(m, element);
			SetParameters(m, GetParameters(element.Parameters));

			return m;
		}

		private static LanguageElement BuildProperty(IPropertyElement element)
		{
			if (element == null)
				return null;

			string typeName = ElementConverter.STR_Void;
			Property p = new Property(typeName, element.Name);
			SetTypeReference(p, element.Type);
			SetAccessModifiers(p, element);

			// The Get accessor takes its modifiers from the getter element, not from the property.
			if (element.GetMethod != null)
			{
				Get g = new Get();
				SetAccessModifiers(g, element.GetMethod);
				p.AddNode(g);
			}

			if (element.SetMethod != null)
			{
				// The setter's modifiers apply only to the Set accessor; the property keeps its own.
				Set s = new Set();
				SetAccessModifiers(s, element.SetMethod);
				p.AddNode(s);
			}

			// Indexer-style parameters are converted, and the implicit "value" parameter is
			// removed before they are attached.
			if (element.Parameters != null)
			{
				LanguageElementCollection parameters = BuildParameters(element.Parameters);
				SetParameters(p, ExcludeValueParameter(parameters));
			}

			return p;
		}

		private static LanguageElement BuildEvent(IEventElement element)
		{
			if (element == null)
				return null;

			Event e = new Event(element.Name);
			SetTypeReference(e, element.Type);
			SetAccessModifiers(e, element);

			return e;
		}

		private static LanguageElement BuildConst(IFieldElement element)
		{
			if (element == null)
				return null;

			Const c = new Const(element.Name);
			SetTypeReference(c, element.Type);
			SetAccessModifiers(c, element);

			return c;
		}

		private static LanguageElement BuildInitializedVariable(IFieldElement element)
		{
			if (element == null)
				return null;

			// Initialized variables start with an empty type name instead of the placeholder.
			string type = string.Empty;
			InitializedVariable v = new InitializedVariable(type, element.Name);
			SetTypeReference(v, element.Type);
			SetAccessModifiers(v, element);

			return v;
		}

		private static LanguageElement BuildVariable(IFieldElement element)
		{
			if (element == null)
				return null;

			Variable v = new Variable(element.Name);
			SetTypeReference(v, element.Type);
			SetAccessModifiers(v, element);

			return v;
		}

		private static LanguageElement BuildEnumElement(IEnumElement element)
		{
			if (element == null)
				return null;

			EnumElement e = new EnumElement(element.Name);
			SetAccessModifiers(e, element);

			return e;
		}

		private static Param BuildParameter(IParameterElement element)
		{
			if (element == null)
				return null;

			// Each parameter starts with the placeholder type; direction and optionality are
			// copied, and visibility is always set to Public.
			string t = ElementConverter.STR_Void;
			Param p = new Param(t, element.Name);

			SetTypeReference(p, element.Type);
			p.Direction = element.Direction;
			p.IsOptional = element.IsOptional;
			p.SetVisibility(MemberVisibility.Public);

			return p;
		}

		private static LanguageElementCollection BuildParameters(IParameterElementCollection parameters)
		{
			// Unlike GetParameters, a null source gives null here, and null parameters are skipped
			// rather than added.
			if (parameters == null)
				return null;

			LanguageElementCollection newCollection = new LanguageElementCollection();
			for (int i = 0, n = parameters.Count; i < n; ++i)
			{
				Param p = BuildParameter(parameters[i]);
				if (p != null)
					newCollection.Add(p);
			}

			return newCollection;
		}

		internal static TypeReferenceExpression BuildTypeReference(ITypeReferenceExpression type)
		{
			if (type == null)
				return null;

			// The base type is converted first by recursion, so nested modifiers unwind inward.
			// Example: int[] has base int; the inner call returns a plain "int" reference and the
			// outer call wraps it with rank 1.
			TypeReferenceExpression baseType = BuildTypeReference(type.BaseType);
			TypeReferenceExpression tr = null;

			if (baseType != null)
			{
				if (type.IsArrayType)
				{
					tr = new TypeReferenceExpression(baseType, type.Rank);
				}
				else
				{
					// A non-array, non-pointer reference that still has a base type keeps its own
					// name and has the base attached after creation.
					if (type.IsPointerType)
					{
						tr = new TypeReferenceExpression(baseType, TypeReferenceType.PointerType);
					}
					else
					{
						tr = new TypeReferenceExpression(type.Name);
						tr.SetBaseTypeAfterCreation(baseType);
					}
				}
			}
			else
				tr = new TypeReferenceExpression(type.Name);


			// Generic arguments are converted by recursion and attached afterwards. Example:
			// List<string> has no base type, so it becomes a named reference whose TypeArguments
			// holds one "string" reference.
			if (!type.IsGeneric)
				return tr;

			if (tr != null)
				tr.TypeArguments = BuildTypeReferences(type.TypeArguments);

			return tr;
		}

		/// <summary>
		/// Always returns a collection, empty for null or zero-length input; each argument is
		/// converted in order.
		/// </summary>
		private static TypeReferenceExpressionCollection BuildTypeReferences(ITypeReferenceExpressionCollection typeRefs)
		{
			if (typeRefs == null || typeRefs.Count == 0)
				return new TypeReferenceExpressionCollection();

			TypeReferenceExpressionCollection list = new TypeReferenceExpressionCollection();
			for (int i = 0, n = typeRefs.Count; i < n; ++i)
				list.Add(BuildTypeReference(typeRefs[i]));

			return list;
		}

		/// <summary>
		/// For each DevExpress.SolriNex.StructuralParser.IElement passed in, this function will return a modern language equivilent.
		/// </summary>
		/// <param name="element">The <see cref="DevExpress.SolriNex.StructuralParser.IElement">IElement</see> to be converted.</param>
		/// <returns>
		/// Returns the converted <see cref="DevExpress.SolriNex.StructuralParser.LanguageElement">language element</see>.
		/// </returns>
		public static LanguageElement Build(IElement element)
		{
			// The one-argument form always builds child nodes too.
			return Build(element, true);
		}

		/// <summary>
		/// For each DevExpress.SolriNex.StructuralParser.IElement passed in, this function will return a modern language equivilent.
		/// </summary>
		/// <param name="element">The <see cref="DevExpress.SolriNex.StructuralParser.IElement">IElement</see> to be converted.</param>
		/// <param name="buildNodes">
		/// Indicates whether child <see cref="DevExpress.SolriNex.StructuralParser.LanguageElement">language elements</see>
		/// should be created.
		/// </param>
		/// <returns>
		/// Returns the converted <see cref="DevExpress.SolriNex.StructuralParser.LanguageElement">language element</see>.
		/// </returns>
		public static LanguageElement Build(IElement element, bool buildNodes)
		{
			// With buildNodes false the converted node is returned as is, even null. With it true,
			// a null node ends the call before children are touched.
			LanguageElement newElement = BuildElement(element);
			if (!buildNodes)
				return newElement;

			if (newElement == null)
				return null;

			// Children.
			LanguageElementCollection children = BuildMembers(element);
			if (children != null)
				newElement.AddNodes(children);

			return newElement;
		}
	}

}
