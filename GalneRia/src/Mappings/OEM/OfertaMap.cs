/*
 * Maps Oferta onto oem.oferta with its columns, many-to-one links and an owned collection of
 * positions.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class OfertaMap : ClassMap<Oferta>
    {
        public OfertaMap()
        {
            Schema("oem");
            Table("oferta");
            Id(x => x.Id).GeneratedBy.Native("oferta_id_seq");
            Map(x => x.DataOferty, "data_oferty");
            Map(x => x.DataWaznosci, "data_waznosci");
            Map(x => x.Uwagi);
            Map(x => x.Numer);
            Map(x => x.OpisZakonczenia, "opis_zakonczenia");
            Map(x => x.CzasRealizacji, "czas_realizacji");
            // Stored as a bare id column, not a reference.
            Map(x => x.PotwierdzenieId, "potwierdzenie_id");
            References(x => x.Pracownik);
            References(x => x.Klient);
            References(x => x.StatusOferty, "status_oferty_id");
            References(x => x.SposobWysylkiOferty, "sposob_wysylki_oferty_id");
            References(x => x.Email);
            References(x => x.Zlecenie);
            // Cascade.All without orphan delete: saves and deletes reach the positions, but one
            // removed from the list stays in the table; each position's Oferta reference writes
            // the key.
            HasMany(x => x.PozycjeOferty).Cascade.All().Inverse();
        }
    }
}
