using System;

namespace GlassLib.Internal
{
    /// <summary>
    /// Selects which members of ThumbnailProperties DwmUpdateThumbnailProperties applies
    /// (the DWM_TNP_* values).
    /// </summary>
    [Flags]
    internal enum ThumbnailPropertiesFlags : uint
    {
        DestinationRectangle = 0x00000001,
        SourceRectangle = 0x00000002,
        Opacity = 0x00000004,
        Visible = 0x00000008,
        SourceClientAreaOnly = 0x00000010
    }
}
