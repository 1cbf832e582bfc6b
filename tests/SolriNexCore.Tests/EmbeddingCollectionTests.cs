/*
 * Subscribes to EmbeddingChanged, then removes one embedding with Clear and another by replacing
 * it through the indexer. It then changes all three captions and requires that the only event came
 * from the embedding still in the collection.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// EmbeddingChanged comes from the members of the collection, and from no other embedding.
    /// </summary>
    public class EmbeddingCollectionTests
    {
        [Fact]
        public void OnlyMembersRaiseEmbeddingChangedAfterClearAndReplace()
        {
            EmbeddingCollection embeddings = new EmbeddingCollection();
            List<Embedding> changed = new List<Embedding>();
            embeddings.EmbeddingChanged += delegate(object sender, Embedding embedding) { changed.Add(embedding); };
            Embedding cleared = new Embedding("Cleared");
            embeddings.Add(cleared);
            embeddings.Clear();
            Embedding replaced = new Embedding("Replaced");
            Embedding member = new Embedding("Member");
            embeddings.Add(replaced);
            embeddings[0] = member;

            // The captions change only after all membership changes, so each event reflects the
            // final membership.
            cleared.Caption = "Cleared caption";
            replaced.Caption = "Replaced caption";
            member.Caption = "Member caption";

            Assert.Equal(new Embedding[] { member }, changed);
        }
    }
}
