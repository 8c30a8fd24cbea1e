/*
 * Maps UwagiOferty onto oem.uwagi_oferty: an Informacje value attached to one Oferta through a
 * many-to-one reference.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class UwagiOfertyMap : ClassMap<UwagiOferty>
    {
        public UwagiOfertyMap()
        {
            Schema("oem");
            Table("uwagi_oferty");

            Id(x => x.Id)
                .GeneratedBy
                .Native("uwagi_oferty_id_seq");

            Map(x => x.Informacje);

            References(x => x.Oferta);
        }
    }
}
