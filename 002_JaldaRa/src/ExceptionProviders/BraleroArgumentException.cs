/*
 * An internal ArgumentException subtype that adds no members of its own. Each constructor passes
 * its arguments unchanged to the matching ArgumentException constructor, so message, parameter
 * name and inner exception behave exactly as in the base type.
 */
using System;
using System.Runtime.Serialization;

namespace JaldaRa.ExceptionProviders
{
    [Serializable]
    class BraleroArgumentException : ArgumentException
    {
        public BraleroArgumentException() : base() { }

        public BraleroArgumentException(string message) : base(message) { }

        /// <summary>
        /// Deserialization constructor that goes with the Serializable attribute; the base type
        /// restores the state it saved.
        /// </summary>
        public BraleroArgumentException(SerializationInfo info, StreamingContext context) : base(info, context) { }


        public BraleroArgumentException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public BraleroArgumentException(string message, string paramName)
            : base(message, paramName)
        {
        }

        public BraleroArgumentException(string message, string paramName, Exception innerException)
            : base(message, paramName, innerException)
        {
        }

    }
}
