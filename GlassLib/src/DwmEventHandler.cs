using System;

namespace GlassLib
{
    /// <summary>
    /// Represents the method that handles a DWM event of a window.
    /// </summary>
    /// <param name="sender">The EventsHelper of the window that received the event.</param>
    /// <param name="e">Event data.</param>
    public delegate void DwmEventHandler(object sender, DwmEventArgs e);
}
