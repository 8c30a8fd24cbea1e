/*
 * One element line of a WireCertificate; ElementAmount is text, so a numeric value must be parsed
 * out of it.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class WireCertificateChemicalComposition : IdEntity
    {
        public virtual int Id { get; protected set; }

        public virtual string ElementName { get; set; }
        public virtual string ElementAmount { get; set; }

        public virtual WireCertificate WireCertificate { get; set; }
    }
}
