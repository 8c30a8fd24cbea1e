/*
 * Contract for a validation rule: it returns whether a value passes and, on failure, may write a
 * message into errorMessage.
 */
namespace InputValidation
{
    public interface ISpecification<T>
    {
        bool IsSatisfiedBy(T obj, ref string errorMessage);
    }
}
