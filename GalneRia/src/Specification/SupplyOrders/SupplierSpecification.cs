/*
 * Selects orders whose Supplier equals the one passed to the constructor, compared with ==; the
 * lambda reads this object's Supplier property, which cannot change after construction.
 */
using System;
using System.Linq.Expressions;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Specification.SupplyOrders
{
    public class SupplierSpecification<T> : SpecificationBase<T> where T : OrderBase
    {
        public Supplier Supplier { get; private set; }

        public SupplierSpecification(Supplier supplier)
        {
            Supplier = supplier;
        }

        public override Expression<Func<T, bool>> SpecExpression
        {
            get
            {
                return p => p.Supplier == Supplier;
            }
        }
    }
}
