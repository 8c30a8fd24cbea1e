/*
 * Maps Dostawca to oem.dostawca, drawing ids from dostawca_id_seq and storing NazwaFirmy in the
 * nazwa_firmy column.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class DostawcaMap : ClassMap<Dostawca> {
        public DostawcaMap()
        {
            Schema("oem");
            Table("dostawca");
            Id(x => x.Id).GeneratedBy.Native("dostawca_id_seq");
            Map(x => x.NazwaFirmy)
                .Column("nazwa_firmy");
        }
    }
}
