/*
 * Shows part 2 of a tile with two added parts, removes the part at index 1, and expects the
 * current part index to return to 0 with a first part still present.
 */
using SYSALIN.Controls.Grid.Container;
using Xunit;

namespace SYSALINControls.Tests
{
    /// <summary>
    /// Wraps GetFirstPart in a public method so the test can call it.
    /// </summary>
    internal class PartTile : TextImageTile
    {
        public TilePart FirstPart()
        {
            return GetFirstPart();
        }
    }

    public class TextImageTileTests
    {
        [Fact]
        public void ShownPartFallsBackToTheMainPartWhenItIsRemoved()
        {
            using (PartTile tile = new PartTile { AnimateParts = false })
            {
                tile.Parts.Add(new TilePart());
                tile.Parts.Add(new TilePart());
                tile.SetCurrentTilePart(2);
                tile.Parts.RemoveAt(1);
                Assert.NotNull(tile.FirstPart());
                Assert.Equal(0, tile.GetCurrentTilePart());
            }
        }
    }
}
