/*
 * One product line on a MiscellaneousOrder: a decimal quantity in a JednostkaMiary and a decimal
 * unit price; no line total is stored or computed.
 */
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.OEM;

namespace GalneRia.Entities.SupplyOrders
{
   
    public class MiscellaneousOrderLine : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual decimal Quantity { get; set; }
        public virtual decimal UnitPrice { get; set; }
        public virtual JednostkaMiary MeasureUnit { get; set; }
        public virtual Product Product { get; set; }
        public virtual MiscellaneousOrder MiscellaneousOrder { get; set; }
    }
}
