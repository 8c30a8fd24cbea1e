/*
 * Maps postal addresses, including coordinates, onto supply_orders.address. The table holds no
 * references of its own, and die orders point at it through submit_address_id.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    internal class AddressMap : ClassMap<Address>
    {
        public AddressMap()
        {
            Schema("supply_orders");
            Table("address");

            // SequenceIdentity draws the id from address_id_seq as part of the insert, unlike the
            // Native generator used by the oem maps.
            Id(x => x.Id).GeneratedBy.SequenceIdentity("address_id_seq");

            Map(x => x.Country);
            Map(x => x.City);
            Map(x => x.PostalCode).Column("postal_code");
            Map(x => x.AddressLine1).Column("address_line_1");
            Map(x => x.AddressLine2).Column("address_line_2");
            Map(x => x.AddressLine3).Column("address_line_3");
            Map(x => x.Latitude);
            Map(x => x.Longitude);
        }
    }
}
