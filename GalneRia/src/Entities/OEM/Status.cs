/*
 * A named status lookup; ToString returns Nazwa as is, so a null Nazwa yields null.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class Status : IdEntity
    {
        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }

        public override string ToString()
        {
            return Nazwa;
        }
    }
}
