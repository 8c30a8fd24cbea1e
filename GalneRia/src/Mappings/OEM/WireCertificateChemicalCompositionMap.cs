using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    /// <summary>
    /// Maps one element entry on a wire certificate. The table and sequence names keep
    /// the "Copmosition" spelling of the database objects.
    /// </summary>
    class WireCertificateChemicalCompositionMap : ClassMap<WireCertificateChemicalComposition>
    {
        public WireCertificateChemicalCompositionMap()
        {
            Schema("oem");
            Table("wire_certificate_chemical_copmosition");

            Id(x => x.Id)
                .GeneratedBy
                .Native("wire_certificate_chemical_copmosition_id_seq");

            Map(x => x.ElementName).Column("element_name");
            Map(x => x.ElementAmount).Column("element_amount");

            // The explicit column must match the column name used by the database table.
            References(x => x.WireCertificate).Column("wire_certificate_id");
        }
    }
}
