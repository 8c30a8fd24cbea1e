/*
 * Lets each rule supply only a predicate and a message. IsSatisfiedBy runs the predicate and
 * copies the message out only when the value fails.
 */
using System;

namespace InputValidation
{
    public abstract class SpecificationBase<T> : ISpecification<T>
    {
        public abstract string ErrorMessage { get; }

        public abstract Predicate<T> ValidationPredicate { get; }

        public bool IsSatisfiedBy(T obj, ref string errorMessage)
        {
            var result = ValidationPredicate.Invoke(obj);

            if (!result)
            {
                // When the value passes, errorMessage keeps whatever the caller passed in.
                errorMessage = ErrorMessage;
            }

            return result;
        }
    }
}
