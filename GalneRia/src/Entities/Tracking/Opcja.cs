/*
 * Persisted entity pairing a database-assigned identifier with a name.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.Tracking
{
    public class Opcja : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
