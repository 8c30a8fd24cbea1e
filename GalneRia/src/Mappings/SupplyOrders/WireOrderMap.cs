/*
 * Maps a wire order header onto supply_orders.wire_order, with the same header fields and
 * references as the miscellaneous order. Each order owns its wire order lines.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class WireOrderMap : ClassMap<WireOrder>
    {
        public WireOrderMap()
        {
            Schema("supply_orders");
            Table("wire_order");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("wire_order_id_seq");

            Map(x => x.OrderNumber).Column("order_number");
            Map(x => x.SubmitDate).Column("submit_date");
            Map(x => x.ExpectedDeliveryDate).Column("expected_delivery_date");
            Map(x => x.Note);

            References(x => x.Employee);
            References(x => x.Supplier);
            References(x => x.SubmitAddress).Column("submit_address_id");
            References(x => x.Currency);

            // Lines write wire_order_id themselves. Saving or deleting the order cascades to its
            // lines, and dropping a line from this list deletes it.
            HasMany(x => x.OrderLines)
                .Inverse()
                .Cascade.AllDeleteOrphan()
                .KeyColumn("wire_order_id");
        }
    }
}
