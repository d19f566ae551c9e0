using System;
using System.Windows.Forms;
using GlassLib.Internal;

namespace GlassLib
{
    /// <summary>
    /// Wraps one DWM thumbnail that draws a source window inside a target window. Property values
    /// are cached locally and pushed to DWM only while a thumbnail handle is valid.
    /// </summary>
    public class DwmThumbnail : IDisposable
    {
        IntPtr m_hwndSrc = IntPtr.Zero,     // Handle: Source window.
               m_hwndDest = IntPtr.Zero,    // Handle: Window which will receive the thumbnail.
               m_hThumb = IntPtr.Zero;      // Handle: Thumbnail represented by this instance of DwmThumbnail.

        /// <summary>
        /// Both rectangles stay empty until Register sizes them.
        /// </summary>
        DwmRect m_rcSrc = new DwmRect();
        DwmRect m_rcDest = new DwmRect();

        bool m_fClientAreaOnly = false;
        bool m_fVisible = true;
        bool m_fDisposed = false;
        double m_flOpacity = 1.0d;

        /// <summary>
		/// Default constructor with the window handle of the source window. Use DwmThumbnail.Register() after calling this if you wish to see the 
		/// thumbnail of the source window.
		/// </summary>
		/// <param name="sourceWindow">An IntPtr handle to the source window which will be used to create and display a thumbnail of.</param>
		public DwmThumbnail(IntPtr sourceWindow)
        {
            m_hwndSrc = sourceWindow;
        }

        /// <summary>
        /// Constructor that takes the window handles of both the source window and the window that will contain the thumbnail. For guaranteed results
        /// it is probably better to call the DwmThumbnail(IntPtr) constructor, and the DwmThumbnail.Register() method soon afterwards.
        /// </summary>
        /// <param name="sourceWindow">An IntPtr handle to the source window which will be used to create and display a thumbnail of.</param>
        /// <param name="targetWindow">An IntPtr handle to the window which will contain the source window's thumbnail.</param>
        public DwmThumbnail(IntPtr sourceWindow, IntPtr targetWindow)
            : this(sourceWindow)
        {
            m_hwndDest = targetWindow;
            // This constructor registers at once, so the thumbnail exists as soon as construction
            // ends if DWM is available.
            Register(targetWindow);
        }

        /// <summary>
        /// Destructor representing garbage removal for a DwmThumbnail object. Automatically calls Dispose(false).
        /// </summary>
        ~DwmThumbnail()
        {
            Dispose(false);
        }

        public void Register(IntPtr targetWindow)
        {
            if (!Dwm.IsFeatureAvailable()) return;

            // Registration happens only while no thumbnail handle is held; calling Register with a
            // different target while registered changes nothing.
            if (m_hThumb == IntPtr.Zero)
            {
                m_hwndDest = targetWindow;
                // Remove before adding so that calling Register again never attaches the handler
                // twice; removal matches by target and method, so a new delegate instance still
                // finds the old one.
                Dwm.Events[m_hwndDest].CompositionChanged -= new DwmEventHandler(OnCompositionChanged);
                Dwm.Events[m_hwndDest].CompositionChanged += new DwmEventHandler(OnCompositionChanged);

                NativeMethods.SUCCEEDED(NativeMethods.DwmRegisterThumbnail(m_hwndDest, m_hwndSrc, out m_hThumb));

                // Initialize SourceRectangle and TargetRectangle sizes. TargetRectangle is smaller by default.
                DwmRect rcSrc = new DwmRect();
                // SourceSize queries the thumbnail handle, so it must be read after
                // DwmRegisterThumbnail; without a valid handle it yields 0 x 0.
                rcSrc.Width  = SourceSize.Width;
                rcSrc.Height = SourceSize.Height;
                SourceRectangle = rcSrc;

                // Fit the source into a 100-pixel box, keeping its aspect ratio. E.g. 800 x 600
                // gives a ratio of 0.75 and a 100 x 75 target; 600 x 800 gives 1.333 and a 75 x
                // 100 target.
                double flRatio = (double)rcSrc.Height / (double)rcSrc.Width;
                DwmRect rcTarget = new DwmRect();

                if (flRatio < 1.0d)
                {
                    rcTarget.Width  = 100;
                    rcTarget.Height = (int)(rcTarget.Width * flRatio);
                }
                else
                {
                    rcTarget.Height = 100;
                    rcTarget.Width  = (int)(rcTarget.Height / flRatio);
                }

                TargetRectangle = rcTarget;
            }
        }

