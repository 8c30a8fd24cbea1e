/*
 * Maps Status onto oem.status as an id-and-Nazwa table. Unlike the other map classes here, this
 * one is declared public.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    public class StatusMap : ClassMap<Status>
    {
        public StatusMap()
        {
            Schema("oem");
            Table("status");

            Id(x => x.Id)
                .GeneratedBy
                .Native("status_id_seq");

            Map(x => x.Nazwa);            
        }
    }
}
