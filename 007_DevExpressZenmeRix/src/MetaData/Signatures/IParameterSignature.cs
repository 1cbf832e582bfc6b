/*
 * Describes one parameter as a type plus the custom modifiers attached to it; both
 * IMethodSignature and IPropertySignature use it for the entries of their Parameters arrays.
 */
namespace DevExpress.ZenmeRix.MetaData.Signatures {
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix",
        Justification = "Signature term is preferred here.")]
    public interface IParameterSignature : IMetaDataSignature {
        ICustomModifier[] Modifiers { get; }
        ITypeInfo Type { get; }
    }
}
