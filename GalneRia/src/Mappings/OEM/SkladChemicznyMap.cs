/*
 * Maps SkladChemiczny onto oem.sklad_chemiczny: one Wartosc value linked to a Sklad and a
 * Material. The foreign-key column names come from the default naming convention.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SkladChemicznyMap : ClassMap<SkladChemiczny>
    {
        public SkladChemicznyMap()
        {
            Schema("oem");
            Table("sklad_chemiczny");

            Id(x => x.Id)
                .GeneratedBy
                .Native("swiadectwo_sklad_chemiczny_id_seq");

            Map(x => x.Wartosc);

            References(x => x.Sklad);
            References(x => x.Material);
        }
    }
}
