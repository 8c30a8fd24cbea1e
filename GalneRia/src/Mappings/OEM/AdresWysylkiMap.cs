/*
 * Maps the client shipping address entity onto the oem.adres_wysylki table with FluentNHibernate.
 * The id comes from the native generator using the named sequence. Two-word properties get
 * explicit snake_case columns, single-word ones keep their default column names, and Klient is a
 * many-to-one reference.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    /// <summary>
    /// Client shipping address.
    /// </summary>
    class AdresWysylkiMap : ClassMap<AdresWysylki> {
        public AdresWysylkiMap()
        {
            Schema("oem");
            Table("adres_wysylki");
            Id(x => x.Id).GeneratedBy.Native("adres_wysylki_id_seq");
            Map(x => x.NazwaSkrocona)
                .Column("nazwa_skrocona");
            Map(x => x.Ulica);
            Map(x => x.Numer);
            Map(x => x.KodPocztowy)
                .Column("kod_pocztowy");
            Map(x => x.Miejscowosc);
            Map(x => x.Kraj);
            Map(x => x.Telefon);
            // The column is e_mail, not the default email.
            Map(x => x.Email)
                .Column("e_mail");
            References(x => x.Klient);
        }
    }
}
