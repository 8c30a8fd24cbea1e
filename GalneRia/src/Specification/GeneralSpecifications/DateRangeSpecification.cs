/*
 * Matches DateEntity types whose Data lies in the closed range from LowerBoundary to
 * UpperBoundary. SpecExpression builds the predicate as an expression tree, usable by a LINQ
 * provider or compiled by SpecificationBase for IsSatisfiedBy.
 */
#region

using System;
using System.Linq.Expressions;
using GalneRia.Entities.Interfaces;

#endregion

namespace GalneRia.Specification.GeneralSpecifications
{
    public class DateRangeSpecification<T> : SpecificationBase<T> where T : DateEntity
    {
        #region Public Properties

        public DateTime LowerBoundary
        {
            get; private set;
        }

        public DateTime UpperBoundary
        {
            get; private set;
        }

        #endregion

        #region Public Constructors

        public DateRangeSpecification(DateTime lowerBoundary, DateTime upperBoundary)
        {
            LowerBoundary = lowerBoundary;
            UpperBoundary = upperBoundary;
        }

        #endregion

        #region Public Properties

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var parameter = Expression.Parameter(typeof(T), "p");
                // Both ends are inclusive. With bounds of noon and 18:00 on one day, a Data of
                // exactly 18:00 matches and 18:00:01 does not. If LowerBoundary is after
                // UpperBoundary, nothing matches. The bounds are read as properties of this
                // instance, and Data is looked up by name on DateEntity.
                var body = Expression.AndAlso(
                    Expression.GreaterThanOrEqual(Expression.Property(Expression.Convert(parameter, typeof(DateEntity)), "Data"), Expression.Property(Expression.Constant(this), "LowerBoundary")),
                    Expression.LessThanOrEqual(Expression.Property(Expression.Convert(parameter, typeof(DateEntity)), "Data"), Expression.Property(Expression.Constant(this), "UpperBoundary")));
                return Expression.Lambda<Func<T, bool>>(body, parameter);
            }
        }

        #endregion
    }
}
