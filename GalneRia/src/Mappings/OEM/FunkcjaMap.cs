/*
 * Maps Funkcja to oem.funkcja: a native id from funkcja_id_seq and a Nazwa column.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class FunkcjaMap : ClassMap<Funkcja>
    {
        public FunkcjaMap()
        {
            Schema("oem");
            Table("funkcja");
            Id(x => x.Id).GeneratedBy.Native("funkcja_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
