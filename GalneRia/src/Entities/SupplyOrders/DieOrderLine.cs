/*
 * One die size on a DieOrder: nominal diameter with minus and plus tolerances, casing diameter and
 * height, all decimals, and an integer Quantity.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.SupplyOrders
{
    public class DieOrderLine : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual decimal Diameter { get; set; }
        public virtual decimal DiameterToleranceMinus { get; set; }
        public virtual decimal DiameterTolerancePlus { get; set; }
        public virtual decimal CasingDiameter { get; set; }
        public virtual decimal CasingHeight { get; set; }
        public virtual int Quantity { get; set; }
        public virtual DieOrder DieOrder { get; set; }
    }
}
