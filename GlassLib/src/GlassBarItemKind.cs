namespace GlassLib
{
    /// <summary>
    /// Specifies the place a <see cref="GlassBarItem"/> takes in a <see cref="GlassBar"/>.
    /// </summary>
    public enum GlassBarItemKind
    {
        /// <summary>
        /// An ordinary item of the bar's <see cref="GlassBar.Items"/>.
        /// </summary>
        Normal,
        /// <summary>
        /// The main command button in the center of the bar.
        /// </summary>
        PrimaryCommand,
        /// <summary>
        /// The secondary command button left of the main button.
        /// </summary>
        LeftSecondaryCommand,
        /// <summary>
        /// The secondary command button right of the main button.
        /// </summary>
        RightSecondaryCommand
    }
}
