/*
 * Field signature: the field type plus any custom modifiers applied to it.
 */
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData.Signatures {
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public interface IFieldSignature : IMetaDataSignature {
		ICustomModifier[] Modifiers { get; }
		ITypeInfo Type { get; }
	}
}
