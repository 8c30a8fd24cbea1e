/*
 * Serializable exception type with a message-only constructor and one that wraps the underlying
 * cause as InnerException.
 */
using System;

namespace GalneRia.Exceptions
{
    [Serializable]
    public class SessionFactoryInitializationException: Exception
	{
        public SessionFactoryInitializationException(String message) : base(message) { }

        public SessionFactoryInitializationException(String message, Exception innerException) : base(message, innerException) { }
	}
}
