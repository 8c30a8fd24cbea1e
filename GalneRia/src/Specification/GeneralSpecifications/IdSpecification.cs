/*
 * Matches IdEntity types whose Id equals the constructor's integer. The test is an expression tree
 * that queries or IsSatisfiedBy can use.
 */
#region

using System;
using System.Linq.Expressions;
using GalneRia.Entities.Interfaces;

#endregion

namespace GalneRia.Specification.GeneralSpecifications
{
    #region Api

    public class IdSpecification<T> : SpecificationBase<T> where T : IdEntity
    {
        #region Public Properties

        public int Id
        {
            get; private set;
        }

        #endregion

        #region Public Constructors

        public IdSpecification(int id)
        {
            Id = id;
        }

        #endregion

        #region Public Properties

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                var parameter = Expression.Parameter(typeof(T), "p");
                // For new IdSpecification<T>(5), this builds p => ((IdEntity)p).Id == spec.Id,
                // which is true only when Id is 5. The casted property is looked up by name.
                var body = Expression.Equal(Expression.Property(Expression.Convert(parameter, typeof(IdEntity)), "Id"), Expression.Property(Expression.Constant(this), "Id"));
                return Expression.Lambda<Func<T, bool>>(body, parameter);
            }
        }

        #endregion
    }

    #endregion

}
