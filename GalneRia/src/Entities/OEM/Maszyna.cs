/*
 * Persistable entity with its own int Numer, separate from the database Id. It also holds
 * descriptive strings, two double values, an int count and a reference to one GrupaMaszyny.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Maszyna : IdEntity
    {
        public Maszyna()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual int Numer { get; set; }
        public virtual string Nazwa { get; set; }
        public virtual string Opis { get; set; }
        public virtual double Wydluzenie1 { get; set; }
        public virtual double Wydluzenie2 { get; set; }
        public virtual int IloscKamieni { get; set; }
        public virtual GrupaMaszyny GrupaMaszyny { get; set; }
    }
}
