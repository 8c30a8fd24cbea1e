/*
 * Matches StatusEntity types whose Status equals the given Status, as an expression tree for
 * queries or in-memory checks.
 */
#region

using System;
using System.Linq.Expressions;
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

#endregion

namespace GalneRia.Specification.GeneralSpecifications
{
    public class StatusSpecification<T> : SpecificationBase<T> where T : StatusEntity
    {
        #region Public Properties

        public Status Status
        {
            get;
            private set;
        }

        #endregion

        #region Public Constructors

        public StatusSpecification(Status status)
        {
            Status = status;
        }

        #endregion

        #region Public Properties

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var parameter = Expression.Parameter(typeof(T), "p");
                // In memory, Expression.Equal uses Status's == operator if one is defined. For a
                // class without one it uses reference equality, so an equal-looking Status from
                // another instance does not match.
                var body = Expression.Equal(Expression.Property(Expression.Convert(parameter, typeof(StatusEntity)), "Status"), Expression.Property(Expression.Constant(this), "Status"));
                return Expression.Lambda<Func<T, bool>>(body, parameter);
            }
        }

        #endregion
    }
}
