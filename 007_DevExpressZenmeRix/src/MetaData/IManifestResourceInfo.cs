namespace DevExpress.ZenmeRix.MetaData {
	/// <summary>
	/// A resource listed in an assembly's manifest.
	/// </summary>
	public interface IManifestResourceInfo : IMetaDataInfo, IAssemblyItem {
	}
}
