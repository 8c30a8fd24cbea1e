/*
 * Maps Kontrola rows onto tracking.kontrola: dimension range, quantity, creation date, notes and
 * four Zwick columns. Each row also references a Drut, packaging, an option, two employees and a
 * Zwick setting.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

namespace GalneRia.Mappings.Tracking
{
    class KontrolaMap : ClassMap<Kontrola>
    {
        public KontrolaMap()
        {
            Schema("tracking");
            Table("kontrola");

            Id(x => x.Id).GeneratedBy.Native("kontrola_id_seq");

            Map(x => x.WymiarMin).Column("wymiar_min");
            Map(x => x.WymiarMax).Column("wymiar_max");
            Map(x => x.Ilosc);
            Map(x => x.DataUtworzenia).Column("data_utworzenia");
            Map(x => x.Uwagi);
            Map(x => x.ZwickPomiar).Column("zwick_pomiar");
            Map(x => x.ZwickSila).Column("zwick_sila");
            Map(x => x.ZwickProcentWydluzenia).Column("zwick_procent_wydluzenia");
            Map(x => x.ZwickWytrzymalosc).Column("zwick_wytrzymalosc");

            // This reference holds the key behind Drut's Kontrola collection, which is inverse, so
            // set it for a record to appear there. Saving a Drut also saves its records.
            References(x => x.Drut);
            References(x => x.Pakowanie);
            References(x => x.Opcja);
            References(x => x.Pracownik);
            References(x => x.ZwickUstawienie).Column("zwick_ustawienie_id");
            References(x => x.KtoZatwierdzilPracownik).Column("kto_zatwierdzil_pracownik_id");
        }
    }
}
