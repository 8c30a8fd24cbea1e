/*
 * Maps SwiadectwoSkladChemiczny onto oem.swiadectwo_sklad_chemiczny: a single Wartosc tied to one
 * Swiadectwo and one Pierwiastek.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SwiadectwoSkladChemicznyMap : ClassMap<SwiadectwoSkladChemiczny>
    {
        public SwiadectwoSkladChemicznyMap()
        {
            Schema("oem");
            Table("swiadectwo_sklad_chemiczny");

            Id(x => x.Id)
                .GeneratedBy
                .Native("swiadectwo_sklad_chemiczny_id_seq");

            Map(x => x.Wartosc);

            // Both references have no Column call, so their foreign-key column names come from the
            // default convention.
            References(x => x.Swiadectwo);
            References(x => x.Pierwiastek);
        }
    }
}
