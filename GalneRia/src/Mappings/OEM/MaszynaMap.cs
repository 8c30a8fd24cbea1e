/*
 * Maps Maszyna onto oem.maszyna with its own columns and a many-to-one link to GrupaMaszyny.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class MaszynaMap : ClassMap<Maszyna>
    {
        public MaszynaMap()
        {
            Schema("oem");
            Table("maszyna");
            Id(x => x.Id).GeneratedBy.Native("maszyna_id_seq");
            Map(x => x.Numer);
            Map(x => x.Nazwa);
            Map(x => x.Opis);
            // Digits are split off in the column names, so Wydluzenie1 is stored as wydluzenie_1
            // and Wydluzenie2 as wydluzenie_2.
            Map(x => x.Wydluzenie1, "wydluzenie_1");
            Map(x => x.Wydluzenie2, "wydluzenie_2");
            Map(x => x.IloscKamieni, "ilosc_kamieni");
            References(x => x.GrupaMaszyny, "grupa_maszyny_id");
        }
    }
}
