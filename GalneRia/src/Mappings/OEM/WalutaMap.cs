/*
 * Maps Waluta onto oem.waluta, an id-and-Nazwa table whose ids come from waluta_id_seq.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class WalutaMap : ClassMap<Waluta>
    {
        public WalutaMap()
        {
            Schema("oem");
            Table("waluta");

            Id(x => x.Id)
                .GeneratedBy
                .Native("waluta_id_seq");

            Map(x => x.Nazwa);
        }
    }
}
