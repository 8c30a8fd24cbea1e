/*
 * Maps DrutWyslany rows in oem.drut_wyslany as many-to-one links to a Drut and to a PaczkaWysylki
 * via paczki_wysylki_id.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM {
    class DrutWyslanyMap : ClassMap<DrutWyslany> {
        public DrutWyslanyMap()
        {
            Schema("oem");
            Table("drut_wyslany");
            Id(x => x.Id).GeneratedBy.Native("drut_wyslany_id_seq");
            References(x => x.Drut);
            References(x => x.PaczkaWysylki).Column("paczki_wysylki_id");
        }
    }
}
