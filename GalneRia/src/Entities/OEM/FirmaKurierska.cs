/*
 * Persistable lookup with an Id and a name. PaczkaWysylki refers to one of these.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class FirmaKurierska : IdEntity
    {
        public FirmaKurierska()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual string Nazwa { get; set; }
    }
}
