/*
 * Maps JednostkaMiary onto oem.jednostka_miary: a native id backed by jednostka_miary_id_seq and
 * one Jednostka column under default naming.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class JednostkaMiaryMap : ClassMap<JednostkaMiary>
    {
        public JednostkaMiaryMap()
        {
            Schema("oem");
            Table("jednostka_miary");
            Id(x => x.Id).GeneratedBy.Native("jednostka_miary_id_seq");
            Map(x => x.Jednostka);
        }
    }
}
