/*
 * Exercises HistoryList, which keeps names with their values newest first and, when given a
 * positive capacity, drops the oldest entry once a new name overflows it.
 */
using DevExpress.SolriNex.Core;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// The most-recent-first history list (regular expression aliases, text commands and string
    /// providers keep one each).
    /// </summary>
    public class HistoryListTests
    {
        [Fact]
        public void TheNewestEntryIsFirstAndTheOldestIsDroppedAtCapacity()
        {
            HistoryList list = new HistoryList(3);
            list.Add("a", 1);
            list.Add("b", 2);
            list.Add("c", 3);
            // With capacity 3, adding d to c, b, a leaves d, c, b, and a falls off the end.
            list.Add("d", 4);

            Assert.Equal(3, list.Count);
            Assert.Equal("d", list[0].Name);
            Assert.Equal("b", list[2].Name);
            Assert.Equal(-1, list.IndexOf("a"));
            Assert.Null(list["a"]);
        }

        [Fact]
        public void ReAddingANameMovesItToTheFrontWithTheNewValueAndEvictsNothing()
        {
            HistoryList list = new HistoryList(3);
            list.Add("a", 1);
            list.Add("b", 2);
            list.Add("c", 3);
            // a is already in the list, so it moves from index 2 to 0 with the value 10, giving a,
            // c, b with nothing evicted.
            list.Add("a", 10);

            Assert.Equal(3, list.Count);
            Assert.Equal(0, list.IndexOf("a"));
            Assert.Equal(10, list["a"].Value);
            Assert.Equal(2, list.IndexOf("b"));
        }

        [Fact]
        public void ACapacityOfMinusOneKeepsEveryEntry()
        {
            // Minus one sets no limit.
            HistoryList list = new HistoryList(-1);
            for (int i = 0; i < 20; i++)
                list.Add("n" + i, i);

            Assert.Equal(20, list.Count);
            // The list is newest first, so the first of the 20 names sits at the last index.
            Assert.Equal(19, list.IndexOf("n0"));
        }
    }
}
