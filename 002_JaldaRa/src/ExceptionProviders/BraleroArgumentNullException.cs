/*
 * Wraps ArgumentNullException in an internal, serializable subclass whose constructors all forward
 * their arguments to the matching base constructor and add no state.
 */
using System;
using System.Runtime.Serialization;

namespace JaldaRa.ExceptionProviders
{
	[Serializable] 	
	internal class BraleroArgumentNullException : ArgumentNullException
	{
		public BraleroArgumentNullException()
		{
		}

		public BraleroArgumentNullException(string paramName)
			: base(paramName)
		{
		}

		/// <summary>
		/// The runtime calls this constructor during deserialization to rebuild the exception from
		/// the stored SerializationInfo.
		/// </summary>
		public BraleroArgumentNullException(SerializationInfo info, StreamingContext context)
			: base(info,context)
		{
		}

		public BraleroArgumentNullException(string message, Exception innerException)
			: base(message, innerException)
		{
		}

		public BraleroArgumentNullException(string paramName, string message)
			: base(paramName,message)
		{
		}
	}
}
