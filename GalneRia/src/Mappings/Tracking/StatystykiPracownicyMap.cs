/*
 * Maps StatystykiPracownicy to tracking.statystyki_pracownicy as one Wartosc column and a
 * Pracownik reference, with Ids from statystyki_pracownicy_id_seq.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class StatystykiPracownicyMap : ClassMap<StatystykiPracownicy>
    {
        public StatystykiPracownicyMap()
        {
            Schema("tracking");
            Table("statystyki_pracownicy");
            Id(x => x.Id)
                .GeneratedBy.Native("statystyki_pracownicy_id_seq");
            Map(x => x.Wartosc);
            References(x => x.Pracownik);
        }
    }
}
