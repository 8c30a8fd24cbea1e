/*
 * Maps SposobWysylkiOferty onto oem.sposob_wysylki_oferty as a simple id-and-Nazwa table, with ids
 * drawn from its own named sequence.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SposobWysylkiOfertyMap : ClassMap<SposobWysylkiOferty>
    {
        public SposobWysylkiOfertyMap()
        {
            Schema("oem");
            Table("sposob_wysylki_oferty");

            Id(x => x.Id)
                .GeneratedBy
                .Native("sposob_wysylki_oferty_id_seq");

            Map(x => x.Nazwa);            
        }
    }
}
