/*
 * Maps orders onto oem.zlecenie, covering the order's scalar fields, seven many-to-one lookups and
 * four child collections. Three of the collections cascade every operation from the order, while
 * the tracking collection cascades nothing.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class ZlecenieMap : ClassMap<Zlecenie>
    {
        public ZlecenieMap()
        {
            Schema("oem");
            Table("zlecenie");

            Id(x => x.Id).GeneratedBy.Native("zlecenie_id_seq");

            Map(x => x.Numer);
            Map(x => x.DataUtworzenia).Column("data_utworzenia");
            Map(x => x.DataZamowienia).Column("data_zamowienia");
            // Data has no setter and always equals DataZamowienia: read from the same column, never written.
            Map(x => x.Data).Column("data_zamowienia").Access.ReadOnly().Not.Insert().Not.Update();
            Map(x => x.Termin);
            Map(x => x.Uwagi);
            Map(x => x.Tracking);
            Map(x => x.NumerZamowieniaKlienta).Column("numer_zamowienia_klienta");
            Map(x => x.OpisZakonczenia).Column("opis_zakonczenia");
            // OfertaId is a plain column value, so this mapping neither loads nor joins the offer.
            Map(x => x.OfertaId).Column("oferta_id");

            References(x => x.Pracownik);
            References(x => x.Klient);
            References(x => x.Status);
            References(x => x.SposobZamowienia).Column("sposob_zamowienia_id");
            References(x => x.AdresWysylki).Column("adres_wysylki_id");
            References(x => x.StatusWysylki).Column("status_wysylki_id");
            References(x => x.DomyslnaFormaPlatnosci).Column("domyslna_forma_platnosci_id");

            // These three collections are inverse, so each child's own reference to the order
            // writes the key. Cascade.All saves and deletes children along with the order, but it
            // keeps rows that are only removed from a collection.
            HasMany(x => x.PozycjeZlecenia).Inverse().Cascade.All();
            HasMany(x => x.Wysylki).Inverse().Cascade.All();
            HasMany(x => x.Swiadectwa).Inverse().Cascade.All();
            // With no cascade, tracking entries must be saved on their own; their foreign key to
            // the order is oem_id.
            HasMany(x => x.ZlecenieTracking).Inverse().KeyColumn("oem_id");
        }
    }
}
