/*
 * Wraps ArgumentOutOfRangeException in an internal, serializable subclass whose constructors only
 * forward to the base. RssEnclosure throws it when a RssMimeTypes value is not a defined member.
 */
using System;
using System.Runtime.Serialization;

namespace JaldaRa.ExceptionProviders
{
	[Serializable] 
	internal class BraleroArgumentOutOfRangeException : ArgumentOutOfRangeException
	{
		public BraleroArgumentOutOfRangeException()
		{
		}

		public BraleroArgumentOutOfRangeException(string paramName)
			: base(paramName)
		{
		}

		/// <summary>
		/// The runtime calls this constructor during deserialization to rebuild the exception from
		/// the stored SerializationInfo.
		/// </summary>
		public BraleroArgumentOutOfRangeException(SerializationInfo info, StreamingContext context)
			: base(info,context)
		{
		}

		public BraleroArgumentOutOfRangeException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		public BraleroArgumentOutOfRangeException(string paramName, string message)
			: base(paramName,message)
		{
		}

		/// <summary>
		/// The base class keeps the rejected value in its ActualValue property.
		/// </summary>
		public BraleroArgumentOutOfRangeException(string paramName, object actualValue, string message)
			: base(paramName, actualValue, message)
		{
		}
	}
}
