/*
 * Persistable row owned by one NormaGatunekAsoc, holding a minimum and maximum decimal pair and a
 * lower and upper decimal pair. NormaGatunekAsoc.AddTolerancjaSrednicy sets its back-reference.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class NormaGatunekTolerancjaSrednicy : IdEntity
    {
        public NormaGatunekTolerancjaSrednicy()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual decimal SrednicaMinimalna { get; set; }
        public virtual decimal SrednicaMaksymalna { get; set; }
        public virtual decimal TolerancjaDolna { get; set; }
        public virtual decimal TolerancjaGorna { get; set; }

        public virtual NormaGatunekAsoc NormaGatunekAsoc { get; set; }
    }
}
