/*
 * Maps Pierwiastek onto oem.pierwiastek: a native id from pierwiastek_id_seq and one Nazwa column.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PierwiastekMap : ClassMap<Pierwiastek>
    {
        public PierwiastekMap()
        {
            Schema("oem");
            Table("pierwiastek");
            Id(x => x.Id).GeneratedBy.Native("pierwiastek_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
