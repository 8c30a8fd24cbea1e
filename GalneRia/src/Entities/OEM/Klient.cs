/*
 * Persistable entity whose fields, apart from the protected-set Id, are all plain strings with no
 * references to other entities. AdresWysylki, Email and Oferta point to it instead.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Klient : IdEntity
    {
        public Klient()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string NazwaPelna { get; set; }
        public virtual string NazwaSkrocona { get; set; }
        public virtual string Ulica { get; set; }
        public virtual string Numer { get; set; }
        public virtual string KodPocztowy { get; set; }
        public virtual string Miejscowosc { get; set; }
        public virtual string Kraj { get; set; }
        public virtual string Telefon { get; set; }
        public virtual string Email { get; set; }
        public virtual string Nip { get; set; }
        public virtual string Etykieta { get; set; }
        public virtual string Wysylka { get; set; }
        public virtual string TerminPlatnosci { get; set; }
        public virtual string Uwagi { get; set; }

        /// <summary>
        /// Returns null when NazwaSkrocona was never set.
        /// </summary>
        public override string ToString()
        {
            return NazwaSkrocona;
        }
    }
}
