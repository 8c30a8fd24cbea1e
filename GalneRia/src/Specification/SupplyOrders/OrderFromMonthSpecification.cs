/*
 * Selects orders submitted in the same calendar month and year as the given date, ignoring its day
 * and time. Example: a date on day 15 of month 3 matches orders from any day of month 3 in that
 * year.
 */
using System;
using System.Linq.Expressions;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Specification.SupplyOrders
{
    public class OrderFromMonthSpecification<T> : SpecificationBase<T> where T:OrderBase
    {
        public DateTime SubmitDate { get; private set; }

        public OrderFromMonthSpecification(DateTime submitDate)
        {
            SubmitDate = submitDate;
        }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get 
            {
                return p => p.SubmitDate.Year == SubmitDate.Year && p.SubmitDate.Month == SubmitDate.Month;
            }
        }
    }
}
