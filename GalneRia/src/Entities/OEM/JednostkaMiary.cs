/*
 * Persistable lookup holding one unit string. ToString returns that string, which is null if it
 * was never set.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class JednostkaMiary : IdEntity
    {
        public JednostkaMiary()
        {
        }

        public virtual int Id { get; protected set; }

        public virtual string Jednostka { get; set; }

        public override string ToString()
        {
            return Jednostka;
        }
    }
}
