/*
 * Persistable address and contact record whose fields are all plain strings, tied to one Klient by
 * reference. Id has a protected setter, so it can only be assigned from within the type hierarchy.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class AdresWysylki : IdEntity
    {
        public AdresWysylki()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string NazwaSkrocona { get; set; }
        public virtual string Ulica { get; set; }
        public virtual string Numer { get; set; }
        public virtual string KodPocztowy { get; set; }
        public virtual string Miejscowosc { get; set; }
        public virtual string Kraj { get; set; }
        public virtual string Telefon { get; set; }
        public virtual string Email { get; set; }

        public virtual Klient Klient { get; set; }
    }
}
