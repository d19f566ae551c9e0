using System;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// Blur behind for windows. Dwm.Blur holds the only instance; it has no members yet.
    /// </summary>
    public sealed class BlurHelper
    {
        /// <summary>
        /// Creates the instance that Dwm.Blur returns.
        /// </summary>
        internal BlurHelper()
        {
        }
    }
}
