namespace DevExpress.SolriNex.Core.Replacement {
    /// <summary>
    /// Whether a change puts a line break before or after its new text: as the text around it needs, never, or
    /// always.
    /// </summary>
    public enum LineTerminatorOptions {
        Detect,
        NeverInsert,
        AlwaysInsert
    }
}
