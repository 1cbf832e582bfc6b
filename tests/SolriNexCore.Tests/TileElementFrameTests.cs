using DevExpress.ZenmeRix.Adornments;
using Xunit;
using Assert = Xunit.Assert;

namespace SolriNexCore.Tests
{
    /// <summary>
    /// A tile placed on a base frame, once the tile has been cleaned up.
    /// </summary>
    public class TileElementFrameTests
    {
        [Fact]
        public void ATileCleanedUpHasAnEmptyGeometry()
        {
            TileElementFrame tile = new TileElementFrame(new ViewElementFrame(null, null));
            tile.TileWidth = 16;
            tile.TileHeight = 16;
            tile.CleanUp();

            Assert.Equal(ElementFrameGeometry.Zero, tile.CalculateGeometry());
            Assert.Equal(ElementFrameGeometry.Zero, tile.CalculateTileGeometry());
        }
    }
}
