/*
 * Maps a miscellaneous order line onto supply_orders.miscellaneous_order_line, linking it to its
 * order, product and unit of measure.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class MiscellaneousOrderLineMap : ClassMap<MiscellaneousOrderLine>
    {
        public MiscellaneousOrderLineMap()
        {
            Schema("supply_orders");
            Table("miscellaneous_order_line");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("miscellaneous_order_line_id_seq");

            Map(x => x.Quantity);
            Map(x => x.UnitPrice).Column("unit_price");

            References(x => x.MeasureUnit).Column("measure_unit_id");
            // Saving or updating a line also saves or updates its product, so a new product needs
            // no separate save.
            References(x => x.Product).Cascade.SaveUpdate();
            References(x => x.MiscellaneousOrder).Column("miscellaneous_order_id");
        }
    }
}
