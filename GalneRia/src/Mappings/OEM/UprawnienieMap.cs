/*
 * Maps the class Uprawienie onto oem.uprawnienia. Each row holds WyznModyfikacji and WyznOdczytu
 * for one Pracownik and Funkcja pair.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class UprawnienieMap : ClassMap<Uprawienie>
    {
        public UprawnienieMap()
        {
            Schema("oem");
            Table("uprawnienia");

            Id(x => x.Id)
                .GeneratedBy
                .Native("uprawnienia_id_seq");

            Map(x => x.WyznModyfikacji).Column("wyzn_modyfikacji");
            Map(x => x.WyznOdczytu).Column("wyzn_odczytu");

            References(x => x.Pracownik);
            // Funkcja is loaded together with the row rather than through a lazy proxy.
            References(x => x.Funkcja).Not.LazyLoad();
        }
    }
}
