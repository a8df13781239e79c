/*
 * Chooses between showing text only or text with an image.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum DisplayTypes
    {
        Text,
        TextAndImage
    }
}
