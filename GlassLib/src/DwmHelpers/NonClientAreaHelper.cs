using System;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// Non-client area rendering of windows. Dwm.NonClientArea holds the only instance; it has no
    /// members yet.
    /// </summary>
    public sealed class NonClientAreaHelper
    {
        /// <summary>
        /// Creates the instance that Dwm.NonClientArea returns.
        /// </summary>
        internal NonClientAreaHelper()
        {
        }
    }
}
