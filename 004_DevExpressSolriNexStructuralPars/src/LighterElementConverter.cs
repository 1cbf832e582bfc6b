/*
 * Builds a lightweight copy of an element tree: each incoming IElement becomes a matching Common*
 * object with the same name and element type. Convert is the single entry point; it picks a
 * per-kind builder by ElementType, and every builder first converts the element's Children
 * recursively through Convert. The builder then copies whatever that kind carries, such as
 * visibility, parameters, type parameters, constraints or a type reference. Kinds not listed in
 * the switch become a plain CommonElement, so the shape of the tree is kept even when the extra
 * data is dropped. The converter holds no state between calls.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
    public class LighterElementConverter {
        /// <summary>
        /// Returns null for a null element, otherwise a new tree; the input tree is only read,
        /// never modified.
        /// </summary>
        public IElement Convert(IElement baseElement) {
            if (baseElement == null)
                return null;
            // The kind decides which interfaces the element must implement. For example, a Method
            // must also implement IWithParameters and IHasType, because ConvertToMethod
            // dereferences the results of those casts.
            switch (baseElement.ElementType) {
                //Fields
                case LanguageElementType.Declaration:
                case LanguageElementType.Field:
                case LanguageElementType.ProtectedField:
                    return ConvertToField(baseElement);
                //Methods
                case LanguageElementType.Method:
                case LanguageElementType.Operator:
                case LanguageElementType.Delegate:
                    // Delegate is built as a CommonMethod here, so a delegate's visibility,
                    // parameters, return type and type parameters are copied exactly as a method's
                    // are.
                    return ConvertToMethod(baseElement);
                //Types:
                case LanguageElementType.Type:
                case LanguageElementType.Class:
                case LanguageElementType.Interface:
                case LanguageElementType.Struct:
                case LanguageElementType.Enum:
                case LanguageElementType.Module:
                case LanguageElementType.Union:
                case LanguageElementType.ManagedClass:
                case LanguageElementType.ManagedStruct:
                case LanguageElementType.ManagedInterface:
                case LanguageElementType.ValueClass:
                case LanguageElementType.ValueStruct:
                    return ConvertToTypeDeclaration(baseElement);
                //Properties:
                case LanguageElementType.Property:
                case LanguageElementType.Event:
                    // Events share the property builder, so they need IWithParameters and IHasType
                    // just as properties do.
                    return ConvertToProperty(baseElement);
                //Anonymous Method:
                case LanguageElementType.AnonymousMethod:
                case LanguageElementType.LambdaExpression:
                    return ConvertToAnonymousMethod(baseElement);
                //Others with Visibility
                case LanguageElementType.EnumItem:
                    // EnumItem keeps only its name, kind, children and visibility.
                    return ConvertToVisibilityElement(baseElement);
                //TypeReference
                case LanguageElementType.TypeReferenceExpression:
                case LanguageElementType.QualifiedTypeReferenceExpression:
                case LanguageElementType.ArrayTypeReferenceExpression:
                    // These branches pass a cast result. An element of a listed kind that does not
                    // implement the interface arrives as null, and most of these builders
                    // dereference it.
                    return ConvertToTypeReference(baseElement as ITypeReferenceExpression);
                //Parameters
                case LanguageElementType.Parameter:
                case LanguageElementType.ThisParameter :
                case LanguageElementType.ExtensionParmeter:
                    return ConverToParameter(baseElement as IParameterElement);
                //Local declaration
                case LanguageElementType.VariableDeclarationStatement:
                case LanguageElementType.LocalVariableStatement:
                case LanguageElementType.LocalConstantStatement:
                case LanguageElementType.ImplicitVariableStatement:
                    return ConvertToLocalDeclaration(baseElement);
                //Generic
                case LanguageElementType.TypeParameter:
                case LanguageElementType.MethodTypeParameter:
                case LanguageElementType.CovariantTypeParameter:
                case LanguageElementType.ContravariantTypeParameter:
                    return ConvertToTypeParameter(baseElement as ITypeParameter);
                //TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstructConstraint:
                case LanguageElementType.TypeParameterValueConstraint:
                case LanguageElementType.TypeParameterReferenceConstraint:
                    return ConvertToConstraint(baseElement as ITypeParameterConstraint);
            }
            // Any kind not matched above falls through to the generic builder, which keeps only
            // the name, kind and converted children.
            return ConvertToCommonElement(baseElement);
        }

        /// <summary>
        /// The generic builder for unlisted kinds: it copies the name and ElementType and converts
        /// the children recursively.
        /// </summary>
        private IElement ConvertToCommonElement(IElement baseElement) {
            CommonElement result = new CommonElement(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            return result;
        }
        /// <summary>
        /// Does nothing for a null or empty collection. Otherwise each child goes back through
        /// Convert, so nested elements use their own per-kind builders. The result is added to
        /// result.Children in the original order and gets result as its parent.
        /// </summary>
        private void ConvertChildren(CommonElement result, IElementCollection children) {
            if(children == null || children.Count == 0)
                return;
            for(int i = 0; i < children.Count; i++) {
                // Every builder result must be a CommonElement for the parent link on the next
                // line to be set.
                CommonElement converted = Convert(children[i]) as CommonElement;
                result.Children.Add(converted);
                converted.SetParent(result);
            }
        }
        /// <summary>
        /// A CommonTypeDeclaration receives both visibility and type parameters, so it has to be
        /// usable as a CommonVisibilityElement and as a CommonElementWithTypeParameters.
        /// </summary>
        private IElement ConvertToTypeDeclaration(IElement baseElement) {
            CommonTypeDeclaration result = new CommonTypeDeclaration(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            // The IMemberElement cast may give null; ConvertVisibility then leaves the default
            // visibility in place.
            ConvertVisibility(result, baseElement as IMemberElement);
            ConvertTypeParameters(result, baseElement as IGenericElement);
            return result;
        }
        /// <summary>
        /// Copies Visibility only when the source is a member element, so non-members keep the
        /// default value of the Common* object.
        /// </summary>
        private void ConvertVisibility(CommonVisibilityElement result, IMemberElement baseElement) {
            if(baseElement == null)
                return;
            result.Visibility = baseElement.Visibility;
        }
        /// <summary>
        /// Does nothing for a non-generic source or an empty list. Otherwise each type parameter is
        /// converted directly, without going through Convert, and appended in order.
        /// </summary>
        private void ConvertTypeParameters(CommonElementWithTypeParameters result, IGenericElement baseElement) {
            if(baseElement == null || baseElement.TypeParameters == null || baseElement.TypeParameters.Count == 0)
                return;
            for(int i = 0; i < baseElement.TypeParameters.Count; i++)
                result.TypeParameters.Add(ConvertToTypeParameter(baseElement.TypeParameters[i]));

        }
        
        /// <summary>
        /// Converts the children first, then each constraint in order. A type parameter with two
        /// constraints yields a CommonTypeParameter whose Constraints list holds two
        /// CommonConstraint objects.
        /// </summary>
        private CommonTypeParameter ConvertToTypeParameter(ITypeParameter baseParameter) {
            CommonTypeParameter result = new CommonTypeParameter(baseParameter.Name, baseParameter.ElementType);
            ConvertChildren(result, baseParameter.Children);
            if(baseParameter.Constraints != null && baseParameter.Constraints.Count > 0)
                for(int i = 0; i < baseParameter.Constraints.Count; i++)
                    result.Constraints.Add(ConvertToConstraint(baseParameter.Constraints[i]));
            return result;
        }
        /// <summary>
        /// Constraints carry nothing beyond their name, kind and children.
        /// </summary>
        private CommonConstraint ConvertToConstraint(ITypeParameterConstraint baseConstraint) {
            CommonConstraint result = new CommonConstraint(baseConstraint.Name, baseConstraint.ElementType);
            ConvertChildren(result, baseConstraint.Children);
            return result;
        }
        /// <summary>
        /// A null type reference becomes null, so an element without a type ends up with Type set
        /// to null instead of an empty reference.
        /// </summary>
        private ITypeReferenceExpression ConvertToTypeReference(ITypeReferenceExpression baseElement) {
            if(baseElement == null)
                return null;
            CommonTypeReferenceElement result = new CommonTypeReferenceElement(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            return result;
        }
        /// <summary>
        /// Local declarations need IHasType, because the cast result is dereferenced to read Type.
        /// </summary>
        private IElement ConvertToLocalDeclaration(IElement baseElement) {
            CommonVariableDeclarationStatement result = new CommonVariableDeclarationStatement(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            result.Type = ConvertToTypeReference((baseElement as IHasType).Type);
            return result;
        }
        /// <summary>
        /// Used both from the switch and from ConvertParameters. Each parameter is copied with its
        /// children and its converted type reference.
        /// </summary>
        private CommonParameter ConverToParameter(IParameterElement baseElement) {
            CommonParameter result = new CommonParameter(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            result.Type = ConvertToTypeReference(baseElement.Type);
            return result;
        }
        /// <summary>
        /// Covers Declaration, Field and ProtectedField. Visibility is copied only if the source is
        /// an IMemberElement, but IHasType is required.
        /// </summary>
        private IElement ConvertToField(IElement baseElement) {
            CommonField result = new CommonField(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            ConvertVisibility(result, baseElement as IMemberElement);
            result.Type = ConvertToTypeReference((baseElement as IHasType).Type);
            return result;
        }
        /// <summary>
        /// The builder for kinds that carry only visibility in addition to their children.
        /// </summary>
        private IElement ConvertToVisibilityElement(IElement baseElement) {
            CommonVisibilityElement result = new CommonVisibilityElement(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            ConvertVisibility(result, baseElement as IMemberElement);
            return result;
        }
        /// <summary>
        /// Does nothing when there are no parameters. Otherwise the parameters are added through
        /// IParameterSetter.AddParameter in source order, which lets methods, properties and
        /// anonymous methods share this code.
        /// </summary>
        private void ConvertParameters(IParameterSetter result, IParameterElementCollection parameters) {
            if(parameters == null || parameters.Count == 0)
                return;
            for(int i = 0; i < parameters.Count; i++)
                result.AddParameter(ConverToParameter(parameters[i]));
        }
        /// <summary>
        /// Anonymous methods and lambdas keep their parameters but get no visibility and no type
        /// reference.
        /// </summary>
        private IElement ConvertToAnonymousMethod(IElement baseElement) {
            CommonAnonymousMethod result = new CommonAnonymousMethod(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            ConvertParameters(result, (baseElement as IWithParameters).Parameters);
            return result;
        }
        /// <summary>
        /// The most complete builder: children, visibility, parameters, return type reference and
        /// type parameters, in that order.
        /// </summary>
        private IElement ConvertToMethod(IElement baseElement) {
            CommonMethod result = new CommonMethod(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            ConvertVisibility(result, baseElement as IMemberElement);
            ConvertParameters(result, (baseElement as IWithParameters).Parameters);
            result.Type = ConvertToTypeReference((baseElement as IHasType).Type);
            ConvertTypeParameters(result, baseElement as IGenericElement);
            return result;
        }
        /// <summary>
        /// Properties and events become CommonMemberWithParameters, which keeps indexer-style
        /// parameters as well as the visibility and type.
        /// </summary>
        private IElement ConvertToProperty(IElement baseElement) {
            CommonMemberWithParameters result = new CommonMemberWithParameters(baseElement.Name, baseElement.ElementType);
            ConvertChildren(result, baseElement.Children);
            ConvertVisibility(result, baseElement as IMemberElement);
            ConvertParameters(result, (baseElement as IWithParameters).Parameters);
            result.Type = ConvertToTypeReference((baseElement as IHasType).Type);
            return result;
        }

    }
}
