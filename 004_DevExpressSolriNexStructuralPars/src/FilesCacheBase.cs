
/*
 * Abstract contract for a file cache: save and load the cache, release data by criteria, and
 * report file counts.
 */
namespace DevExpress.SolriNex.StructuralParser
{
    public abstract class FilesCacheBase
    {
        public abstract void SerializeCache();
        public abstract void DeserializeCache();

        public abstract void ReleaseData(MembersReleaseCriteria releaseLogic);

		public abstract int FileCount { get; }
		public abstract int FileWithDataCount { get; }
    }
}
