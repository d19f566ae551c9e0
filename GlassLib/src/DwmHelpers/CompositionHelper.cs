using System;
using GlassLib.Internal;

namespace GlassLib.DwmHelpers
{
    /// <summary>
    /// Desktop composition state. Dwm.Composition holds the only instance.
    /// </summary>
    public sealed class CompositionHelper
    {
        /// <summary>
        /// Creates the instance that Dwm.Composition returns.
        /// </summary>
        internal CompositionHelper()
        {
        }

        /// <summary>
        /// Gets whether desktop composition is on. False where DWM is unavailable.
        /// </summary>
        public bool Enabled
        {
            get
            {
                if (!Dwm.IsFeatureAvailable())
                    return false;

                bool fEnabled = false;
                NativeMethods.SUCCEEDED(NativeMethods.DwmIsCompositionEnabled(out fEnabled));
                return fEnabled;
            }
        }
    }
}
