/*
 * Persistable lookup holding only an Id, set from within the hierarchy, and a name.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Funkcja : IdEntity
    {
        public Funkcja()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
