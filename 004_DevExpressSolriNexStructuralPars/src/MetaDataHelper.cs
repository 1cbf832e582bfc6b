/*
 * Turns type, method, field and property metadata into language elements. Each method builds a
 * lite element with its own LiteMetaDataConverter and returns null when the converter yields none.
 * Members and types then go through LanguageElementConverter.ConvertElement with an as cast, so a
 * result of another type also comes back as null. Type references go through
 * ElementConverter.BuildTypeReference instead.
 */
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.SolriNex.StructuralParser {
  public static class MetaDataHelper {
    public static TypeDeclaration GetTypeDeclaration(ITypeInfo typeInfo) {
      // A new converter is created on every call, so no converter instance is shared between
      // calls.
      LiteMetaDataConverter Converter = new LiteMetaDataConverter();
      ITypeElement typeElement = Converter.BuildType(typeInfo);
      if (typeElement == null)
        return null;
      return LanguageElementConverter.ConvertElement(typeElement) as TypeDeclaration;
    }
    public static Method GetMethod(IMethodInfo methodInfo) {
      LiteMetaDataConverter Converter = new LiteMetaDataConverter();
      IMethodElement methodElement = Converter.NewMethod(methodInfo);
      if (methodElement == null)
        return null;
      return LanguageElementConverter.ConvertElement(methodElement) as Method;
    }
    public static Variable GetField(IFieldInfo fieldInfo) {
      LiteMetaDataConverter Converter = new LiteMetaDataConverter();
      IFieldElement fieldElement = Converter.NewField(fieldInfo);
      if (fieldElement == null)
        return null;
      return LanguageElementConverter.ConvertElement(fieldElement) as Variable;
    }
    public static Property GetProperty(IPropertyInfo propertyInfo) {
      LiteMetaDataConverter Converter = new LiteMetaDataConverter();
      IPropertyElement propertyElement = Converter.NewProperty(propertyInfo);
      if (propertyElement == null)
        return null;
      return LanguageElementConverter.ConvertElement(propertyElement) as Property;
    }
    public static TypeReferenceExpression GetTypeReference(ITypeInfo typeInfo) {
      LiteMetaDataConverter Converter = new LiteMetaDataConverter();
      ITypeReferenceExpression typeReferenceElement = Converter.NewTypeReference(typeInfo);
      if (typeReferenceElement == null)
        return null;
      // By-ref types have their reference wrapped in a pointer type reference before building, and
      // the as cast hands the wrapper null when the reference is not a
      // LiteMetaDataTypeReferenceExpression.
      if (typeInfo.IsByRef)
        typeReferenceElement = new LiteMetaDataPointerTypeReferenceExpression(typeReferenceElement as LiteMetaDataTypeReferenceExpression);
      return ElementConverter.BuildTypeReference(typeReferenceElement);
    }
  }
}
