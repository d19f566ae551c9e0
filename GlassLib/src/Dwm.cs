using System;
using System.Security;
using GlassLib.Internal;
using GlassLib.DwmHelpers;

[assembly: CLSCompliant(false)]
namespace GlassLib
{
	/// <summary>
	/// This class is the main part of GlassLib. All the inner workings of DWM are encapsulated within; to use
	/// the DWM, call methods of the various static instances.
	/// <para>This class, when used appropriately, is a simple code layer on top of DwmApi.</para>
	/// </summary>
	public sealed class Dwm
	{
		/// <summary>
		/// Class constructor. This method (by design) is private; use of static initializers
		/// on all members manages initialization of GlassLib. No instances of this class are required
		/// for this library to function.
		/// </summary>
		private Dwm()
		{
		}

		/// <summary>
		/// Gets whether GlassLib will function on the current operating system.
		/// </summary>
		/// <returns>True if this library will work on the current system, false if not.</returns>
		/// <remarks>
		/// If this method returns false and ThrowExceptionTypes has the UnsupportedFeatures flag
		/// set, this method will instead throw an InvalidOperationExceptions.
		/// </remarks>
		public static bool IsFeatureAvailable()
		{
			Version os = Environment.OSVersion.Version;
			// Every part must meet its own bound: major 6 or more and build 5384 or more. So
			// 6.0.6000 passes and 5.1.2600 fails.
			bool fExists = os.Major >= 6 && os.Minor >= 0 && os.Build >= 5384;

			// This throws only when the UnsupportedFeatures flag is set and the check failed.
			// Otherwise an unsupported system just yields false.
			if (((ThrowExceptionTypes & DwmExceptionTypes.UnsupportedFeatures)
				== DwmExceptionTypes.UnsupportedFeatures) && !fExists)
			{
				throw new InvalidOperationException("The selected operation is not available on the current operating system.");
			}

			return fExists;
		}

		/// <summary>
		/// Gets or sets the current colorization on the system.
		/// </summary>
		/// <exception cref="ArgumentNullException">
		/// Setting the value of the Colorization property to null will throw this
		/// exception.
		/// </exception>
		public static DwmColorization Colorization
		{
			get
			{
                // On an unsupported system this returns a blank instance (color 0, not opaque)
                // with its own Id, so editing it never reaches the system.
                if (!IsFeatureAvailable())
                    return new DwmColorization();

				bool fOpaque = false;
				uint dwColor = 0;
				NativeMethods.SUCCEEDED(NativeMethods.DwmGetColorizationColor(out dwColor,
					out fOpaque));

                DwmColorization dc = new DwmColorization(dwColor, fOpaque);
                // Tagging with DefaultId makes this instance's Color and OpaqueBlend setters write
                // straight back to the system.
                dc.Id = DwmColorization.DefaultId;
                return dc;
			}
			set
			{
				// Null is rejected before the feature check, so it throws even where the
				// compositor is unavailable.
				if (value == null)
				{
					throw new ArgumentNullException("value");
				}

                if (!IsFeatureAvailable())
                    return;

				// The instance's Id is not consulted here, so any instance, including a read-only
				// preset, can be applied.
				NativeMethods.SUCCEEDED(
					NativeMethods.DwmpSetColorizationColor(value.Color, value.OpaqueBlend, false));
			}
		}

        /// <summary>
        /// Gets the singleton instance of the CompositionHelper class.
        /// </summary>
        public static CompositionHelper Composition { get { return s_ch; } }
        /// <summary>
        /// Gets the singleton instance of the GlassHelper class.
        /// </summary>
        public static GlassHelper Glass { get { return s_gh; } }
        /// <summary>
        /// Gets the singleton instance of the BlurHelper class.
        /// </summary>
        public static BlurHelper Blur { get { return s_bh; } }
        /// <summary>
        /// Gets the singleton instance of the NonClientAreaHelper class.
        /// </summary>
        public static NonClientAreaHelper NonClientArea { get { return s_nch; } }
        /// <summary>
        /// Gets the singleton instance of the EventsHelper class.
        /// </summary>
        public static EventsHelper Events { get { return s_eh; } }
        /// <summary>
        /// Gets the singleton instance of the FlipHelper class.
        /// </summary>
        public static FlipHelper Flip3D { get { return s_f3dh; } }

        /// <summary>
        /// Gets or sets DWM and GlassLib exception reporting.
        /// </summary>
        public static DwmExceptionTypes ThrowExceptionTypes
        {
            get { return s_fThrowExceptions; }
            set { s_fThrowExceptions = value; }
        }

        /// <summary>
        /// Occurs when DWM, GlassLib, or the system as a whole throws an unhandled exception
        /// under the current exception handling setup.
        /// </summary>
        public static event UnhandledExceptionEventHandler UnhandledException;

        /// <summary>
        /// Indicates that DWM has thrown an unhandled exception, under the current exception handling settings.
        /// </summary>
        /// <param name="exc">The exception that has occured.</param>
        internal static bool AlertUnhandledException(DwmException exc)
        {
            // Copying the delegate first means a handler removed on another thread between the
            // check and the call cannot cause a null reference.
            UnhandledExceptionEventHandler reh = UnhandledException;
            if (reh != null)
            {
                reh(exc, new UnhandledExceptionEventArgs(exc, false));
                // True tells the caller that at least one handler received the exception.
                return true;
            }

            return false;
        }

        /// <summary>
        /// Static initializers run in textual order, so each helper is built once and before
        /// s_fThrowExceptions gets its value. A helper constructor reading ThrowExceptionTypes
        /// would see no flags set.
        /// </summary>
        private static EventsHelper s_eh = new EventsHelper();
        private static NonClientAreaHelper s_nch = new NonClientAreaHelper();
        private static BlurHelper s_bh = new BlurHelper();
        private static GlassHelper s_gh = new GlassHelper();
        private static CompositionHelper s_ch = new CompositionHelper();
        private static FlipHelper s_f3dh = new FlipHelper();
        private static DwmExceptionTypes s_fThrowExceptions = DwmExceptionTypes.DesktopWindowManager;
	}
}
