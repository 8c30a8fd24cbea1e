/*
 * Maps PaczkaWysylki onto oem.paczki_wysylki; both child collections join on paczki_wysylki_id but
 * differ in ownership.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PaczkaWysylkiMap : ClassMap<PaczkaWysylki>
    {
        public PaczkaWysylkiMap()
        {
            Schema("oem");
            Table("paczki_wysylki");
            Id(x => x.Id).GeneratedBy.Native("paczki_wysylki_id_seq");
            Map(x => x.Waga);
            Map(x => x.NumerListuPrzewozowego, "numer_listu_przewozowego");
            References(x => x.Wysylka);
            References(x => x.FirmaKurierska, "firma_kurierska_id");
            // Druty are cascaded and set the key themselves.
            HasMany(x => x.Druty).KeyColumn("paczki_wysylki_id").Inverse().Cascade.All();
            // Neither inverse nor cascaded: this side updates the key on Swiadectwa rows, but
            // those rows are saved separately.
            HasMany(x => x.Swiadectwa).KeyColumn("paczki_wysylki_id");
        }
    }
}
