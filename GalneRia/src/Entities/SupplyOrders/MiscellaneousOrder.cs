/*
 * A supply order for miscellaneous products: the OrderBase header plus MiscellaneousOrderLine
 * rows, starting with an empty list.
 */
using System.Collections.Generic;

namespace GalneRia.Entities.SupplyOrders
{
    public class MiscellaneousOrder : OrderBase
    {
        public MiscellaneousOrder()
        {
            OrderLines = new List<MiscellaneousOrderLine>();
        }

        public virtual IList<MiscellaneousOrderLine> OrderLines { get; set; }
    }
}
