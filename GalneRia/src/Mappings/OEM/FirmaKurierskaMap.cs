/*
 * Maps FirmaKurierska to oem.firma_kurierska with a sequence-backed native id and one Nazwa column
 * named after the property.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class FirmaKurierskaMap: ClassMap<FirmaKurierska>
    {
        public FirmaKurierskaMap()
        {
            Schema("oem");
            Table("firma_kurierska");
            Id(x => x.Id).GeneratedBy.Native("firma_kurierska_id_seq");
            Map(x => x.Nazwa);

        }
    }
}
