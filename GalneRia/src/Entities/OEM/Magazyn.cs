/*
 * Persistable lookup with a protected-set Id and one name string.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Magazyn : IdEntity
    {
        public Magazyn()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
