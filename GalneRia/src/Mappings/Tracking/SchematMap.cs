/*
 * Maps Schemat to tracking.schemat. It is tied to a PozycjaZlecenia, records a Pracownik and a
 * PracownikZmiany, and owns its PozycjeSchematu and MaterialyProdukcyjne collections.
 */
#region

using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;

#endregion

namespace GalneRia.Mappings.Tracking
{
    internal class SchematMap : ClassMap<Schemat>
    {
        public SchematMap()
        {
            Schema("tracking");
            Table("schemat");
            Id(x => x.Id)
                .GeneratedBy.Native("schemat_id_seq");
            Map(x => x.DataUtworzenia)
                .Column("data_utworzenia");
            Map(x => x.Uwagi);
            Map(x => x.Ilosc);
            Map(x => x.DataZmiany)
                .Column("data_zmiany");
            // PozycjaZleceniaMap names this column as the key of its inverse Schematy collection,
            // so this reference is what persists that link.
            References(x => x.PozycjaZlecenia).Column("pozycje_zlecenia_id");
            References(x => x.Pracownik);
            References(x => x.PracownikZmiany)
                .Column("pracownik_zmiany_id");
            // No KeyColumn is given here, so the foreign key name comes from conventions. Inverse
            // leaves writing it to each child.
            HasMany(x => x.PozycjeSchematu)
                .Cascade.All()
                .Inverse()
                .AsMap<int>(x => x.Id);
            HasMany(x => x.MaterialyProdukcyjne)
                .Cascade.All()
                .Inverse();
        }
    }
}
