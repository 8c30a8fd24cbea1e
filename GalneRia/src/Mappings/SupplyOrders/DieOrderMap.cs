/*
 * Maps die orders onto supply_orders.die_order. It holds the order number, dates and note, links
 * to the employee, supplier, submit address and currency, and the set of order lines the order
 * owns.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    internal class DieOrderMap : ClassMap<DieOrder>
    {
        public DieOrderMap()
        {
            Schema("supply_orders");
            Table("die_order");
            Id(x => x.Id).GeneratedBy.SequenceIdentity("die_order_id_seq");

            Map(x => x.OrderNumber).Column("order_number");
            Map(x => x.SubmitDate).Column("submit_date");
            Map(x => x.ExpectedDeliveryDate).Column("expected_delivery_date");
            Map(x => x.Note);

            References(x => x.Employee);
            References(x => x.Supplier);
            References(x => x.SubmitAddress).Column("submit_address_id");
            References(x => x.Currency);

            // AllDeleteOrphan saves and deletes lines along with the order, and also deletes any
            // line removed from OrderLines. Because the collection is inverse, each line's
            // DieOrder must be set.
            HasMany(x => x.OrderLines).Inverse().Cascade.AllDeleteOrphan().KeyColumn("die_order_id");
        }
    }
}
