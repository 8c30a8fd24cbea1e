/*
 * Maps FormaPlatnosci to oem.forma_platnosci, keeping NazwaPol, NazwaAng and LiczbaDni in
 * snake_case columns, with ids drawn from forma_platnosci_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class FormaPlatnosciMap : ClassMap<FormaPlatnosci> {
        public FormaPlatnosciMap()
        {
            Schema("oem");
            Table("forma_platnosci");
            Id(x => x.Id).GeneratedBy.Native("forma_platnosci_id_seq");
            Map(x => x.NazwaPol).Column("nazwa_pol");
            Map(x => x.NazwaAng).Column("nazwa_ang");
            Map(x => x.LiczbaDni).Column("liczba_dni");
        }
    }
}
