/*
 * Parameter with its type, owning member, in, out, optional and params flags, attributes and an
 * advanced raw signature.
 */
using DevExpress.ZenmeRix.MetaData.Signatures;
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IParameterInfo : IAssemblyItem, IModuleItem, IMetaDataInfo, IAttributeSupporter, IDynamicSupporter {
		ITypeInfo Type { get; }
		/// <summary>
		/// Typed as IMemberInfo because both methods and properties expose parameters.
		/// </summary>
		IMemberInfo ParentMember { get; }
		bool IsIn { get; }
		bool IsOut { get; }
		bool IsOptional { get; }
		bool IsParamArray { get; }
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		IParameterSignature Signature { get; }
	}
}
