/*
 * Serializable exception offering a message constructor and an overload that keeps the triggering
 * exception as InnerException.
 */
using System;

namespace GalneRia.Exceptions
{
    [Serializable]
    public class TransactionActivationException : Exception
    {
        public TransactionActivationException(String message) : base(message) { }

        public TransactionActivationException(String message, Exception innerException) : base(message, innerException) { }
    }
}
