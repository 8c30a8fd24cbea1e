/*
 * Link entity pairing one Drut with one PaczkaWysylki. PaczkaWysylki keeps a list of these.
 */
using GalneRia.Entities.Interfaces;
using GalneRia.Entities.Tracking;

namespace GalneRia.Entities.OEM
{
    public class DrutWyslany : IdEntity
    {
        public DrutWyslany()
        {
        }

        public virtual int Id { get; protected set; }

        public virtual Drut Drut { get; set; }

        public virtual PaczkaWysylki PaczkaWysylki { get; set; }
    }
}
