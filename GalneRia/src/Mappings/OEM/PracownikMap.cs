/*
 * Maps Pracownik onto oem.pracownik. Password is stored in column haslo, and the Uprawnienia
 * dictionary is loaded together with the employee.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    class PracownikMap : ClassMap<Pracownik>
    {
        public PracownikMap()
        {
            Schema("oem");
            Table("pracownik");

            Id(x => x.Id)
                .GeneratedBy
                .Native("pracownik_id_seq");

            Map(x => x.Numer);
            Map(x => x.Imie);
            Map(x => x.Nazwisko);
            Map(x => x.Login);
            Map(x => x.Password).Column("haslo");
            Map(x => x.Aktywny);

            // The map is keyed by the int in funkcja_id. Inverse leaves the foreign key to the
            // child side, and Cascade.All saves and deletes entries along with the Pracownik.
            HasMany(x => x.Uprawnienia)
                .Not.LazyLoad()
                .AsMap<int>("funkcja_id")
                .Inverse().Cascade.All();
        }
    }
}
