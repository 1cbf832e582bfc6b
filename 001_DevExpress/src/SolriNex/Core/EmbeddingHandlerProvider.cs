/*
 * Embedding callback that takes a sender and an embedding, plus a two-value change descriptor
 * enum.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate void EmbeddingHandler(object sender, Embedding embedding);
    public enum ChangeDescriptorType
    {
        DeletedMember,
        NewMember
    }
}