        /// <summary>
        /// Unregisters the thumbnail. This method is called automatically when disposing of the DwmThumbnail object.
        /// </summary>
        public void Unregister()
        {
            if (!Dwm.IsFeatureAvailable()) return;

            if (HasValidHandle) NativeMethods.DwmUnregisterThumbnail(m_hThumb);
            Dwm.Events[m_hwndDest].CompositionChanged -= new DwmEventHandler(OnCompositionChanged);

            // Both handles are reset so a later composition change does not revive this thumbnail.
            m_hThumb   = IntPtr.Zero;
            m_hwndDest = IntPtr.Zero;
        }

        private void OnCompositionChanged(object sender, DwmEventArgs e)
        {
            if (e.CompositionEnabled)
            {
                // Re-registers with the stored target; after Unregister the target is zero, so
                // nothing is re-created. The new thumbnail is given the stored values again; the
                // rectangles only if an earlier thumbnail set them, else Register's defaults stay.
                if (m_hwndDest != IntPtr.Zero)
                {
                    DwmRect rcSrc = m_rcSrc, rcDest = m_rcDest;
                    Register(m_hwndDest);
                    if (rcDest.Width != 0)
                    {
                        SourceRectangle = rcSrc;
                        TargetRectangle = rcDest;
                    }
                    ClientAreaOnly = m_fClientAreaOnly;
                    Visible = m_fVisible;
                    Opacity = m_flOpacity;
                }
            }
            else m_hThumb = IntPtr.Zero;
        }

        /// <summary>
        /// Checks to ensure the thumbnail represented by this DwmThumbnail instance has a valid handle.
        /// </summary>
        public bool HasValidHandle
        {
            get
            {
                // The handle counts as valid only while composition is on, even if m_hThumb is
                // still set.
                return Dwm.Composition.Enabled && m_hThumb != IntPtr.Zero;
            }
        }

        /// <summary>
        /// Gets the handle of the source window that will be represented by the temporarily assigned m_hThumb.
        /// </summary>
        public IntPtr SourceHWnd
        {
            get { return m_hwndSrc; }
        }

        /// <summary>
        /// Gets the handle to the target window that will contain the DwmThumbnail.
        /// </summary>
        public IntPtr TargetHWnd
        {
            get { return m_hwndDest; }
        }

        /// <summary>
        /// Gets the handle to the DWM thumbnail. This value only represents a single source/target combination.
        /// This value by no means represents a "real" window handle in any case.
        /// </summary>
        public IntPtr ID
        {
            get { return m_hThumb; }
        }

        /// <summary>
        /// Sets the desired portion of the source window that will be visible in this thumbnail frame.
        /// </summary>
        public DwmRect SourceRectangle
        {
            get { return m_rcSrc; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                // The field is stored only when the native update is sent; without a valid handle
                // the new value is dropped and the getter keeps returning the old one. The other
                // setters follow the same rule.
                if (HasValidHandle)
                {
                    ThumbnailProperties props = new ThumbnailProperties();
                    props.dwFlags = ThumbnailPropertiesFlags.SourceRectangle;
                    props.rcSource = value;
                    NativeMethods.SUCCEEDED(NativeMethods.DwmUpdateThumbnailProperties(m_hThumb, ref props));

                    m_rcSrc = value;
                }
            }
        }

        /// <summary>
        /// Sets the portion of the target window that will contain the thumbnail.
        /// </summary>
        public DwmRect TargetRectangle
        {
            get { return m_rcDest; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                if (HasValidHandle)
                {
                    ThumbnailProperties props = new ThumbnailProperties();
                    props.dwFlags = ThumbnailPropertiesFlags.DestinationRectangle;
                    props.rcDestination = value;
                    NativeMethods.SUCCEEDED(NativeMethods.DwmUpdateThumbnailProperties(m_hThumb, ref props));

                    m_rcDest = value;
                }
            }
        }

