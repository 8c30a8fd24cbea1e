/*
 * Persistable entity with a protected-set Id and a single name field.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Dostawca : IdEntity
    {
        public Dostawca()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string NazwaFirmy { get; set; }
    }
}
