/*
 * Maps GrupaMaszyny onto oem.grupa_maszyny as a natively generated id, using grupa_maszyny_id_seq
 * where sequences exist, plus Nazwa.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class GrupaMaszynyMap : ClassMap<GrupaMaszyny>
    {
        public GrupaMaszynyMap()
        {
            Schema("oem");
            Table("grupa_maszyny");
            Id(x => x.Id).GeneratedBy.Native("grupa_maszyny_id_seq");
            Map(x => x.Nazwa);
        }
    }
}
