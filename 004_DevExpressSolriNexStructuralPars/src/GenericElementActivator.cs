using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.GenericElementActivation;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Activates generic types, methods and delegates: List&lt;int&gt; is a copy of List&lt;T&gt;
	/// whose type parameter T stands for int (its activated type), with the open declaration as its
	/// generic template. Members of the copy are copies too, so a member of List&lt;int&gt; resolves
	/// T to int through its parent. The type arguments come from the expression that names the
	/// element (List&lt;int&gt;, M&lt;string&gt;()) or, for a generic method called without them,
	/// from type inference over the call's arguments. An element that needs no activation, or for
	/// which no fitting type arguments are found, is returned as it is.
	/// </summary>
	public static class GenericElementActivator {
		static ElementCloneOptions _ActivationOptions;
		/// <summary>
		/// Cloning with these options makes the source the copy's generic template.
		/// </summary>
		static ElementCloneOptions ActivationOptions {
			get {
				if(_ActivationOptions == null) {
					ElementCloneOptions options = new ElementCloneOptions();
					options.KeepAccessSpecifierTemplate = true;
					_ActivationOptions = options;
				}
				return _ActivationOptions;
			}
		}

		static bool CanBeActivated(IElement element) {
			IGenericElement generic = element as IGenericElement;
			return generic != null && generic.IsGeneric && generic.TypeParameters != null && generic.TypeParameters.Count > 0;
		}

		/// <summary>
		/// The activated copy of a generic element: one type argument for each type parameter, in
		/// order. Null when the counts differ.
		/// </summary>
		public static IElement CreateElement(IGenericElement genericElement, IEnumerable<ITypeReferenceExpression> typeArguments) {
			if(genericElement == null || typeArguments == null)
				return null;
			List<ITypeReferenceExpression> arguments = new List<ITypeReferenceExpression>(typeArguments);
			ITypeParameterCollection typeParameters = genericElement.TypeParameters;
			if(typeParameters == null || typeParameters.Count != arguments.Count || arguments.Contains(null))
				return null;
			IGenericElement activated = genericElement.Clone(ActivationOptions) as IGenericElement;
			if(activated == null)
				return null;
			IElementModifier modifier = activated as IElementModifier;
			if(modifier != null)
				modifier.SetParent(genericElement.Parent);
			for(int i = 0; i < arguments.Count; i++) {
				ITypeParameterModifier typeParameter = activated.TypeParameters[i] as ITypeParameterModifier;
				if(typeParameter != null)
					typeParameter.SetActivatedType(arguments[i]);
			}
			return activated;
		}
		static IElement Activate(IElement element, ITypeReferenceExpressionCollection typeArguments) {
			if(typeArguments == null || typeArguments.Count == 0 || !CanBeActivated(element))
				return element;
			List<ITypeReferenceExpression> arguments = new List<ITypeReferenceExpression>();
			foreach(ITypeReferenceExpression argument in typeArguments)
				arguments.Add(argument);
			IElement activated = CreateElement((IGenericElement)element, arguments);
			return activated ?? element;
		}

		/// <summary>
		/// Activates with the given type arguments (Nullable&lt;T&gt; with T, IEnumerable&lt;T&gt;
		/// with XElement ...).
		/// </summary>
		public static IElement ActivateGenericElementIfNeeded(IElement element, ITypeReferenceExpressionCollection typeArguments) {
			return Activate(element, typeArguments);
		}
		/// <summary>
		/// Activates with the type arguments written in the expression that names the element.
		/// </summary>
		public static IElement ActivateGenericElementIfNeeded(IElement element, IExpression expression) {
			return Activate(element, ActivationArguments.GetTypeArguments(expression));
		}
		/// <summary>
		/// As the overload without a resolver; a generic method called without type arguments is
		/// activated with the types inferred from the call's arguments.
		/// </summary>
		public static IElement ActivateGenericElementIfNeeded(ISourceTreeResolver resolver, IElement element, IExpression expression) {
			return ActivateGenericElementIfNeeded(resolver, element, expression, ActivationArguments.GetCallArguments(expression));
		}
		static IElement ActivateGenericElementIfNeeded(ISourceTreeResolver resolver, IElement element, IExpression expression, IExpressionCollection arguments) {
			if(!CanBeActivated(element))
				return element;
			ITypeReferenceExpressionCollection typeArguments = ActivationArguments.GetTypeArguments(expression);
			if(typeArguments != null && typeArguments.Count > 0)
				return Activate(element, typeArguments);
			return ActivateMemberIfNeeded(resolver, element, arguments, null, null);
		}

		public static IElementCollection ActivateGenericElements(ISourceTreeResolver resolver, IElementCollection elements, IExpression expression) {
			return ActivateGenericElements(resolver, elements, expression, ActivationArguments.GetCallArguments(expression));
		}
		/// <summary>
		/// Activates each element as the expression names it, inferring a generic method's type
		/// arguments from the given call arguments. The order of the elements is kept.
		/// </summary>
		public static IElementCollection ActivateGenericElements(ISourceTreeResolver resolver, IElementCollection elements, IExpression expression, IExpressionCollection arguments) {
			if(elements == null || elements.Count == 0)
				return elements;
			IElementCollection result = new IElementCollection();
			foreach(IElement element in elements)
				result.Add(ActivateGenericElementIfNeeded(resolver, element, expression, arguments));
			return result;
		}

		/// <summary>
		/// Activates a generic method (or other member with type parameters) with the given type
		/// arguments or, without them, with the types inferred from the arguments of a call
		/// (argumentTypes, when given, holds their already resolved types). A method that is not
		/// generic, or whose type parameters are not all inferred, is returned as it is.
		/// </summary>
		public static IElement ActivateMemberIfNeeded(ISourceTreeResolver resolver, IElement member, IExpressionCollection arguments, ITypeReferenceExpressionCollection typeArguments, Hashtable argumentTypes) {
			if(!CanBeActivated(member) || member is ITypeElement)
				return member;
			if(typeArguments != null && typeArguments.Count > 0)
				return Activate(member, typeArguments);
			IMemberElement memberElement = member as IMemberElement;
			if(memberElement == null || arguments == null || arguments.Count == 0)
				return member;
			List<ITypeReferenceExpression> inferred = ActivationArguments.InferTypeArguments(resolver, memberElement, arguments, argumentTypes);
			if(inferred == null)
				return member;
			return CreateElement((IGenericElement)member, inferred) ?? member;
		}
		public static IMemberElement ActivateMemberIfNeeded(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments, ITypeReferenceExpressionCollection typeArguments, Hashtable argumentTypes) {
			return ActivateMemberIfNeeded(resolver, (IElement)member, arguments, typeArguments, argumentTypes) as IMemberElement;
		}
		public static IElementCollection ActivateMembersIfNeeded(ISourceTreeResolver resolver, IElementCollection elements, IExpressionCollection arguments, ITypeReferenceExpressionCollection typeArguments, Hashtable argumentTypes) {
			if(elements == null || elements.Count == 0)
				return elements;
			IElementCollection result = new IElementCollection();
			foreach(IElement element in elements)
				result.Add(ActivateMemberIfNeeded(resolver, element, arguments, typeArguments, argumentTypes));
			return result;
		}
	}
}

