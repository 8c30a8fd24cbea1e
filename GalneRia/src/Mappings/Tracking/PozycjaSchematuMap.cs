/*
 * Maps PozycjaSchematu to tracking.pozycje_schematu with Fluent NHibernate. It covers two
 * dimension columns, Uwagi, six many-to-one references and a Druty collection. SessionManager
 * picks the map up when it scans this assembly for mappings.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;
using GalneRia.Entities.Tracking;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class PozycjaSchematuMap : ClassMap<PozycjaSchematu>
    {
        public PozycjaSchematuMap()
        {
            Schema("tracking");
            Table("pozycje_schematu");
            Id(x => x.Id)
                .GeneratedBy.Native("pozycje_schematu_id_seq");
            Map(x => x.WymiarWejsciowy)
                .Column("wymiar_wejsciowy");
            Map(x => x.WymiarKoncowy)
                .Column("wymiar_koncowy");
            Map(x => x.Uwagi);
            References(x => x.Schemat);
            References(x => x.Pracownik);
            References(x => x.Pakowanie);
            References(x => x.GrupaMaszyny).Column("grupa_maszyny_id");
            References(x => x.OpcjaPozycjiSchematu).Column("opcja_pozycji_schematu_id");
            References(x => x.Status);
            // Cascade.All carries saves and deletes to each Drut. Because of Inverse,
            // pozycje_schematu_id is written from the child side, not from this collection. AsMap
            // keys the dictionary by each Drut's Id.
            HasMany(x => x.Druty)
                .Cascade.All()
                .Inverse()
                .AsMap<int>(x => x.Id)
                .KeyColumn("pozycje_schematu_id");
        }
    }
}
