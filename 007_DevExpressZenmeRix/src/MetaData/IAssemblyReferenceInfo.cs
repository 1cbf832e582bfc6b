/*
 * Reference to another assembly by version, culture, key token and full name; Resolve returns it
 * as an assembly.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public interface IAssemblyReferenceInfo : IMetaDataInfo, IAssemblyItem {
		IAssemblyInfo Resolve();
		System.Version Version { get; }
		System.Globalization.CultureInfo Culture { get; }
		byte[] PublicKeyToken { get; }
		string FullName { get; }
	}
}
