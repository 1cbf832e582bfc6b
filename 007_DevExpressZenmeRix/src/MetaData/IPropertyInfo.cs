/*
 * Property member with its type, index parameters, get and set methods, static and visibility
 * state, and an advanced raw signature.
 */
using System.ComponentModel;
using DevExpress.ZenmeRix.MetaData.Signatures;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IPropertyInfo : IMemberInfo {
		ITypeInfo Type { get; }
		IParameterInfo[] Parameters { get; }
		/// <summary>
		/// Gives read and write state as one PropertyAccess value, alongside the separate CanRead
		/// and CanWrite flags.
		/// </summary>
		PropertyAccess Access { get; }
		bool CanRead { get; }
		bool CanWrite { get; }
		IMethodInfo GetMethod { get; }
		IMethodInfo SetMethod { get; }
		bool IsStatic { get; }
		Visibility Visibility { get; }
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		IPropertySignature Signature { get; }
	}
}
