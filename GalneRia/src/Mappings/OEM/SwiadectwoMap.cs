/*
 * Maps Swiadectwo onto oem.swiadectwo: scalar fields, four many-to-one references and two child
 * collections. Saving or deleting a Swiadectwo cascades to its SkladChemiczny and
 * WlasciwosciMechaniczne entries. Both collections are inverse, so each child must point back to
 * its Swiadectwo for the foreign key to be written.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class SwiadectwoMap : ClassMap<Swiadectwo>
    {
        public SwiadectwoMap()
        {
            Schema("oem");
            Table("swiadectwo");

            Id(x => x.Id)
                .GeneratedBy
                .Native("swiadectwo_id_seq");

            Map(x => x.NumerZlecenia).Column("numer_zlecenia");
            Map(x => x.NrZamowieniaKlienta).Column("nr_zamowienia_klienta");
            Map(x => x.NumerFaktury).Column("numer_faktury");
            Map(x => x.DataZamowienia).Column("data_zamowienia");
            Map(x => x.Wytop);
            Map(x => x.NormaWykonania).Column("norma_wykonania");
            Map(x => x.Wymiar);
            Map(x => x.TolDolna).Column("tol_dolna");
            Map(x => x.TolGorna).Column("tol_gorna");
            Map(x => x.Waga);
            Map(x => x.IloscSztuk).Column("ilosc_sztuk");
            Map(x => x.DataWydruku).Column("data_wydruku");

            // The explicit column paczki_wysylki_id replaces the default name derived from
            // PaczkaWysylki. The other three references use the default.
            References(x => x.PaczkaWysylki).Column("paczki_wysylki_id");
            References(x => x.Klient);
            References(x => x.Gatunek);
            References(x => x.Pakowanie);

            // AllDeleteOrphan deletes a child row as soon as it is removed from this collection,
            // not only when the Swiadectwo itself is deleted.
            HasMany(x => x.SkladChemiczny)            
                .Inverse()
                .Cascade.AllDeleteOrphan();

            HasMany(x => x.WlasciwosciMechaniczne)            
                .Inverse()
                .Cascade.AllDeleteOrphan();
        }
    }
}
