/*
 * Maps NumerOfertyUstawienia onto oem.numer_oferty_ustawienia with no surrogate id; the Nazwa plus
 * Wartosc pair is the key.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class NumerOfertyUstawieniaMap : ClassMap<NumerOfertyUstawienia>
    {
        public NumerOfertyUstawieniaMap()
        {
            Schema("oem");
            Table("numer_oferty_ustawienia");
            CompositeId().KeyProperty(x => x.Nazwa).KeyProperty(x => x.Wartosc);
        }
    }
}
