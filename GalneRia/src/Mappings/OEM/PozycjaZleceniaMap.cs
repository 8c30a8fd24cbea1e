/*
 * Maps PozycjaZlecenia onto table oem.pozycje_zlecenia for NHibernate through FluentNHibernate.
 * The constructor declares the key, the scalar columns, six many-to-one references and one
 * one-to-many collection. The mapping is read when the session factory is built, so any column
 * renamed here must also match the database.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PozycjaZleceniaMap : ClassMap<PozycjaZlecenia>
    {
        public PozycjaZleceniaMap()
        {
            Schema("oem");
            Table("pozycje_zlecenia");

            // Native generation uses the named sequence where the database supports sequences, and
            // identity columns otherwise.
            Id(x => x.Id)
                .GeneratedBy
                .Native("pozycje_zlecenia_id_seq");

            Map(x => x.NumerPozycji).Column("numer_pozycji");
            // A Map with no Column call uses the property name as the column name.
            Map(x => x.Wymiar);
            Map(x => x.Swiadectwo);
            Map(x => x.TolDolna).Column("tol_dolna");
            Map(x => x.TolGorna).Column("tol_gorna");
            Map(x => x.Wydluzenie);
            Map(x => x.WytrzymaloscMin).Column("wytrzymalosc_min");
            Map(x => x.Ilosc);
            Map(x => x.Uwagi);
            Map(x => x.StanZlecenia).Column("stan_zlecenia");
            Map(x => x.Cena);
            Map(x => x.WytrzymaloscMax).Column("wytrzymalosc_max");
            Map(x => x.PowierzonyMaterial).Column("powierzony_material");
            Map(x => x.CenaOpakowania).Column("cena_opakowania");            

            References(x => x.Zlecenie);
            References(x => x.Gatunek);
            References(x => x.JednostkaMiary).Column("jednostka_miary_id");
            References(x => x.Pakowanie);
            References(x => x.Waluta);
            References(x => x.Magazyn);
            // This collection is not marked Inverse, so NHibernate writes pozycja_zlecenia_id on
            // the child rows from this side when the collection changes.
            HasMany(x => x.WireCertificates).KeyColumn("pozycja_zlecenia_id");
        }
    }
}
