/*
 * A lookup entry pairing an Id with a shipping method name.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class SposobWysylkiOferty:IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

    }
}
