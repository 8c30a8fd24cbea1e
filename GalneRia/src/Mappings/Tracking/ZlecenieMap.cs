/*
 * Maps the tracking Zlecenie to tracking.zlecenie. ZlecenieOEM is linked through oem_id, Klient
 * and Status are references, and PozycjeZlecenia is an owned collection.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;
using ZlecenieOEM = GalneRia.Entities.OEM.Zlecenie;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class ZlecenieMap : ClassMap<Zlecenie>
    {
        public ZlecenieMap()
        {
            Schema("tracking");
            Table("zlecenie");
            Id(x => x.Id)
                .GeneratedBy.Native("zlecenie_id_seq");
            Map(x => x.Numer);
            Map(x => x.Termin);
            Map(x => x.Uwagi);
            Map(x => x.DataZamowienia)
                .Column("data_zamowienia");
            Map(x => x.DataZmiany)
                .Column("data_zmiany");
            References(x => x.ZlecenieOEM).Column("oem_id");
            References(x => x.Klient);
            References(x => x.Status);
            // Saving or deleting a Zlecenie cascades to its lines, but each line's own Zlecenie
            // reference writes the key. The dictionary is keyed by line Id.
            HasMany(x => x.PozycjeZlecenia)
                .Cascade.All()
                .Inverse()
                .AsMap<int>(x => x.Id);
        }
    }
}
