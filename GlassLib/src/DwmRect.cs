using System;
using System.Runtime.InteropServices;

namespace GlassLib
{
    /// <summary>
    /// A rectangle laid out as the Win32 RECT structure, used for the source and target areas of
    /// a DwmThumbnail.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct DwmRect
    {
        int m_xLeft;
        int m_yTop;
        int m_xRight;
        int m_yBottom;

        /// <summary>
        /// Gets or sets the width of the rectangle. Setting it moves the right edge.
        /// </summary>
        public int Width
        {
            get { return m_xRight - m_xLeft; }
            set { m_xRight = m_xLeft + value; }
        }

        /// <summary>
        /// Gets or sets the height of the rectangle. Setting it moves the bottom edge.
        /// </summary>
        public int Height
        {
            get { return m_yBottom - m_yTop; }
            set { m_yBottom = m_yTop + value; }
        }
    }
}
