/*
 * Maps a wire order line onto supply_orders.wire_order_line: diameter with minus and plus
 * tolerances, endurance range, quantity and unit price. Each line is linked to a unit, a grade,
 * packaging and its order.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.SupplyOrders;

namespace GalneRia.Mappings.SupplyOrders
{
    class WireOrderLineMap : ClassMap<WireOrderLine>
    {
        public WireOrderLineMap()
        {
            Schema("supply_orders");
            Table("wire_order_line");

            Id(x => x.Id).GeneratedBy.SequenceIdentity("wire_order_id_seq");

            Map(x => x.Diameter);
            Map(x => x.DiameterToleranceMinus).Column("diameter_tolerance_minus");
            Map(x => x.DiameterTolerancePlus).Column("diameter_tolerance_plus");
            Map(x => x.EnduranceMin).Column("endurance_min");
            Map(x => x.EnduranceMax).Column("endurance_max");
            Map(x => x.Quantity);
            Map(x => x.UnitPrice).Column("unit_price");

            References(x => x.MeasureUnit).Column("measure_unit_id");
            References(x => x.MaterialGrade).Column("material_grade_id");
            References(x => x.Packaging);
            // This reference writes wire_order_id, the key that WireOrderMap's line collection
            // reads, so a line belongs to an order only once this is set.
            References(x => x.WireOrder).Column("wire_order_id");
        }
    }
}
