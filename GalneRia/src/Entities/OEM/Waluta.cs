/*
 * A named currency lookup; ToString returns Nazwa as is.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Waluta : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
