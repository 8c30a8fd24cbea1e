/*
 * Persistable entity holding free text and a reference to one Zlecenie, with a protected-set Id.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class PotwierdzenieZlecenia : IdEntity
    {
        public PotwierdzenieZlecenia()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Informacje { get; set; }
        public virtual Zlecenie Zlecenie { get; set; }
    }
}
