/*
 * Maps PozycjaOferty onto oem.pozycje_oferty as numeric and text columns plus six many-to-one
 * references, one of them back to Oferta.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PozycjaOfertyMap : ClassMap<PozycjaOferty>
    {
        public PozycjaOfertyMap()
        {
            Schema("oem");
            Table("pozycje_oferty");
            Id(x => x.Id).GeneratedBy.Native("pozycje_zlecenia_id_seq");
            Map(x => x.NumerPozycji, "numer_pozycji");
            Map(x => x.Wymiar);
            Map(x => x.TolDolna, "tol_dolna");
            Map(x => x.TolGorna, "tol_gorna");
            Map(x => x.Wydluzenie);
            Map(x => x.WytrzymaloscMin, "wytrzymalosc_min");
            Map(x => x.Ilosc);
            Map(x => x.Uwagi);
            Map(x => x.Cena);
            Map(x => x.Rabat);
            Map(x => x.WytrzymaloscMax, "wytrzymalosc_max");
            Map(x => x.CenaOpakowania, "cena_opakowania");
            Map(x => x.PowierzonyMaterial, "powierzony_material");
            Map(x => x.Swiadectwo);
            // The Oferta collection is inverse, so this reference alone sets the key; a position
            // saved without it belongs to no Oferta.
            References(x => x.Oferta);
            References(x => x.Gatunek);
            // Only JednostkaMiary names its column; the other references use the default key
            // column naming.
            References(x => x.JednostkaMiary, "jednostka_miary_id");
            References(x => x.Pakowanie);
            References(x => x.Waluta);
            References(x => x.Magazyn);
        }
    }
}
