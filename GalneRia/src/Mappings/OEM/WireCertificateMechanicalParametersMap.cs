/*
 * Maps the mechanical parameter rows of a wire certificate onto
 * oem.wire_certificate_mechanical_parameters, with each row linked to its certificate through
 * wire_certificate_id.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WireCertificateMechanicalParametersMap : ClassMap<WireCertificateMechanicalParameters>
    {
        public WireCertificateMechanicalParametersMap()
        {
            Schema("oem");
            Table("wire_certificate_mechanical_parameters");

            Id(x => x.Id).GeneratedBy.Native("wire_certificate_mechanical_parameters_id_seq");

            // WireId is stored as a plain value rather than a reference, so no wire entity is
            // loaded with it.
            Map(x => x.WireId).Column("wire_id");
            Map(x => x.Strength);
            Map(x => x.Endurance);
            Map(x => x.Percent);

            References(x => x.WireCertificate).Column("wire_certificate_id");
        }
    }
}
