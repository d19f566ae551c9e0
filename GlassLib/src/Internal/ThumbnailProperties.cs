using System;
using System.Runtime.InteropServices;

namespace GlassLib.Internal
{
    /// <summary>
    /// The DWM_THUMBNAIL_PROPERTIES structure. Only the members named in dwFlags are applied.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal struct ThumbnailProperties
    {
        public ThumbnailPropertiesFlags dwFlags;
        public DwmRect rcDestination;
        public DwmRect rcSource;
        public byte opacity;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fVisible;
        [MarshalAs(UnmanagedType.Bool)]
        public bool fSourceClientAreaOnly;
    }
}
