using System;
using GlassLib.Internal;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// Flip 3D, the three-dimensional window switcher. Dwm.Flip3D holds the only instance.
    /// </summary>
    public sealed class FlipHelper
    {
        /// <summary>
        /// Creates the instance that Dwm.Flip3D returns.
        /// </summary>
        internal FlipHelper()
        {
        }

        /// <summary>
        /// Enters Flip 3D. Does nothing where DWM is unavailable.
        /// </summary>
        public void Enter()
        {
            if (!Dwm.IsFeatureAvailable()) return;

            NativeMethods.SUCCEEDED(NativeMethods.DwmpStartOrStopFlip3D());
        }
    }
}
