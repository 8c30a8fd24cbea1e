/*
 * Persistable lookup with a protected-set Id and a name. Maszyna refers to one of these.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class GrupaMaszyny : IdEntity
    {
        public GrupaMaszyny()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