namespace DevExpress.SolriNex.StructuralParser.GenericElementActivation {
	/// <summary>
	/// Where the activator takes type arguments from: the expression naming a generic element, the
	/// call it stands in, and type inference over that call's arguments.
	/// </summary>
	internal static class ActivationArguments {
		/// <summary>
		/// The type arguments written in a reference (List&lt;int&gt;, M&lt;string&gt;) or in the
		/// source of a call; null when there are none.
		/// </summary>
		public static ITypeReferenceExpressionCollection GetTypeArguments(IExpression expression) {
			IGenericExpression generic = expression as IGenericExpression;
			if(generic == null) {
				IMethodCallExpression call = expression as IMethodCallExpression;
				if(call != null)
					generic = call.Source as IGenericExpression;
			}
			if(generic == null || generic.TypeArguments == null || generic.TypeArguments.Count == 0)
				return null;
			return generic.TypeArguments;
		}
		/// <summary>
		/// The arguments of the call the expression makes or names the method of; null outside a
		/// call.
		/// </summary>
		public static IExpressionCollection GetCallArguments(IExpression expression) {
			if(expression == null)
				return null;
			IWithArguments call = expression as IWithArguments;
			if(call == null)
				call = expression.Parent as IWithArguments;
			return call == null ? null : call.Args;
		}
		/// <summary>
		/// The member's type arguments, in the order of its type parameters, as inference over the
		/// call's arguments fixes them; null when one is left open.
		/// </summary>
		public static List<ITypeReferenceExpression> InferTypeArguments(ISourceTreeResolver resolver, IMemberElement member, IExpressionCollection arguments, Hashtable argumentTypes) {
			TypeInference inference = new TypeInference();
			TypeInferenceResult inferred;
			if(argumentTypes != null)
				inferred = inference.InferTypes(resolver, member, arguments, argumentTypes);
			else
				inferred = inference.InferTypes(resolver, member, arguments, ArgumentsHelper.ResolveArgumentTypes(resolver, arguments, false));
			if(inferred == null || !inferred.InferenceResult || inferred.Types == null)
				return null;
			List<ITypeReferenceExpression> result = new List<ITypeReferenceExpression>();
			foreach(ITypeParameter typeParameter in ((IGenericElement)member).TypeParameters) {
				ITypeReferenceExpression type = inferred.Types[typeParameter.Name] as ITypeReferenceExpression;
				if(type == null)
					return null;
				result.Add(type);
			}
			return result;
		}
	}
}
