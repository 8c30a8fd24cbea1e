/*
 * One wire's mechanical test results on a WireCertificate, held as decimals copied from a
 * WlasciwosciMechaniczne row of doubles.
 */
using GalneRia.Entities.Interfaces;

namespace GalneRia.Entities.OEM
{  
    //WlasciwosciMechaniczne
    public class WireCertificateMechanicalParameters : IdEntity
    {
        public virtual int Id { get; protected set; }

        /// <summary>
        /// Stored as text, whereas the source Drut is an entity reference.
        /// </summary>
        public virtual string WireId { get; set; }
            //WlasciwosciMechaniczne.Drut (t1tsa3).
        public virtual decimal Strength { get; set; } 
            //WlasciwosciMechaniczne.Sila (t1tsa2).
        public virtual decimal Endurance { get; set; }
            //WlasciwosciMechaniczne.Wytrzymalosc (t1tsa4)
        public virtual decimal Percent { get; set; } 
            //WlasciwosciMechaniczne.Procent (t1tsa5).

        public virtual WireCertificate WireCertificate { get; set; }
    }
}
