/*
 * Same shape as the NumerOfertyUstawienia mapping: oem.numer_zlecenia_ustawienia has no surrogate
 * id, so Nazwa and Wartosc together identify a row.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class NumerZleceniaUstawieniaMap : ClassMap<NumerZleceniaUstawienia>
    {
        public NumerZleceniaUstawieniaMap()
        {
            Schema("oem");
            Table("numer_zlecenia_ustawienia");
            CompositeId().KeyProperty(x => x.Nazwa).KeyProperty(x => x.Wartosc);
        }
    }
}
