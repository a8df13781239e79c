namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{

    /// <summary>
    /// Specifies the alignment of an element.
    /// </summary>
    public enum ElementAlignment
    {
        /// <summary>
        /// None leaves the element unaligned; the others place it at the start, middle or end of
        /// the available space.
        /// </summary>
        None,
        Near,
        Center,
        Far
    }

    /// <summary>
    /// Specifies the ElementBorder Style.
    /// </summary>
    public enum ElementBorderTypes
    {
        /// <summary>
        /// None draws no border; the rest pick the pen pattern for the border line.
        /// </summary>
        None,
        Solid,
        Dash,
        Dot

    }

    /// <summary>
    /// Specifies the BrushFillMode.
    /// </summary>
    enum FillMode
    {
        /// <summary>
        /// Selects a single colour fill or a gradient fill for the brush.
        /// </summary>
        Solid,
        Gradient
    }

    /// <summary>
    /// Specifies the Enumeration types.
    /// </summary>
    enum KeywordTypes
    {
        /// <summary>
        /// Classifies a token of the markup text as a tag name, an attribute name or an attribute
        /// value.
        /// </summary>
        Tag,
        Attribute,
        Value

    }

    /// <summary>
    /// Specifies the Layout sizing.
    /// </summary>
    public enum SizingMode
    {
        /// <summary>
        /// Percent sizes relative to the container; Fixed uses an absolute size.
        /// </summary>
        Percent,
        Fixed
    }
}
