/*
 * Writes an element tree to a BinaryWriter and reads it back from a BinaryReader into Common*
 * objects. Each element is stored as a 16-bit element type and then its name. A payload specific
 * to its kind follows, and last come a 32-bit child count and the children, written recursively. A
 * null element is written as the None type alone, and Deserialize returns null when it reads that
 * marker. For every kind, the Serialize* and Deserialize* helpers must write and read the same
 * fields in the same order. If the two sides differ in even one field, every later read in the
 * stream is misaligned. Deserialize reads the payload before the children, just as Serialize
 * writes it.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
    public class LighterElementSerializer {
        /// <summary>
        /// The signature always begins an element's record. A null name is written as an empty
        /// string, so after a round trip that element's name is "" and not null.
        /// </summary>
        private void SerializeSignature(System.IO.BinaryWriter writer, IElement element) {
            SerializeElementType(writer, element.ElementType);
            if(element.Name != null)
                writer.Write(element.Name);
            else
                writer.Write(string.Empty);
        }

        /// <summary>
        /// The element type is stored as a 16-bit value, so its numeric value has to fit in a short
        /// for the read side to cast it back unchanged.
        /// </summary>
        private void SerializeElementType(System.IO.BinaryWriter writer, LanguageElementType elementType) {
            writer.Write((short)elementType);
        }
        /// <summary>
        /// The count is written first and then each child is written through Serialize. A null
        /// child is written as the None marker, which keeps the count and the stream in step.
        /// </summary>
        private void SerializeChildren(System.IO.BinaryWriter writer, IElementCollection children) {
            int count = children.Count;
            writer.Write(count);
            for(int i = 0; i < count; i++)
                Serialize(writer, children[i]);
        }
        /// <summary>
        /// Parameters use the same count-then-elements layout as children, with each parameter
        /// written through Serialize in full.
        /// </summary>
        private void SerializeParameters(System.IO.BinaryWriter writer, IParameterElementCollection parameters) {
            int count = parameters.Count;
            writer.Write(count);
            for(int i = 0; i < count; i++)
                Serialize(writer, parameters[i]);

        }
        /// <summary>
        /// Reads back the 16-bit type written by SerializeElementType.
        /// </summary>
        private LanguageElementType DeserializeElementType(System.IO.BinaryReader reader) {
            return (LanguageElementType)reader.ReadInt16();
        }
        /// <summary>
        /// Reads the count written by SerializeChildren. A None marker gives a null child, which is
        /// consumed but not added, so the child list can end up shorter than the count.
        /// </summary>
        private void DeserializeChildren(System.IO.BinaryReader reader, IElement result) {
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                IElement curChild = Deserialize(reader);
                // Only non-null children are kept.
                if(curChild != null)
                    result.Children.Add(curChild);
            }
        }
        /// <summary>
        /// Unlisted kinds carry no payload, so nothing is read from the reader here.
        /// </summary>
        private CommonElement DeserializeCommonElement(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonElement result = new CommonElement(name, elementType);
            return result;
        }


        /// <summary>
        /// The visibility is always written as one byte. A source that is not a member element
        /// writes 0, so the reader never has to know whether visibility was present.
        /// </summary>
        private void SerializeVisibilityElement(System.IO.BinaryWriter writer, IMemberElement baseElement) {
            if(baseElement == null)
                writer.Write((byte)0);
            else
                writer.Write((byte)baseElement.Visibility);
        }
        /// <summary>
        /// Reads back the single byte from SerializeVisibilityElement and casts it to
        /// MemberVisibility.
        /// </summary>
        private void DeserializeVisibility(System.IO.BinaryReader reader, CommonVisibilityElement result) {
            result.Visibility = (MemberVisibility)reader.ReadByte();
        }

        /// <summary>
        /// For EnumItem the payload is only the visibility byte.
        /// </summary>
        private CommonElement DeserializeVisibilityElement(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonVisibilityElement result = new CommonVisibilityElement(name, elementType);
            DeserializeVisibility(reader, result);
            return result;
        }

        /// <summary>
        /// The anonymous method and lambda payload is only the parameter list, with no visibility
        /// or type.
        /// </summary>
        private void SerializeAnonymousMethod(System.IO.BinaryWriter writer, IWithParameters baseElement) {
            SerializeParameters(writer, baseElement.Parameters);
        }

        /// <summary>
        /// Each entry is read through Deserialize. Entries that come back null or are not
        /// CommonParameter are consumed but not added.
        /// </summary>
        private void DeserializeParameters(System.IO.BinaryReader reader, IParameterSetter result) {
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                CommonParameter param = Deserialize(reader) as CommonParameter;
                if(param != null)
                    result.AddParameter(param);
            }
        }

        /// <summary>
        /// Reads only the parameter list, matching SerializeAnonymousMethod.
        /// </summary>
        private CommonElement DeserializeAnonymousMethod(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonAnonymousMethod result = new CommonAnonymousMethod(name, elementType);
            DeserializeParameters(reader, result);
            return result;
        }


        /// <summary>
        /// The count is followed by each type parameter written through Serialize, so each one
        /// carries its own signature, constraints and children.
        /// </summary>
        private void SerializeTypeParameters(System.IO.BinaryWriter writer, ITypeParameterCollection typeParameters) {
            int count = typeParameters.Count;
            writer.Write(count);
            for(int i = 0; i < count; i++)
                Serialize(writer, typeParameters[i]);
        }
        /// <summary>
        /// Entries that are not CommonTypeParameter are consumed from the stream but dropped.
        /// </summary>
        private void DeserializeTypeParameters(System.IO.BinaryReader reader, CommonElementWithTypeParameters result) {
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                CommonTypeParameter typeParameter = Deserialize(reader) as CommonTypeParameter;
                if(typeParameter != null)
                    result.TypeParameters.Add(typeParameter);
            }
        }


        /// <summary>
        /// The method payload is the visibility byte, the parameters, the return type and then the
        /// type parameters. DeserializeMethod reads these in the same order.
        /// </summary>
        private void SerializeMethod(System.IO.BinaryWriter writer, IMethodElement baseElement) {
            SerializeVisibilityElement(writer, baseElement);
            SerializeParameters(writer, baseElement.Parameters);
            // The return type is written as a full element, or as a None marker when it is
            // missing.
            Serialize(writer, baseElement.Type);
            SerializeTypeParameters(writer, baseElement.TypeParameters);
        }

        /// <summary>
        /// Delegates are written with the same layout as methods, because Deserialize reads a
        /// Delegate back through DeserializeMethod.
        /// </summary>
        private void SerializeDelegate(System.IO.BinaryWriter writer, IDelegateElement baseElement) {
            SerializeVisibilityElement(writer, baseElement);
            SerializeParameters(writer, baseElement.Parameters);
            Serialize(writer, baseElement.Type);
            SerializeTypeParameters(writer, baseElement.TypeParameters);
        }

        /// <summary>
        /// Reads the visibility, parameters, type and type parameters in exactly the order
        /// SerializeMethod and SerializeDelegate wrote them.
        /// </summary>
        private CommonElement DeserializeMethod(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonMethod result = new CommonMethod(name, elementType);
            DeserializeVisibility(reader, result);
            DeserializeParameters(reader, result);
            // A None marker or a non-type-reference element leaves Type null.
            result.Type = Deserialize(reader) as ITypeReferenceExpression;
            DeserializeTypeParameters(reader, result);
            return result;
        }

        /// <summary>
        /// The property payload is the visibility byte, the parameters and the type.
        /// DeserializeProperty reads it back.
        /// </summary>
        private void SerializeProperty(System.IO.BinaryWriter writer, IPropertyElement baseElement) {
            SerializeVisibilityElement(writer, baseElement);
            SerializeParameters(writer, baseElement.Parameters);
            Serialize(writer, baseElement.Type);
        }

        /// <summary>
        /// Events share the property layout on the write side and are read back through
        /// DeserializeProperty.
        /// </summary>
        private void SerializeEvent(System.IO.BinaryWriter writer, IEventElement baseElement) {
            SerializeVisibilityElement(writer, baseElement);
            SerializeParameters(writer, baseElement.Parameters);
            Serialize(writer, baseElement.Type);
        }

        /// <summary>
        /// Reads the visibility, parameters and type, matching SerializeProperty and
        /// SerializeEvent.
        /// </summary>
        private CommonElement DeserializeProperty(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonMemberWithParameters result = new CommonMemberWithParameters(name, elementType);
            DeserializeVisibility(reader, result);
            DeserializeParameters(reader, result);
            result.Type = Deserialize(reader) as ITypeReferenceExpression;
            return result;
        }


        /// <summary>
        /// The field payload is the visibility byte and then the type element. For example, a field
        /// named x with no type and no children takes 11 bytes: 2 for the kind, 2 for the
        /// length-prefixed name, 1 for the visibility, 2 for the None type marker and 4 for a child
        /// count of 0.
        /// </summary>
        private void SerializeField(System.IO.BinaryWriter writer, IElement baseElement) {
            IMemberElement memberElement = baseElement as IMemberElement;
            SerializeVisibilityElement(writer, memberElement);
            // The element must implement IHasType, because the cast result is dereferenced.
            Serialize(writer, (baseElement as IHasType).Type);
        }

        /// <summary>
        /// Reads the visibility byte and then the type element, matching SerializeField.
        /// </summary>
        private CommonElement DeserializeField(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonField result = new CommonField(name, elementType);
            DeserializeVisibility(reader, result);
            result.Type = Deserialize(reader) as ITypeReferenceExpression;
            return result;
        }


        /// <summary>
        /// The parameter payload is only the type element.
        /// </summary>
        private void SerializeParameter(System.IO.BinaryWriter writer, IParameterElement baseElement) {
            Serialize(writer, baseElement.Type);
        }

        /// <summary>
        /// Reads the type element written by SerializeParameter.
        /// </summary>
        private CommonElement DeserializeParameter(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonParameter result = new CommonParameter(name, elementType);
            result.Type = Deserialize(reader) as ITypeReferenceExpression;
            return result;
        }



        /// <summary>
        /// Local declarations store only their type element.
        /// </summary>
        private void SerializeLocalDeclaration(System.IO.BinaryWriter writer,IHasType element) {
            Serialize(writer, element.Type);
        }

        private CommonElement DeserializeLocalDeclaration(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonVariableDeclarationStatement result = new CommonVariableDeclarationStatement(name, elementType);
            result.Type = Deserialize(reader) as ITypeReferenceExpression;
            return result;
        }

        /// <summary>
        /// Writes nothing. A type reference's record is just its signature and children, which
        /// matches DeserializeTypeReference reading no payload.
        /// </summary>
        private void SerializeTypeReference(System.IO.BinaryWriter writer,ITypeReferenceExpression element) {
        }

        /// <summary>
        /// Reads no payload, matching SerializeTypeReference.
        /// </summary>
        private CommonElement DeserializeTypeReference(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonTypeReferenceElement result = new CommonTypeReferenceElement(name, elementType);
            return result;
        }

        /// <summary>
        /// Same count-then-elements layout as children, with each constraint written through
        /// Serialize.
        /// </summary>
        private void SerializeConstraints(System.IO.BinaryWriter writer, ITypeParameterConstraintCollection constraints) {
            int count = constraints.Count;
            writer.Write(count);
            for(int i = 0; i < count; i++)
                Serialize(writer, constraints[i]);
        }


        /// <summary>
        /// The type parameter payload is only its constraint list.
        /// </summary>
        private void SerializeTypeParameter(System.IO.BinaryWriter writer, ITypeParameter element) {
            SerializeConstraints(writer, element.Constraints);
        }

        /// <summary>
        /// Entries that are not CommonConstraint are consumed but not added.
        /// </summary>
        private void DeserializeConstraints(System.IO.BinaryReader reader, CommonTypeParameter result) {
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                CommonConstraint constraint = Deserialize(reader) as CommonConstraint;
                if(constraint != null)
                    result.Constraints.Add(constraint);
            }
        }

        /// <summary>
        /// Reads the constraint list written by SerializeTypeParameter.
        /// </summary>
        private CommonElement DeserializeTypeParameter(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonTypeParameter result = new CommonTypeParameter(name, elementType);
            DeserializeConstraints(reader, result);
            return result;
        }

        /// <summary>
        /// Writes nothing. A constraint is stored as its signature and children only.
        /// </summary>
        private void SerializeConstraint(System.IO.BinaryWriter writer, ITypeParameterConstraint element) {
        }

        private CommonElement DeserializeConstraint(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonConstraint result = new CommonConstraint(name, elementType);
            return result;
        }

        /// <summary>
        /// The type declaration payload is the visibility byte and then the type parameter list.
        /// </summary>
        private void SerializeTypeDeclaration(System.IO.BinaryWriter writer, ITypeElement element) {
            SerializeVisibilityElement(writer, element);
            SerializeTypeParameters(writer, element.TypeParameters);
        }

        /// <summary>
        /// Reads the visibility and type parameters in the order SerializeTypeDeclaration wrote
        /// them.
        /// </summary>
        private CommonElement DeserializeTypeDeclaration(LanguageElementType elementType, string name, System.IO.BinaryReader reader) {
            CommonTypeDeclaration result = new CommonTypeDeclaration(name, elementType);
            DeserializeVisibility(reader, result);
            DeserializeTypeParameters(reader, result);
            return result;
        }
        private void AddChildren(IElement result, IElementCollection children) {
            for(int i = 0; i < children.Count; i++) {
                result.Children.Add(children[i]);
                IElementModifier elementModifier = children[i] as IElementModifier;
                elementModifier.SetParent(result);
            }
        }
        /// <summary>
        /// Writes one element record and, through the helpers, its whole subtree. Depth-first
        /// order: an element's payload, which may contain nested elements such as parameters and
        /// types, comes before its children.
        /// </summary>
        public void Serialize(System.IO.BinaryWriter writer, IElement element) {
            // Null is written as just the None type, with no name, payload or child count, and
            // Deserialize stops reading that record as soon as it sees None.
            if(element == null) {
                SerializeElementType(writer, LanguageElementType.None);
                return;
            }
            // The write-side switch must match the read-side switch in Deserialize kind for kind.
            // Kinds not listed write no payload, just as DeserializeCommonElement reads none.
            SerializeSignature(writer, element);
            switch(element.ElementType) {
                //Fields
                case LanguageElementType.Declaration:
                case LanguageElementType.Field:
                case LanguageElementType.ProtectedField:
                    SerializeField(writer, element);
                    break;
                //Methods
                case LanguageElementType.Method:
                case LanguageElementType.Operator:
                    SerializeMethod(writer, element as IMethodElement);
                    break;
                //Delegates
                case LanguageElementType.Delegate:
                    SerializeDelegate(writer, element as IDelegateElement);
                    break;
                //Properties:
                case LanguageElementType.Property:
                    SerializeProperty(writer , element as IPropertyElement);
                    break;
                //Events
                case LanguageElementType.Event:
                    SerializeEvent(writer , element as IEventElement);
                    break;
                //Anonymous Method:
                case LanguageElementType.AnonymousMethod:
                case LanguageElementType.LambdaExpression:
                    SerializeAnonymousMethod(writer, element as IWithParameters);
                    break;
                //Others with Visibility
                case LanguageElementType.EnumItem:
                    SerializeVisibilityElement(writer, element as IMemberElement);
                    break;
                //Parameters
                case LanguageElementType.Parameter:
                case LanguageElementType.ThisParameter:
                case LanguageElementType.ExtensionParmeter:
                    SerializeParameter(writer, element as IParameterElement);
                    break;
                //Local declaration
                case LanguageElementType.VariableDeclarationStatement:
                case LanguageElementType.LocalVariableStatement:
                case LanguageElementType.LocalConstantStatement:
                case LanguageElementType.ImplicitVariableStatement:
                    SerializeLocalDeclaration(writer, element as IHasType);
                    break;
                //TypeReference
                case LanguageElementType.TypeReferenceExpression:
                case LanguageElementType.QualifiedTypeReferenceExpression:
                case LanguageElementType.ArrayTypeReferenceExpression:
                    SerializeTypeReference(writer, element as ITypeReferenceExpression);
                    break;
                //Generic
                case LanguageElementType.TypeParameter:
                case LanguageElementType.MethodTypeParameter:
                case LanguageElementType.CovariantTypeParameter:
                case LanguageElementType.ContravariantTypeParameter:
                    SerializeTypeParameter(writer, element as ITypeParameter);
                    break;
                //TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstructConstraint:
                case LanguageElementType.TypeParameterValueConstraint:
                case LanguageElementType.TypeParameterReferenceConstraint:
                    SerializeConstraint(writer, element as ITypeParameterConstraint);
                    break;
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
                    SerializeTypeDeclaration(writer, element as ITypeElement);
                    break;
            }
            // Children are always written last, after the kind-specific payload, for every kind.
            SerializeChildren(writer, element.Children);
        }
        /// <summary>
        /// Reads one record written by Serialize. Returns null for a None marker, otherwise a
        /// Common* element with its payload and children restored.
        /// </summary>
        public IElement Deserialize(System.IO.BinaryReader reader) {
            CommonElement result = null;
            LanguageElementType elementType = DeserializeElementType(reader);
            // None marks a null element, so no name or child count follows it in the stream.
            if(elementType == LanguageElementType.None)
                return null;
            // Reads the length-prefixed string written by SerializeSignature.
            string name = reader.ReadString();
            switch(elementType) {
                //Fields
                case LanguageElementType.Declaration:
                case LanguageElementType.Field:
                case LanguageElementType.ProtectedField:
                    result = DeserializeField(elementType, name, reader);
                    break;
                //Methods
                case LanguageElementType.Method:
                case LanguageElementType.Operator:
                // Delegate shares the method reader, which expects the layout SerializeDelegate
                // writes.
                case LanguageElementType.Delegate:
                    result = DeserializeMethod(elementType, name, reader);
                    break;
                //Properties:
                case LanguageElementType.Property:
                case LanguageElementType.Event:
                    result = DeserializeProperty(elementType, name, reader);
                    break;
                //Anonymous Method:
                case LanguageElementType.AnonymousMethod:
                case LanguageElementType.LambdaExpression:
                    result = DeserializeAnonymousMethod(elementType, name, reader);
                    break;
                //Others with Visibility
                case LanguageElementType.EnumItem:
                    result = DeserializeVisibilityElement(elementType, name, reader);
                    break;
                //TypeReference
                case LanguageElementType.TypeReferenceExpression:
                case LanguageElementType.QualifiedTypeReferenceExpression:
                case LanguageElementType.ArrayTypeReferenceExpression:
                    result = DeserializeTypeReference(elementType, name, reader);
                    break;
                //Parameters
                case LanguageElementType.Parameter:
                case LanguageElementType.ExtensionParmeter:
                case LanguageElementType.ThisParameter:
                    result = DeserializeParameter(elementType, name, reader);
                    break;
                //Local declaration
                case LanguageElementType.VariableDeclarationStatement:
                case LanguageElementType.LocalConstantStatement:
                case LanguageElementType.LocalVariableStatement:
                case LanguageElementType.ImplicitVariableStatement:
                    result = DeserializeLocalDeclaration(elementType, name, reader);
                    break;
                //Generic
                case LanguageElementType.TypeParameter:
                case LanguageElementType.MethodTypeParameter:
                case LanguageElementType.CovariantTypeParameter:
                case LanguageElementType.ContravariantTypeParameter:
                    result = DeserializeTypeParameter(elementType, name, reader);
                    break;
                //TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstraint:
                case LanguageElementType.TypeParameterConstructConstraint:
                case LanguageElementType.TypeParameterValueConstraint:
                case LanguageElementType.TypeParameterReferenceConstraint:
                    result = DeserializeConstraint(elementType, name, reader);
                    break;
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
                    result = DeserializeTypeDeclaration(elementType, name, reader);
                    break;
                // Any other kind has no payload in the stream and becomes a plain CommonElement.
                default:
                    result = DeserializeCommonElement(elementType, name, reader);
                    break;
            }
             // Children are read after the payload, mirroring the last step of Serialize.
             if(result != null) 
                DeserializeChildren(reader, result);
            return result;
        }


    }
}
