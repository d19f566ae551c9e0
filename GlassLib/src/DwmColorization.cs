using System;
using GlassLib.Internal;

namespace GlassLib
{
	/// <summary>
	/// This class encapsulates a colorization in DWM.
	/// </summary>
	public class DwmColorization
	{
		/// <summary>
		/// Initializes a new instance of the DwmColorization class.
		/// </summary>
		public DwmColorization()
		{
		}

		/// <summary>
		/// Provides a copy constructor for the DwmColorization class, which
		/// creates a deep copy of the given DwmColorization.
		/// </summary>
		/// <param name="original">DwmColorization to make a copy of.</param>
		public DwmColorization(DwmColorization original)
		{
			// Only color and blend are copied, and the copy gets a fresh Id and is writable.
			// Copying a preset therefore gives an editable instance, and copying the system
			// colorization no longer writes through. A null original throws
			// NullReferenceException.
			m_crColor = original.m_crColor;
			m_fOpaqueBlend = original.m_fOpaqueBlend;
		}

		/// <summary>
		/// Initializes a new instance of the DwmColorization class with the given
		/// color and opaque blend setting.
		/// </summary>
		/// <param name="color">Color to use.</param>
		/// <param name="opaqueBlend">
		/// True to use the given color without altering it in any way;
		/// false to alter it in some way (half-transparency at the time of
		/// this writing).
		/// </param>
		[CLSCompliant(false)]
		public DwmColorization(uint color, bool opaqueBlend)
		{
			// Public instances are never read-only and get a fresh Id, so they never write to the
			// system.
			m_crColor = color;
			m_fOpaqueBlend = opaqueBlend;
		}

		/// <summary>
		/// Initializes a new instance of the DwmColorization class with the given
		/// color and opaque blend setting.
		/// </summary>
		/// <param name="color">Color to use.</param>
		/// <param name="opaqueBlend">
		/// True to use the given color without altering it in any way;
		/// false to alter it in some way (half-transparency at the time of
		/// this writing).
		/// </param>
        public DwmColorization(System.Drawing.Color color, bool opaqueBlend) :
            this((uint)color.ToArgb(), opaqueBlend)
        {
        }

		/// <summary>
		/// Initializes a new instance of the DwmColorization class with the given
		/// color and opaque blend setting.
		/// </summary>
		/// <param name="color">Color to use.</param>
		/// <param name="opaqueBlend">
		/// True to use the given color without altering it in any way;
		/// false to alter it in some way (half-transparency at the time of
		/// this writing).
		/// </param>
		/// <param name="isReadOnly">True to set the isReadOnly member variable.</param>
		private DwmColorization(uint color, bool opaqueBlend, bool isReadOnly)
		{
			// Only the presets below use this constructor to set the read-only flag.
			m_crColor = color;
			m_fOpaqueBlend = opaqueBlend;
			m_fIsReadOnly = isReadOnly;
		}

		#region Overrides
		/// <summary>
		/// Returns whether a given DwmColorization is equal to another DwmColorization.
		/// </summary>
		/// <param name="obj">object to compare with this instance.</param>
		/// <returns>True if both instances have the same values, false if not.</returns>
		/// <remarks>GUID properties are not considered in the comparison.</remarks>
		public override bool Equals(object obj)
		{
			// An exact type match is required, so a subclass instance never equals a
			// DwmColorization. Id and the read-only flag are ignored.
			if (obj == null || obj.GetType() != typeof(DwmColorization))
			{
				return false;
			}

			DwmColorization dwcCompare = (DwmColorization)obj;
			return dwcCompare.m_crColor == m_crColor && dwcCompare.m_fOpaqueBlend == m_fOpaqueBlend;
		}

		/// <summary>
		/// Gets a hash code for this instance.
		/// </summary>
		/// <returns>Object's hash code.</returns>
		public override int GetHashCode()
		{
			// Built from the values Equals compares, so equal instances hash alike.
			return m_crColor.GetHashCode() ^ m_fOpaqueBlend.GetHashCode();
		}

		/// <summary>
		/// Returns whether objOne is equal to objTwo.
		/// </summary>
		/// <param name="objOne">First object to compare.</param>
		/// <param name="objTwo">Second object to compare.</param>
		/// <returns>True if the objects are equal, false if not.</returns>
		public static bool operator == (DwmColorization objOne, DwmColorization objTwo)
		{
			// The casts to object compare references and avoid calling this operator again. Two
			// nulls are equal; null and an instance are not.
			if ((object)objOne == null)
			{
				return (object)objTwo == null;
			}

			// Any non-null left side falls through to Equals, so values are compared, not
			// references.
			return objOne.Equals(objTwo);
		}

		/// <summary>
		/// Returns whether objOne is not equal to objTwo.
		/// </summary>
		/// <param name="objOne">First object to compare.</param>
		/// <param name="objTwo">Second object to compare.</param>
		/// <returns>False if the objects are equal, true if not.</returns>
		public static bool operator != (DwmColorization objOne, DwmColorization objTwo)
		{
			return !(objOne == objTwo);
		}

		/// <summary>
		/// Creates a user-friendly string representing this object.
		/// </summary>
		/// <returns>String representing this object.</returns>
		public override string ToString()
		{
			// X8 pads the color to eight hex digits and the doubled braces print literal braces.
			// For example, 0x2E73BAE5 and false give "{Color = #2E73BAE5, OpaqueBlend = False}".
			return string.Format(
				System.Globalization.CultureInfo.InvariantCulture,
                "{{Color = #{0:X8}, OpaqueBlend = {1}}}",
				m_crColor, m_fOpaqueBlend);
		}

