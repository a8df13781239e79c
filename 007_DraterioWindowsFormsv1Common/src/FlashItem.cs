/*
 * Holds flash bookkeeping for one item: an amount (default 5), a counter, a part and a state flag.
 */
namespace Draterio.Windows.Forms.v1.Common
{
    internal class FlashItem
    {
        public int FlashAmount = 5;
        public int FlashCounter;
        public FlashParts FlashPart;
        public bool FlashState;

        public FlashItem()
        {
        }
    }
}
