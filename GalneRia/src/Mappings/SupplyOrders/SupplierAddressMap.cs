/*
 * Maps a supplier's address entry onto supply_orders.supplier_address, tying a described address
 * to its supplier.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class SupplierAddressMap : ClassMap<SupplierAddress>
    {
        public SupplierAddressMap()
        {
            Schema("supply_orders");
            Table("supplier_address");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("supplier_address_id_seq");

            Map(x => x.Description);

            // Saving this entry saves its address but never its supplier.
            References(x => x.Supplier).Cascade.None();
            References(x => x.Address).Cascade.SaveUpdate();
        }
    }
}
