/*
 * Matches DateEntity types whose Data equals Date, as an expression tree usable in queries or
 * through IsSatisfiedBy.
 */
#region

using System;
using System.Linq.Expressions;
using GalneRia.Entities.Interfaces;

#endregion

namespace GalneRia.Specification.GeneralSpecifications
{
    public class DateSpecification<T> : SpecificationBase<T> where T : DateEntity
    {
        #region Public Properties

        public DateTime Date
        {
            get; private set;
        }
        #endregion

        #region Public Constructors

        public DateSpecification(DateTime date)
        {
            Date = date;
        }

        #endregion

        #region Public Properties

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var parameter = Expression.Parameter(typeof(T), "p");
                // The whole DateTime is compared, including the time of day. A Date at midnight
                // matches a Data of midnight but not one an hour later.
                var body = Expression.Equal(Expression.Property(Expression.Convert(parameter, typeof(DateEntity)), "Data"), Expression.Property(Expression.Constant(this), "Date"));
                return Expression.Lambda<Func<T, bool>>(body, parameter);
            }
        }

        #endregion
    }
}
