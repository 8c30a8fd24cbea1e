/*
 * Maps a miscellaneous order header onto supply_orders.miscellaneous_order, with references to an
 * employee, a supplier, a submit address and a currency. Each order owns its order lines.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class MiscellaneousOrderMap : ClassMap<MiscellaneousOrder>
    {
        public MiscellaneousOrderMap()
        {
            Schema("supply_orders");
            Table("miscellaneous_order");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("miscellaneous_order_id_seq");

            Map(x => x.OrderNumber).Column("order_number");
            Map(x => x.SubmitDate).Column("submit_date");
            Map(x => x.ExpectedDeliveryDate).Column("expected_delivery_date");
            Map(x => x.Note);

            References(x => x.Employee);
            References(x => x.Supplier);
            References(x => x.SubmitAddress).Column("submit_address_id");
            References(x => x.Currency);

            // Each line writes miscellaneous_order_id itself, so set the line's MiscellaneousOrder
            // when adding it. Saving or deleting the order does the same to its lines, and a line
            // dropped from this list is deleted.
            HasMany(x => x.OrderLines)
                .Inverse()
                .Cascade.AllDeleteOrphan()
                .KeyColumn("miscellaneous_order_id");
        }
    }
}
