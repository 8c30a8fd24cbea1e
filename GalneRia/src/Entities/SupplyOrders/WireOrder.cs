/*
 * Wire order built on OrderBase, holding its WireOrderLine items; the constructor starts
 * OrderLines empty so lines can be added to a fresh order without a null check.
 */
using System.Collections.Generic;
using FluentValidation;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.SupplyOrders
{
    public class WireOrder : OrderBase
    // Zamówienie drutu 
    {
        #region Properties

        public virtual IList<WireOrderLine> OrderLines { get; set; }
        #endregion


        #region NHibernate
        public WireOrder()
        {
            OrderLines = new List<WireOrderLine>();
        }
        #endregion

        #region Methods

        #endregion
    }
}
