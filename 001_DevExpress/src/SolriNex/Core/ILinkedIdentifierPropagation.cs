namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// Puts the text typed in one linked identifier into the others of its list (the newer spelling of
    /// ILinkedIdentifierPropogation, which it is, so one value serves both properties).
    /// </summary>
    public interface ILinkedIdentifierPropagation : ILinkedIdentifierPropogation {
    }
}
