/*
 * One package line on a WireCertificate: a text name, a decimal weight and an integer count.
 * Count, unlike the other two, carries no source note.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{
    //PaczkaWysylki
    public class WireCertificatePackaging : IdEntity
    {
        public virtual int Id { get; protected set; }

        public virtual string Name { get; set; }
            //Paczka.Numer (t1nr).
        public virtual decimal Weight { get; set; } 
            //PaczkaWysylki.Waga (t1waga).
        public virtual int Count { get; set; }

        public virtual WireCertificate WireCertificate { get; set; }
    }
}