        /// <summary>
        /// Sets whether or not the entire window has to be displayed or only the client area.
        /// </summary>
        public bool ClientAreaOnly
        {
            get { return m_fClientAreaOnly; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                if (HasValidHandle)
                {
                    ThumbnailProperties props = new ThumbnailProperties();
                    props.dwFlags = ThumbnailPropertiesFlags.SourceClientAreaOnly;
                    props.fSourceClientAreaOnly = value;
                    NativeMethods.SUCCEEDED(NativeMethods.DwmUpdateThumbnailProperties(m_hThumb, ref props));

                    m_fClientAreaOnly = value;
                }
            }
        }

        /// <summary>
        /// Sets/gets whether or not this thumbnail is visible to the user.
        /// </summary>
        public bool Visible
        {
            get { return m_fVisible; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                if (HasValidHandle)
                {
                    ThumbnailProperties props = new ThumbnailProperties();
                    props.dwFlags  = ThumbnailPropertiesFlags.Visible;
                    props.fVisible = value;
                    NativeMethods.SUCCEEDED(NativeMethods.DwmUpdateThumbnailProperties(m_hThumb, ref props));

                    m_fVisible = value;
                }
            }
        }

        /// <summary>
        /// Sets/gets the opacity of the thumbnail. Valid ranges are from 0.0 - 1.0.
        /// </summary>
        public double Opacity
        {
            get { return m_flOpacity; }
            set
            {
                if (!Dwm.IsFeatureAvailable()) return;

                if (HasValidHandle)
                {
                    // The range check runs only with a valid handle; otherwise any value is
                    // silently ignored.
                    if (value < 0.0d || value > 1.0d) throw new DwmException(new ArgumentException("The selected value does not fall within the expected range (0.0 to 1.0)."));

                    ThumbnailProperties props = new ThumbnailProperties();
                    props.dwFlags = ThumbnailPropertiesFlags.Opacity;
                    // Scales 0.0-1.0 to a byte and truncates, e.g. 0.5 becomes 127 and 1.0 becomes
                    // 255.
                    props.opacity = (byte)(value * 255);
                    NativeMethods.SUCCEEDED(NativeMethods.DwmUpdateThumbnailProperties(m_hThumb, ref props));

                    m_flOpacity = value;
                }
            }
        }

        /// <summary>
        /// Gets the natural size of the source window.
        /// </summary>
        public DwmSize SourceSize
        {
            get
            {
                DwmSize ret = new DwmSize();

                // Returns a zero size when DWM is unavailable or no thumbnail is registered.
                if (Dwm.IsFeatureAvailable() && HasValidHandle)
                    NativeMethods.SUCCEEDED(NativeMethods.DwmQueryThumbnailSourceSize(m_hThumb, out ret));

                return ret;
            }
        }

        /// <summary>
        /// Register the thumbnail to the specified control. Control handles may actually change during runtime, so it is the user's responsibility to reregister
        /// the thumbnail to the correct control handle if this happens.
        /// </summary>
        /// <param name="controlTarget">An instance of a Windows Forms control to which the thumbnail will be registered to.</param>
        public void Register(Control controlTarget)
        {
            if (controlTarget == null) throw new ArgumentNullException("controlTarget");
            // Reading Handle creates the control's window if it does not exist yet.
            Register(controlTarget.Handle);
        }

        /// <summary>
        /// Disposes of the DwmThumbnail instance.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!m_fDisposed)
            {
                // Unregister also runs from the finalizer, where disposing is false.
                Unregister();
                m_fDisposed = true;

                // Once unregistered through Dispose, the finalizer has nothing left to do.
                if (disposing) GC.SuppressFinalize(this);
            }
        }

        /// <summary>
        /// Disposes of the DwmThumbnail instance.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
        }
    }
}
