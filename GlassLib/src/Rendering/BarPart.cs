namespace GlassLib.Rendering
{
    /// <summary>
    /// Specifies a piece of the frame drawn behind the items of a <see cref="GlassBar"/>.
    /// </summary>
    public enum BarPart
    {
        /// <summary>
        /// The left end cap.
        /// </summary>
        Left,
        /// <summary>
        /// The right end cap.
        /// </summary>
        Right,
        /// <summary>
        /// The center piece holding the main command button.
        /// </summary>
        Center,
        /// <summary>
        /// The piece stretched between the end caps and the center.
        /// </summary>
        Thumb
    }
}
