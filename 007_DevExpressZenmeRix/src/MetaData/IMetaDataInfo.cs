/*
 * Root of all metadata items: a name and display text, optionally shaped by DisplayTextOptions.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataInfo {
		string GetDisplayText();
		string GetDisplayText(DisplayTextOptions options);
		string Name { get; }
	}
}
