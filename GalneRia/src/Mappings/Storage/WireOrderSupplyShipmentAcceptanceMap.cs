/*
 * Maps acceptance records for wire order supply shipments onto
 * storage.wire_order_supply_shipment_acceptance. Each record is tied to an employee and a courier,
 * and to a wire order through wire_order_id.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.Storage;

namespace GalneRia.Mappings.Storage
{
    internal class WireOrderSupplyShipmentAcceptanceMap : ClassMap<WireOrderSupplyShipmentAcceptance>
    {
        public WireOrderSupplyShipmentAcceptanceMap()
        {
            Schema("storage");
            Table("wire_order_supply_shipment_acceptance");

            Id(x => x.Id).GeneratedBy.Native("wire_order_supply_shipment_acceptance_id_seq");

            Map(x => x.Note);
            // Both timestamps are ordinary columns, and nothing in this mapping fills them in, so
            // the code that creates or changes a record must set them.
            Map(x => x.CreatedTime).Column("created_time");
            Map(x => x.ModifiedTime).Column("modified_time");

            References(x => x.Employee);
            References(x => x.Courier);
            References(x => x.WireOrder).Column("wire_order_id");
        }
    }
}
