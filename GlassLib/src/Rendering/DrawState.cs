namespace GlassLib.Rendering
{
    /// <summary>
    /// Specifies the look of a <see cref="GlassBarItem"/>. The values are also the frame index in
    /// the renderer's state strips.
    /// </summary>
    public enum DrawState
    {
        /// <summary>
        /// The item is idle.
        /// </summary>
        Normal,
        /// <summary>
        /// The mouse is over the item, or the keyboard selected it.
        /// </summary>
        Hot,
        /// <summary>
        /// The item is being pressed.
        /// </summary>
        Pushed,
        /// <summary>
        /// The item does not respond to clicks.
        /// </summary>
        Disabled
    }
}
