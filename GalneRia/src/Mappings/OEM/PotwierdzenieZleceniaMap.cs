/*
 * Maps PotwierdzenieZlecenia onto oem.potwierdzenie_zlecenia: an Informacje column and a
 * many-to-one Zlecenie reference with no cascade, so the Zlecenie must already be saved.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PotwierdzenieZleceniaMap : ClassMap<PotwierdzenieZlecenia>
    {
        public PotwierdzenieZleceniaMap()
        {
            Schema("oem");
            Table("potwierdzenie_zlecenia");
            Id(x => x.Id).GeneratedBy.Native("potwierdzenie_zlecenia_id_seq");
            Map(x => x.Informacje);
            References(x => x.Zlecenie);
        }
    }
}
