/*
 * Describes a method signature through getters only: its calling convention, its return type
 * signature, and a Parameters array holding one IParameterSignature for each parameter, all on top
 * of IMetaDataSignature.
 */
namespace DevExpress.ZenmeRix.MetaData.Signatures {
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    [SuppressMessage("Microsoft.Naming", "CA1710:IdentifiersShouldHaveCorrectSuffix",
        Justification = "Signature term is preferred here.")]
    public interface IMethodSignature : IMetaDataSignature {
        CallingConvention CallingConvention { get; }
        IReturnTypeSignature ReturnType { get; }
        IParameterSignature[] Parameters { get; }
        bool IsGeneric { get; }
        bool HasGenericParameters { get; }
    }
}
