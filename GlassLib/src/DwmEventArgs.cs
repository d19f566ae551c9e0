using System;

namespace GlassLib
{
    /// <summary>
    /// Provides data for the DWM events of a window.
    /// </summary>
    public class DwmEventArgs : EventArgs
    {
        bool m_fCompositionEnabled;

        /// <summary>
        /// Initializes a new instance of the DwmEventArgs class.
        /// </summary>
        /// <param name="compositionEnabled">Whether desktop composition is on when the event is raised.</param>
        public DwmEventArgs(bool compositionEnabled)
        {
            m_fCompositionEnabled = compositionEnabled;
        }

        /// <summary>
        /// Gets whether desktop composition was on when the event was raised.
        /// </summary>
        public bool CompositionEnabled
        {
            get { return m_fCompositionEnabled; }
        }
    }
}
