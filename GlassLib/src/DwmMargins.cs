using System;
using System.Runtime.InteropServices;

namespace GlassLib
{
    /// <summary>
    /// The widths of the window frame extended into the client area, laid out as the Win32
    /// MARGINS structure. A negative value turns the whole window into glass.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct DwmMargins
    {
        int m_cxLeftWidth;
        int m_cxRightWidth;
        int m_cyTopHeight;
        int m_cyBottomHeight;

        /// <summary>
        /// Gets margins that extend the frame over the entire window ("sheet of glass").
        /// </summary>
        public static DwmMargins EntireWindow
        {
            get
            {
                DwmMargins margins = new DwmMargins();
                margins.m_cxLeftWidth = margins.m_cxRightWidth = -1;
                margins.m_cyTopHeight = margins.m_cyBottomHeight = -1;
                return margins;
            }
        }

        /// <summary>
        /// Gets or sets the width of the left border.
        /// </summary>
        public int LeftWidth
        {
            get { return m_cxLeftWidth; }
            set { m_cxLeftWidth = value; }
        }

        /// <summary>
        /// Gets or sets the width of the right border.
        /// </summary>
        public int RightWidth
        {
            get { return m_cxRightWidth; }
            set { m_cxRightWidth = value; }
        }

        /// <summary>
        /// Gets or sets the height of the top border.
        /// </summary>
        public int TopHeight
        {
            get { return m_cyTopHeight; }
            set { m_cyTopHeight = value; }
        }

        /// <summary>
        /// Gets or sets the height of the bottom border.
        /// </summary>
        public int BottomHeight
        {
            get { return m_cyBottomHeight; }
            set { m_cyBottomHeight = value; }
        }
    }
}
