/*
 * Maps tracking.maszyna_pozycji_schematu rows, each linking a PozycjaSchematu to a Maszyna with a
 * Szereg value.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class MaszynaPozycjiSchematuMap : ClassMap<MaszynaPozycjiSchematu>
    {
        public MaszynaPozycjiSchematuMap()
        {
            Schema("tracking");
            Table("maszyna_pozycji_schematu");
            Id(x => x.Id).GeneratedBy.Native("maszyna_pozycji_schematu_id_seq");
            
            Map(x => x.Szereg);

            // Uses the same pozycje_schematu_id column name as DrutMap's reference to
            // PozycjaSchematu.
            References(x => x.PozycjaSchematu).Column("pozycje_schematu_id");
            References(x => x.Maszyna);
        }
    }
}
