/*
 * Maps suppliers onto supply_orders.supplier with their contact fields and a list of addresses
 * they own.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class SupplierMap : ClassMap<Supplier>
    {
        public SupplierMap()
        {
            Schema("supply_orders");
            Table("supplier");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("supplier_id_seq");

            Map(x => x.CompanyName).Column("company_name");
            Map(x => x.TelephoneNumber).Column("telephone_number");
            Map(x => x.FaxNumber).Column("fax_number");
            Map(x => x.EmailAddress).Column("email_address");

            // Addresses own the foreign key. Deleting a supplier deletes its addresses, as does
            // dropping one from this list.
            HasMany(x => x.SupplierAddresses).Inverse().Cascade.AllDeleteOrphan();
        }
    }
}
