/*
 * Maps Klient onto oem.klient as one flat row of name, address and contact columns, with no
 * references to other entities.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class KlientMap : ClassMap<Klient>
    {
        public KlientMap()
        {
            Schema("oem");
            Table("klient");
            Id(x => x.Id).GeneratedBy.Native("klient_id_seq");
            // Multi-word properties get explicit snake_case column names; single-word ones such as
            // Ulica or Nip keep the default column naming.
            Map(x => x.NazwaPelna, "nazwa_pelna");
            Map(x => x.NazwaSkrocona, "nazwa_skrocona");
            Map(x => x.Ulica);
            Map(x => x.Numer);
            Map(x => x.KodPocztowy, "kod_pocztowy");
            Map(x => x.Miejscowosc);
            Map(x => x.Kraj);
            Map(x => x.Telefon);
            Map(x => x.Email, "e_mail");
            Map(x => x.Nip);
            Map(x => x.Etykieta);
            Map(x => x.Wysylka);
            Map(x => x.TerminPlatnosci, "termin_platnosci");
            Map(x => x.Uwagi);
        }
    }
}
