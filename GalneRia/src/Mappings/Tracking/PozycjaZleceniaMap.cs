/*
 * Maps PozycjaZlecenia to tracking.pozycje_zlecenia. Scalar properties such as Wymiar,
 * TolDolna/TolGorna and WytrzymaloscMin/Max become columns, seven properties are many-to-one
 * references, and Schematy is an owned collection.
 */
using FluentNHibernate.Mapping;
using GalneRia.Entities.Tracking;
using PozycjaZleceniaOEM = GalneRia.Entities.OEM.PozycjaZlecenia;

namespace GalneRia.Mappings.Tracking
{
    public class PozycjaZleceniaMap : ClassMap<PozycjaZlecenia>
    {
        public PozycjaZleceniaMap()
        {
            Schema("tracking");
            Table("pozycje_zlecenia");
            // The native generator with this sequence name supplies the Id on insert.
            Id(x => x.Id)
                .GeneratedBy.Native("schemat_id_seq");
            // A property mapped without Column is stored in a column named after the property.
            Map(x => x.Wymiar);
            Map(x => x.Swiadectwo);
            Map(x => x.TolDolna)
                .Column("tol_dolna");
            Map(x => x.TolGorna)
                .Column("tol_gorna");
            Map(x => x.Wydluzenie);
            Map(x => x.WytrzymaloscMin)
                .Column("wytrzymalosc_min");
            Map(x => x.WytrzymaloscMax)
                .Column("wytrzymalosc_max");
            Map(x => x.Ilosc);
            Map(x => x.Uwagi);
            Map(x => x.PowierzonyMaterial)
                .Column("powierzony_material");
            Map(x => x.DataZmiany)
                .Column("data_zmiany");
            // oem_id links the row to the OEM order line. References without Column, such as
            // Zlecenie or Magazyn, take Fluent NHibernate's default key column names.
            References(x => x.PozycjaZleceniaOEM)
                .Column("oem_id");
            References(x => x.Zlecenie);
            References(x => x.Gatunek);
            References(x => x.JednostkaMiary)
                .Column("jednostka_miary_id");
            References(x => x.Pakowanie);
            References(x => x.Magazyn);
            References(x => x.Status);
            // Cascade.All saves and deletes the Schematy with this line. Inverse leaves
            // pozycje_zlecenia_id to be written by each Schemat's PozycjaZlecenia reference, which
            // SchematMap maps to that column. The dictionary is keyed by Schemat Id.
            HasMany(x => x.Schematy)
                .Cascade.All()
                .Inverse()
                .AsMap<int>(x => x.Id)
                .KeyColumn("pozycje_zlecenia_id");
        }
    }
}
