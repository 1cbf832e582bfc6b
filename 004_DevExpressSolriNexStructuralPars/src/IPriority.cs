namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// The priority a cached type is registered with in TypeMembersManager; read by the release criteria.
    /// </summary>
    public interface IPriority {
        IPriority StartPriority { get; }
        void UpdatePriority();
        void ResetToDefault();
    }
}
