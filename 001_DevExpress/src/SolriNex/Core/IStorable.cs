namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Implemented by objects that are capable
    /// of storing their data.
    /// </summary>
    public interface IStorable
    {
        /// <summary>
        /// Load and Save use the same storage, so the keys that Save writes should match the ones
        /// that Load reads.
        /// </summary>
        void Load(DecoupledStorage storage);
        void Save(DecoupledStorage storage);
    }
}
