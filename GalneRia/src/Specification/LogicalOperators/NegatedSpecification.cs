/*
 * Wraps one specification and inverts it: IsSatisfiedBy returns the opposite of the inner check,
 * and SpecExpression builds a lambda applying logical NOT to an invocation of the inner
 * expression.
 */
using System;
using System.Linq.Expressions;

namespace GalneRia.Specification.LogicalOperators
{ 
    internal class NegatedSpecification<T> : ISpecification<T>
    {
        private readonly ISpecification<T> _inner;

        public NegatedSpecification(ISpecification<T> inner)
        {
            _inner = inner;
        }

        /// <summary>
        /// Gives access to the wrapped specification.
        /// </summary>
        public ISpecification<T> Inner { get { return _inner; } }

        public bool IsSatisfiedBy(T obj)
        {
            return !_inner.IsSatisfiedBy(obj);
        }

        public Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var paramExpr = Expression.Parameter(typeof(T), "obj");
                // Example: an object for which the inner expression yields true makes this lambda
                // yield false.
                var exprBody = Expression.Not(Expression.Invoke(_inner.SpecExpression, paramExpr));
                return Expression.Lambda<Func<T, bool>>(exprBody, paramExpr);
            }
        }
    }
}