		#endregion


		/// <summary>
		/// Gets or sets the color of the current instance in 0xAARRGGBB format.
		/// If the current instance is for the default colorization, setting this value
		/// will immediately reflect the new color in the system.
		/// </summary>
		[CLSCompliant(false)]
		public uint Color
		{
			get
			{
				return m_crColor;
			}

			set
			{
				// This is checked before the assignment so a preset is left unchanged when the
				// setter throws.
				if (m_fIsReadOnly)
				{
					throw new InvalidOperationException("The value of this GlassLib.DwmColorization instance is read-only.");
				}

				// The value is assigned before the system update so Dwm.Colorization sends the new
				// color.
				m_crColor = value;

				// Just in case we're the system colorization, change it.
				if (m_uidId == s_uidDefault)
				{
					// Only instances returned by Dwm.Colorization carry DefaultId. On an
					// unsupported system this update returns silently or throws, depending on
					// ThrowExceptionTypes.
					Dwm.Colorization = this;
				}
			}
		}

		/// <summary>
		/// Gets or sets whether or not the current instance is using the opaque blend setting.
		/// If the current instance is for the default colorization, setting this value
		/// will immediately reflect the new color in the system.
		/// </summary>
		public bool OpaqueBlend
		{
			get
			{
				return m_fOpaqueBlend;
			}

			set
			{
                if (m_fIsReadOnly)
                {
                    throw new InvalidOperationException("The value of this GlassLib.DwmColorization instance is read-only.");
                }
                
                m_fOpaqueBlend = value;

				// Just in case we're the system colorization, change it.
				if (m_uidId == s_uidDefault)
				{
					// This is the same write-through as Color; the new blend is pushed together
					// with the current color.
					Dwm.Colorization = this;
				}

			}
		}

		/// <summary>
        /// Gets the default system colorization.
		/// </summary>
		public static DwmColorization Default { get { return s_ciDefault; } }

		/// <summary>
		/// Gets the system colorization.
		/// </summary>
		public static DwmColorization Current { get { return Dwm.Colorization; } }

		/// <summary>
		/// Sets the GUID of this instance for equality comparison purposes.
		/// DwmColorization.Equals doesn't look at this member.
		/// </summary>
		internal Guid Id
		{
			// This is set only inside the library, and Equals ignores it.
			set { m_uidId = value; }
		}

		/// <summary>
		/// Gets the GUID of the system colorization.
		/// </summary>
		internal static Guid DefaultId
		{
			get { return s_uidDefault; }
		}

		#region Presets
		/// <summary>
		/// Gets Aero, the Windows Vista default theme.
		/// </summary>
		public static DwmColorization Aero
		{
			get { return s_ciAero; }
		}

		/// <summary>
		/// Gets Frost, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Frost
		{
			get { return s_ciFrost; }
		}

		/// <summary>
		/// Gets Smoke, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Smoke
		{
			get { return s_ciSmoke; }
		}

		/// <summary>
		/// Gets Seafoam, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Seafoam
		{
			get { return s_ciSeafoam; }
		}

		/// <summary>
		/// Gets Heritage, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Heritage
		{
			get { return s_ciHeritage; }
		}

		/// <summary>
		/// Gets Sky, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Sky
		{
			get { return s_ciSky; }
		} 

		/// <summary>
		/// Gets Heart, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Heart
		{
			get { return s_ciHeart; }
		}

		/// <summary>
		/// Gets Candy, a built-in theme in Windows Vista.
		/// </summary>
		public static DwmColorization Candy
		{
			get { return s_ciCandy; }
		}
		#endregion


		#region STATIC DWM colorizations
		/// <summary>
		/// Defines default unaltered Vista color.
		/// </summary>
		private static readonly DwmColorization s_ciDefault = new DwmColorization(0x2E73BAE5, false);

		/// <summary>
		/// Static GUID to indicate that a DwmColorization is the system colorization.
		/// </summary>
		private static readonly Guid s_uidDefault = new Guid("ffffffff-ffff-ffff-ffff-ffffffffffff");

		/// <summary>
		/// All presets are shared read-only instances, so their setters throw. Pass one to the copy
		/// constructor to get an editable value.
		/// </summary>
		private static readonly DwmColorization s_ciAero =
			new DwmColorization(0x00000000, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciFrost =
			new DwmColorization(0x89FFFFFF, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciSmoke =
			new DwmColorization(0xC11E0000, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciSeafoam =
			new DwmColorization(0x566C9B89, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciHeritage =
			new DwmColorization(0x4CA03800, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciSky =
			new DwmColorization(0x420037FF, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciHeart =
			new DwmColorization(0xB5D31B1B, false, /*IsReadOnly =*/ true);

		private static readonly DwmColorization s_ciCandy =
			new DwmColorization(0x75EF47EF, false, /*IsReadOnly =*/ true);

		#endregion

		uint m_crColor;
		bool m_fOpaqueBlend;
		bool m_fIsReadOnly = false;
		/// <summary>
		/// Each instance gets a new random version 4 GUID, which can never be all Fs. Only
		/// instances explicitly tagged with DefaultId are therefore treated as the system
		/// colorization.
		/// </summary>
		Guid m_uidId = Guid.NewGuid();
    }
}
