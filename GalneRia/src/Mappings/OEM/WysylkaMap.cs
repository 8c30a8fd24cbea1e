/*
 * Maps shipments onto oem.wysylka, linked to an order and an employee. Its two inverse child
 * collections are saved and deleted along with the shipment.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WysylkaMap : ClassMap<Wysylka>
    {
        public WysylkaMap()
        {
            Schema("oem");
            Table("wysylka");

            Id(x => x.Id).GeneratedBy.Native("wysylka_id_seq");

            Map(x => x.Numer);
            Map(x => x.Data).Column("data_wysylki");

            References(x => x.Zlecenie);
            References(x => x.Pracownik);

            // Cascade.All does not delete orphans, so removing a child from the collection leaves
            // its row in the table.
            HasMany(x => x.PaczkiWysylki).Inverse().Cascade.All();
            HasMany(x => x.PozycjeWysylki).Inverse().Cascade.All();
        }
    }
}
