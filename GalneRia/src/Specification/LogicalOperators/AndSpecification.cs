/*
 * Joins two specifications with short-circuit AND by building a new lambda over one parameter
 * whose body invokes the left and then the right operand's expression.
 */
using System;
using System.Linq.Expressions;

namespace GalneRia.Specification.LogicalOperators
{
    internal class AndSpecification<T> : CompositeSpecificationBase<T>
    {
        public AndSpecification(ISpecification<T> left, ISpecification<T> right) : base(left, right) { }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var paramExpr = Expression.Parameter(typeof(T), "obj");
                // Invoking each operand's lambda as a whole keeps it unchanged, so its own
                // parameter never has to be rewritten to paramExpr.
                var exprBody = Expression.AndAlso(Expression.Invoke(Left.SpecExpression, paramExpr),
                                                  Expression.Invoke(Right.SpecExpression, paramExpr));
                return Expression.Lambda<Func<T, bool>>(exprBody, paramExpr);
            }
        }
    }
}
