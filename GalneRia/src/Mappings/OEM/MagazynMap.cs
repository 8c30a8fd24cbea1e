/*
 * Maps Magazyn onto oem.magazyn as a native id from magazyn_id_seq and a single Nazwa column.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class MagazynMap : ClassMap<Magazyn>
    {
        public MagazynMap()
        {
            Schema("oem");
            Table("magazyn");
            Id(x => x.Id).GeneratedBy.Native("magazyn_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
