using System;
using System.Runtime.InteropServices;

namespace GlassLib
{
    /// <summary>
    /// A size laid out as the Win32 SIZE structure, as DWM reports it.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct DwmSize
    {
        int m_cx;
        int m_cy;

        /// <summary>
        /// Gets the width.
        /// </summary>
        public int Width
        {
            get { return m_cx; }
        }

        /// <summary>
        /// Gets the height.
        /// </summary>
        public int Height
        {
            get { return m_cy; }
        }
    }
}
