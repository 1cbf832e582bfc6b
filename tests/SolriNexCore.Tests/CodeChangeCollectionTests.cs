using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// Changes of one kind on one modified line are numbered in the order they are added.
    /// </summary>
    public class CodeChangeCollectionTests
    {
        [Fact]
        public void ThreeDeletesAtOneLineAreNumberedInTheirOrder()
        {
            CodeChangeCollection changes = new CodeChangeCollection();
            DeleteRec first = new DeleteRec(4, 4, "int a;");
            DeleteRec second = new DeleteRec(4, 5, "int b;");
            DeleteRec third = new DeleteRec(4, 6, "int c;");
            changes.AddChangeRec(first);
            changes.AddChangeRec(new AddRec(4, "int d;"));
            changes.AddChangeRec(second);
            changes.AddChangeRec(third);
            Assert.Equal(new int[] { 0, 1, 2 }, new int[] { first.Koef, second.Koef, third.Koef });
        }
    }
}
