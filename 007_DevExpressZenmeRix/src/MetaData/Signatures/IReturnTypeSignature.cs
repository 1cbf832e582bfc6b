/*
 * Describes the return part of a method signature by pairing a type with its custom modifiers, the
 * same shape IParameterSignature uses for a parameter.
 */
namespace DevExpress.ZenmeRix.MetaData.Signatures {
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix",
        Justification = "Signature term is preferred here.")]
    public interface IReturnTypeSignature : IMetaDataSignature {
        ICustomModifier[] Modifiers { get; }
        ITypeInfo Type { get; }
    }
}
