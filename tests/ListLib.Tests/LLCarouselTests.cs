/*
 * Checks that an LLCarouselItem removed by Items.Clear can be added back to the same carousel,
 * giving a count of one.
 */
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class LLCarouselTests
    {
        [Fact]
        public void CarouselItemsClearedCanBeAddedAgain()
        {
            using (LLCarousel carousel = new LLCarousel())
            {
                LLCarouselItem item = new LLCarouselItem("One");
                carousel.Items.Add(item);
                carousel.Items.Clear();

                carousel.Items.Add(item);
                Assert.Equal(1, carousel.Items.Count);
            }
        }
    }
}
