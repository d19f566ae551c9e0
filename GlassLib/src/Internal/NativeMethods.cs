using System;
using System.Runtime.InteropServices;

namespace GlassLib.Internal
{
    /// <summary>
    /// The Win32 calls, messages and constants GlassLib uses, and the HRESULT policy applied to
    /// every DWM result.
    /// </summary>
    internal static class NativeMethods
    {
        #region Messages and constants
        internal const int WM_NCHITTEST = 0x0084;
        internal const int WM_NCLBUTTONDOWN = 0x00A1;
        internal const int WM_DWMCOMPOSITIONCHANGED = 0x031E;
        internal const int WM_DWMNCRENDERINGCHANGED = 0x031F;

        internal const int HTCAPTION = 2;

        /// <summary>
        /// WM_NCHITTEST result (-1) that passes the mouse on to the window beneath, in the same thread.
        /// </summary>
        internal static readonly IntPtr HTTRANSPARENT = new IntPtr(-1);
        #endregion

        /// <summary>
        /// Applies Dwm.ThrowExceptionTypes to an HRESULT returned by DWM.
        /// </summary>
        /// <param name="hr">The HRESULT to check.</param>
        /// <returns>True if hr is a success code, false if it is a failure that was not thrown.</returns>
        /// <exception cref="DwmException">
        /// hr is a failure and Dwm.ThrowExceptionTypes has the DesktopWindowManager flag set.
        /// </exception>
        internal static bool SUCCEEDED(int hr)
        {
            if (hr >= 0)
            {
                return true;
            }

            DwmException exc = new DwmException(Marshal.GetExceptionForHR(hr));
            if ((Dwm.ThrowExceptionTypes & DwmExceptionTypes.DesktopWindowManager)
                == DwmExceptionTypes.DesktopWindowManager)
            {
                throw exc;
            }

            Dwm.AlertUnhandledException(exc);
            return false;
        }

        #region dwmapi.dll
        [DllImport("dwmapi.dll")]
        internal static extern int DwmIsCompositionEnabled([MarshalAs(UnmanagedType.Bool)] out bool pfEnabled);

        [DllImport("dwmapi.dll")]
        internal static extern int DwmGetColorizationColor(out uint pcrColorization,
            [MarshalAs(UnmanagedType.Bool)] out bool pfOpaqueBlend);

        /// <summary>
        /// Sets the system colorization. dwmapi exports this only by ordinal (104).
        /// </summary>
        [DllImport("dwmapi.dll", EntryPoint = "#104")]
        internal static extern int DwmpSetColorizationColor(uint crColorization,
            [MarshalAs(UnmanagedType.Bool)] bool fOpaqueBlend, [MarshalAs(UnmanagedType.Bool)] bool fUnknown);

        /// <summary>
        /// Starts Flip 3D, or stops it when it is running. dwmapi exports this only by ordinal (105).
        /// </summary>
        [DllImport("dwmapi.dll", EntryPoint = "#105")]
        internal static extern int DwmpStartOrStopFlip3D();

        [DllImport("dwmapi.dll")]
        internal static extern int DwmExtendFrameIntoClientArea(IntPtr hWnd, ref DwmMargins pMarInset);

        [DllImport("dwmapi.dll")]
        internal static extern int DwmRegisterThumbnail(IntPtr hwndDestination, IntPtr hwndSource,
            out IntPtr phThumbnailId);

        [DllImport("dwmapi.dll")]
        internal static extern int DwmUnregisterThumbnail(IntPtr hThumbnailId);

        [DllImport("dwmapi.dll")]
        internal static extern int DwmUpdateThumbnailProperties(IntPtr hThumbnailId,
            ref ThumbnailProperties ptnProperties);

        [DllImport("dwmapi.dll")]
        internal static extern int DwmQueryThumbnailSourceSize(IntPtr hThumbnailId, out DwmSize pSize);
        #endregion

        #region user32.dll
        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        internal static extern bool ReleaseCapture();

        [DllImport("user32.dll")]
        internal static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);
        #endregion
    }
}
