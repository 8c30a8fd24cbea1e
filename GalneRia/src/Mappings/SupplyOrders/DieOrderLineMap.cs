/*
 * Maps die order lines onto supply_orders.die_order_line, storing per line a diameter with minus
 * and plus tolerances, the casing size and a quantity.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    internal class DieOrderLineMap : ClassMap<DieOrderLine>
    {
        public DieOrderLineMap()
        {
            Schema("supply_orders");
            Table("die_order_line");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("die_order_line_id_seq");

            Map(x => x.Diameter);
            Map(x => x.DiameterToleranceMinus).Column("diameter_tolerance_minus");
            Map(x => x.DiameterTolerancePlus).Column("diameter_tolerance_plus");
            Map(x => x.CasingDiameter).Column("casing_diameter");
            Map(x => x.CasingHeight).Column("casing_height");
            Map(x => x.Quantity);
            
            // die_order_id is the same column that DieOrderMap uses as the key of its inverse
            // OrderLines collection, so setting this reference is what attaches a line to its
            // order.
            References(x => x.DieOrder).Column("die_order_id");
        }
    }
}
