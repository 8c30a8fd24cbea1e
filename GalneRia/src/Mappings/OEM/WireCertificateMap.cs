/*
 * Maps the wire certificate entity onto the oem.wire_certificate table. Scalar properties go to
 * snake_case columns, and three many-to-one links point at material, shipment and order line rows.
 * Three child collections are keyed by wire_certificate_id, the same column the mechanical
 * parameters and packaging maps use for their reference back to the certificate.
 */
using System.CodeDom.Compiler;
using FluentNHibernate.Mapping;
using GalneRia.Entities.OEM;

namespace GalneRia.Mappings.OEM
{
    internal class WireCertificateMap : ClassMap<WireCertificate>
    {
        public WireCertificateMap()
        {
            Schema("oem");
            Table("wire_certificate");

            // The id comes from the database's native generator, which on sequence-based databases
            // draws from wire_certificate_id_seq.
            Id(x => x.Id).GeneratedBy.Native("wire_certificate_id_seq");

            Map(x => x.OrderNumber).Column("order_number");
            Map(x => x.CustomerOrderNumber).Column("customer_order_number");
            Map(x => x.InvoiceNumber).Column("invoice_number");
            Map(x => x.OrderDate).Column("order_date");
            Map(x => x.GatunekLanguage).Column("gatunek_language");
            Map(x => x.GatunekName).Column("gatunek_name");
            Map(x => x.WytopName).Column("wytop_name");
            Map(x => x.NormaWykonania).Column("norma_wykonania");
            // Diameter and Weight have no Column call, so their column names come from the default
            // naming rule in effect.
            Map(x => x.Diameter);
            Map(x => x.ToleranceUpper).Column("tolerance_upper");
            Map(x => x.ToleranceLower).Column("tolerance_lower");
            Map(x => x.Weight);
            Map(x => x.SpoolCount).Column("spool_count");
            Map(x => x.CustomerName).Column("customer_name");
            Map(x => x.CustomerShortName).Column("customer_short_name");
            Map(x => x.CustomerAddressCountry).Column("customer_address_country");
            Map(x => x.CustomerAddressZipCode).Column("customer_address_zip_code");
            Map(x => x.CustomerAddressCity).Column("customer_address_city");
            Map(x => x.CustomerAddressStreet).Column("customer_address_street");
            Map(x => x.CustomerAddressNumber).Column("customer_address_number");
            Map(x => x.CustomerPhoneNumber).Column("customer_phone_number");
            Map(x => x.CustomerEmail).Column("customer_email");
            Map(x => x.CustomerNip).Column("customer_nip");
            Map(x => x.PrintTime).Column("print_time");
            Map(x => x.ReportLanguage).Column("report_language");

            References(x => x.Material);
            References(x => x.Shipment);
            References(x => x.OrderLine).Column("pozycja_zlecenia_id");
            
            // Inverse means each child row's own reference writes wire_certificate_id, so every
            // child must point at this certificate before it is saved. AllDeleteOrphan also
            // deletes any child removed from the collection.
            HasMany(x => x.ChemicalComposition).Cascade.AllDeleteOrphan().Inverse().KeyColumn("wire_certificate_id");
            HasMany(x => x.MechanicalParameters).Cascade.AllDeleteOrphan().Inverse().KeyColumn("wire_certificate_id");
            HasMany(x => x.Packaging).Cascade.AllDeleteOrphan().Inverse().KeyColumn("wire_certificate_id");
        }
    }
}
