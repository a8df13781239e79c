using System;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Keeps an item's resolved image style current: the shared ForegroundImageStyle with the
    /// item's own ImageSource put in.
    /// </summary>
    internal static class VisualChange
    {
        /// <summary>
        /// Rebuilds result from style and source when either changed since the ids were stored
        /// (or result is missing), and stores their new ids.
        /// </summary>
        internal static void CheckImageSourceVSForegroundImageChange(ImageSource source, ForegroundImageStyle style,
            ref Guid imageChangeId, ref Guid styleChangeId, ref ForegroundImageStyle result)
        {
            if (result != null && imageChangeId == source.ChangeId && styleChangeId == style.ChangeId)
                return;
            if (result != null)
                result.Dispose();
            result = (ForegroundImageStyle)style.Clone();
            result.Image = source.Image;
            result.ImageList = source.ImageList;
            result.ImageIndex = source.ImageIndex;
            result.ImageKey = source.ImageKey;
            imageChangeId = source.ChangeId;
            styleChangeId = style.ChangeId;
        }
    }
}
