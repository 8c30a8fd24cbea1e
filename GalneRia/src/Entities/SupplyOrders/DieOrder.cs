/*
 * A supply order for dies: the OrderBase header plus a list of DieOrderLine that starts empty.
 */
using System.Collections.Generic;

namespace GalneRia.Entities.SupplyOrders
{
    public class DieOrder : OrderBase
    {
        public DieOrder()
        {
            OrderLines = new List<DieOrderLine>();
        }

        public virtual IList<DieOrderLine> OrderLines { get; set; }
    }
}
