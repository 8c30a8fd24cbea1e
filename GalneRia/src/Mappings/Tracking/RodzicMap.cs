/*
 * Maps Rodzic to tracking.rodzic. Each row ties a Drut to a DrutRodzic and carries Waga and
 * WyznMaterialProdukcyjny.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class RodzicMap : ClassMap<Rodzic>
    {
        public RodzicMap()
        {
            Schema("tracking");
            Table("rodzic");
            Id(x => x.Id)
                .GeneratedBy.Native("rodzic_id_seq");
            Map(x => x.WyznMaterialProdukcyjny)
                .Column("wyzn_material_produkcyjny");
            Map(x => x.Waga);
            References(x => x.Drut).Column("drut_id");
            // With NotFound.Ignore, a drut_rodzic_id that points at no row loads as a null
            // DrutRodzic instead of throwing.
            References(x => x.DrutRodzic).Column("drut_rodzic_id")
                .NotFound.Ignore();
        }
    }
}
