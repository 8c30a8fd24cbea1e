/*
 * A lookup entry pairing an Id with an ordering method name.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class SposobZamowienia:IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
