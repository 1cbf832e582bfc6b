/*
 * Reference to a member through its parent item and raw signature.
 */
using DevExpress.ZenmeRix.MetaData.Signatures;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMemberRefInfo: IMetaDataInfo {
		IMetaDataInfo Parent { get; }
		IMetaDataSignature Signature { get; }
	}
}
