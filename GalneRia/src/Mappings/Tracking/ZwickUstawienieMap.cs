/*
 * Maps ZwickUstawienie to tracking.zwick_ustawienie: only an Id, drawn from
 * zwick_ustawienie_id_seq, and a Nazwa column.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class ZwickUstawienieMap : ClassMap<ZwickUstawienie>
    {
        public ZwickUstawienieMap()
        {
            Schema("tracking");
            Table("zwick_ustawienie");
            Id(x => x.Id)
                .GeneratedBy.Native("zwick_ustawienie_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
