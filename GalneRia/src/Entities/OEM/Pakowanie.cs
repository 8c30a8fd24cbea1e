/*
 * Persistable lookup with a protected-set Id, a name and two double values. ToString returns the
 * name, or null if it is unset.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Pakowanie : IdEntity
    {
        public Pakowanie()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
        public virtual double Cena { get; set; }
        public virtual double Waga { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
