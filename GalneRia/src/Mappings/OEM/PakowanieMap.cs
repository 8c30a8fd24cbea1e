/*
 * Maps Pakowanie onto oem.pakowanie as a native id from pakowanie_id_seq plus Nazwa, Cena and Waga
 * columns under default names.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PakowanieMap : ClassMap<Pakowanie>
    {
        public PakowanieMap()
        {
            Schema("oem");
            Table("pakowanie");
            Id(x => x.Id).GeneratedBy.Native("pakowanie_id_seq");
            Map(x => x.Nazwa);
            Map(x => x.Cena);
            Map(x => x.Waga);
        }
    }
}
