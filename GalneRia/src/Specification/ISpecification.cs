/*
 * Describes a predicate on T as an expression tree and as a direct check on one object.
 */
using System;
using System.Linq.Expressions;

namespace GalneRia.Specification
{
    public interface ISpecification<T>
    {
        Expression<Func<T, Boolean>> SpecExpression { get; }
        Boolean IsSatisfiedBy(T obj);
    }
}
