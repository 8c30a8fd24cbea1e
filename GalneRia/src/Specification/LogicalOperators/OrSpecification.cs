/*
 * Joins two specifications with short-circuit OR by building a new lambda over one parameter whose
 * body invokes the left and then the right operand's expression.
 */
using System;
using System.Linq.Expressions;

namespace GalneRia.Specification.LogicalOperators
{
    internal class OrSpecification<T> : CompositeSpecificationBase<T>
    {
        public OrSpecification(ISpecification<T> left, ISpecification<T> right) : base(left, right) { }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var paramExpr = Expression.Parameter(typeof(T), "obj");
                // The right operand is evaluated only when the left one yields false.
                var exprBody = Expression.OrElse(Expression.Invoke(Left.SpecExpression, paramExpr),
                                                 Expression.Invoke(Right.SpecExpression, paramExpr));
                return Expression.Lambda<Func<T, bool>>(exprBody, paramExpr);
            }
        }
    }
}
