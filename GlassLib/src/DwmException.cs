using System;
using System.Runtime.Serialization;

namespace GlassLib
{
	/// <summary>
	/// This class defines an exception for GlassLib.
	/// </summary>
	[Serializable]
	public class DwmException : Exception
	{
		/// <summary>
		/// Initializes a new instance of the DwmException class.
		/// </summary>
		public DwmException()
			: base()
		{
		}

		/// <summary>
		/// Initializes a new instance of the DwmException class with the given message.
		/// </summary>
		/// <param name="message">Message to use.</param>
		public DwmException(string message)
			: base(message)
		{
		}

		/// <summary>
		/// Initializes a new instance of the DwmException class with the given
		/// message and inner exception.
		/// </summary>
		/// <param name="message">Message to use.</param>
		/// <param name="innerException">Inner exception to use.</param>
		public DwmException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		/// <summary>
		/// Initializes a new instance of the DwmException class with the given
		/// serialization info and streaming context.
		/// </summary>
		/// <param name="info">Serialization info to use.</param>
		/// <param name="context">Streaming context to use.</param>
		protected DwmException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		/// <summary>
		/// Initializes a new instance of the DwmException class with the given inner exception.
		/// If the inner exception is not null, the outer exception's message will be set equal to
		/// that of the inner exception.
		/// </summary>
		/// <param name="innerException">Inner exception to use.</param>
		public DwmException(Exception innerException)
			: base(
		 		(innerException != null) ?
					innerException.Message : string.Empty
				, innerException)
		{
		}
	}
}
