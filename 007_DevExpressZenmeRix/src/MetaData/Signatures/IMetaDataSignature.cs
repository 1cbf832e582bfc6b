/*
 * Base for raw signatures, giving display text with default or chosen DisplayTextOptions.
 */
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData.Signatures {
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public interface IMetaDataSignature {
		string GetDisplayText();
		string GetDisplayText(DisplayTextOptions options);
	}
}
