/*
 * Persistable row owned by one NormaGatunekAsoc, holding a minimum and maximum diameter pair and a
 * minimum and maximum decimal pair. NormaGatunekAsoc.AddZakresWytrzymalosci sets its
 * back-reference.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    public class NormaGatunekZakresWytrzymalosci : IdEntity
    {
        public NormaGatunekZakresWytrzymalosci()
        {
        }

        public virtual int Id { get; protected set; }
        public virtual decimal SrednicaMinimalna { get; set; }
        public virtual decimal SrednicaMaksymalna { get; set; }
        public virtual decimal WytrzymaloscMinimalna { get; set; }
        public virtual decimal WytrzymaloscMaksymalna { get; set; }
        public virtual NormaGatunekAsoc NormaGatunekAsoc { get; set; }
    }
}
