using System;

namespace GlassLib
{
    /// <summary>
    /// Selects which kinds of failure GlassLib reports by throwing. See Dwm.ThrowExceptionTypes.
    /// </summary>
    [Flags]
    public enum DwmExceptionTypes
    {
        /// <summary>
        /// Nothing is thrown: failed DWM calls go to Dwm.UnhandledException and an unsupported
        /// system makes Dwm.IsFeatureAvailable return false.
        /// </summary>
        None = 0,

        /// <summary>
        /// Dwm.IsFeatureAvailable throws an InvalidOperationException on a system without DWM.
        /// </summary>
        UnsupportedFeatures = 1,

        /// <summary>
        /// A DWM call that returns a failed HRESULT throws a DwmException.
        /// </summary>
        DesktopWindowManager = 2
    }
}
