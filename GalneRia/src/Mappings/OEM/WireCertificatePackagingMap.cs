/*
 * Maps the packaging lines of a wire certificate (name, weight and count) onto
 * oem.wire_certificate_packaging, with ids taken from the native generator.
 */
using System;
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WireCertificatePackagingMap : ClassMap<WireCertificatePackaging>
    {
        public WireCertificatePackagingMap()
        {
            Schema("oem");
            Table("wire_certificate_packaging");

            Id(x => x.Id).GeneratedBy.Native("wire_certificate_packaging_id_seq");

            Map(x => x.Name);
            Map(x => x.Weight);
            Map(x => x.Count);

            // This column must match the KeyColumn of the certificate's inverse Packaging
            // collection, because this reference is what writes it.
            References(x => x.WireCertificate).Column("wire_certificate_id");
        }
    }
}
