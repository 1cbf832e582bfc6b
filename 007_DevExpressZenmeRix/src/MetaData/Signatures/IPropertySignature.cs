/*
 * Describes a property signature: the property's type with its custom modifiers, plus a parameter
 * list built from the same IParameterSignature elements a method signature uses.
 */
namespace DevExpress.ZenmeRix.MetaData.Signatures {
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix",
        Justification = "Signature term is preferred here.")]
    public interface IPropertySignature : IMetaDataSignature {
        ICustomModifier[] Modifiers { get; }

        ITypeInfo Type { get; }

        IParameterSignature[] Parameters { get; }
    }
}
