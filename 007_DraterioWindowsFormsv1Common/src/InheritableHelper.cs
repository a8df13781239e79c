/*
 * Translates this library's inheritable alignment and text-image enums into the System.Drawing and
 * Windows Forms enums that painting and layout code expect. Both methods keep no state and can be
 * called in any order. Each starts from a fallback value, overwrites it in a switch that pairs
 * members by name, and returns it. Because members are paired case by case rather than by numeric
 * cast, the underlying numbers of the two enum families need not line up.
 */
namespace Draterio.Windows.Forms.v1.Common
{
    internal static class InheritableHelper
    {
        /// <summary>
        /// Maps each of the nine named alignments to the System.Drawing member of the same name, so
        /// TopLeft in gives TopLeft out.
        /// </summary>
        public static System.Drawing.ContentAlignment ConvertInheritableContentAlignmentToContentAlignment(InheritableContentAlignment MyInheritableContentAlignment)
        {
            // Fallback result: any input that no case matches, such as a value cast from an
            // integer outside the nine named members, comes back as BottomCenter instead of
            // throwing.
            System.Drawing.ContentAlignment newContentAlignment = System.Drawing.ContentAlignment.BottomCenter;
            switch (MyInheritableContentAlignment)
            {
                case InheritableContentAlignment.BottomCenter:
                    newContentAlignment = System.Drawing.ContentAlignment.BottomCenter;
                    break;
                case InheritableContentAlignment.BottomLeft:
                    newContentAlignment = System.Drawing.ContentAlignment.BottomLeft;
                    break;
                case InheritableContentAlignment.BottomRight:
                    newContentAlignment = System.Drawing.ContentAlignment.BottomRight;
                    break;
                case InheritableContentAlignment.MiddleCenter:
                    newContentAlignment = System.Drawing.ContentAlignment.MiddleCenter;
                    break;
                case InheritableContentAlignment.MiddleLeft:
                    newContentAlignment = System.Drawing.ContentAlignment.MiddleLeft;
                    break;
                case InheritableContentAlignment.MiddleRight:
                    newContentAlignment = System.Drawing.ContentAlignment.MiddleRight;
                    break;
                case InheritableContentAlignment.TopCenter:
                    newContentAlignment = System.Drawing.ContentAlignment.TopCenter;
                    break;
                case InheritableContentAlignment.TopLeft:
                    newContentAlignment = System.Drawing.ContentAlignment.TopLeft;
                    break;
                case InheritableContentAlignment.TopRight:
                    newContentAlignment = System.Drawing.ContentAlignment.TopRight;
                    break;
            }
            return newContentAlignment;
        }
        /// <summary>
        /// Converts custom InheritableTextImageRelation to System.Windows.Forms.TextImageRelation
        /// </summary>
        public static System.Windows.Forms.TextImageRelation ConvertInheritableTextImageRelationToTextImageRelation(InheritableTextImageRelation MyInheritableTextImageRelation)
        {
            // Fallback result: an input that no case matches returns Overlay. For example, a value
            // cast from an unnamed integer skips all five cases and yields Overlay.
            System.Windows.Forms.TextImageRelation newTextImageRelation = System.Windows.Forms.TextImageRelation.Overlay;
            switch (MyInheritableTextImageRelation)
            {
                case InheritableTextImageRelation.ImageAboveText:
                    newTextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
                    break;
                case InheritableTextImageRelation.ImageBeforeText:
                    newTextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
                    break;
                case InheritableTextImageRelation.Overlay:
                    newTextImageRelation = System.Windows.Forms.TextImageRelation.Overlay;
                    break;
                case InheritableTextImageRelation.TextAboveImage:
                    newTextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage;
                    break;
                case InheritableTextImageRelation.TextBeforeImage:
                    newTextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage;
                    break;
            }
            return newTextImageRelation;
        }
    }



}
